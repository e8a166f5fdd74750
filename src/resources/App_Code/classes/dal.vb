Imports System.Data
Imports System.Data.OleDb
Imports System.Web
Imports System.Xml

Namespace dal

    ''' <summary>
    ''' The error of the last database call of a data class.
    ''' </summary>
    Public Structure z_my_err
        Public Number As Integer
        Public Description As String
    End Structure

    Public Class db

        ''' <summary>
        ''' Opens a connection on the connection string of the site's data_base.xml, which Generate
        ''' writes at the site root.
        ''' </summary>
        Public Shared Function GetConnection() As IDbConnection
            Dim config As New XmlDocument
            config.Load(HttpContext.Current.Server.MapPath("~/data_base.xml"))
            Dim cnx As New OleDbConnection(config.SelectSingleNode("/data_bases/data_base").InnerText)
            cnx.Open()
            Return cnx
        End Function

        ''' <summary>
        ''' Doubles single quotes, so that the value can stand in a quoted SQL literal.
        ''' </summary>
        Public Shared Function del_quotes(ByVal value As String) As String
            Return Replace(value, "'", "''")
        End Function

    End Class

End Namespace
