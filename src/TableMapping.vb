''' <summary>
''' Links a table of the database to the name of the class generated for it.
''' </summary>
Public Class TableMapping
    Public Property Tablename As String
    Public Property Classname As String

    Public Sub New(ByVal tablename As String, ByVal classname As String)
        Me.Tablename = tablename
        Me.Classname = classname
    End Sub
End Class
