' Stand-in for the OLE DB providers that GetConnection names (Jet, SQLOLEDB, MSDAORA, ODBC), which
' cannot be had here: Mono's System.Data.OleDb is empty. Every connection is handed on to SQLite
' through Mono.Data.Sqlite: the Data Source of the connection string names the SQLite database
' file, whatever the provider. GetOleDbSchemaTable builds OLE DB's schema rowsets, with their
' columns in OLE DB's order, from SQLite's pragmas; SQLite's database names (main and any attached)
' stand as both catalog and schema. Compiled into the program only when not building on Windows.
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Catalogs As Guid = Guid.NewGuid()
        Public Shared ReadOnly Schemata As Guid = Guid.NewGuid()
        Public Shared ReadOnly Tables As Guid = Guid.NewGuid()
        Public Shared ReadOnly Columns As Guid = Guid.NewGuid()
        Public Shared ReadOnly Primary_Keys As Guid = Guid.NewGuid()
        Public Shared ReadOnly Foreign_Keys As Guid = Guid.NewGuid()
    End Class

    Public Class OleDbConnection
        Private Shared ReadOnly Headers As New Dictionary(Of Guid, String) From {
            {OleDbSchemaGuid.Catalogs, "CATALOG_NAME DESCRIPTION"},
            {OleDbSchemaGuid.Schemata, "CATALOG_NAME SCHEMA_NAME SCHEMA_OWNER"},
            {OleDbSchemaGuid.Tables, "TABLE_CATALOG TABLE_SCHEMA TABLE_NAME TABLE_TYPE"},
            {OleDbSchemaGuid.Columns, "TABLE_CATALOG TABLE_SCHEMA TABLE_NAME COLUMN_NAME COLUMN_GUID COLUMN_PROPID ORDINAL_POSITION COLUMN_HASDEFAULT COLUMN_DEFAULT COLUMN_FLAGS IS_NULLABLE DATA_TYPE TYPE_GUID CHARACTER_MAXIMUM_LENGTH"},
            {OleDbSchemaGuid.Primary_Keys, "TABLE_CATALOG TABLE_SCHEMA TABLE_NAME COLUMN_NAME COLUMN_GUID COLUMN_PROPID ORDINAL PK_NAME"},
            {OleDbSchemaGuid.Foreign_Keys, "PK_TABLE_CATALOG PK_TABLE_SCHEMA PK_TABLE_NAME PK_COLUMN_NAME PK_COLUMN_GUID PK_COLUMN_PROPID FK_TABLE_CATALOG FK_TABLE_SCHEMA FK_TABLE_NAME FK_COLUMN_NAME"}}
        Private sqlite As SqliteConnection

        Public Property ConnectionString As String

        ''' <summary>
        ''' Opens the SQLite file that the Data Source names. A file that does not exist fails to open,
        ''' as a provider fails; it is not created.
        ''' </summary>
        Public Sub Open()
            Dim oledb As New DbConnectionStringBuilder With {.ConnectionString = ConnectionString}
            Dim file As Object = Nothing
            oledb.TryGetValue("Data Source", file)
            sqlite = New SqliteConnection(New SqliteConnectionStringBuilder With {.DataSource = CStr(file), .FailIfMissing = True}.ToString())
            sqlite.Open()
        End Sub

        Public Sub Close()
            sqlite?.Close()
        End Sub

        Public Function CreateCommand() As DbCommand
            Return sqlite.CreateCommand()
        End Function

        ''' <summary>
        ''' Each restriction that is not Nothing must equal its column. For Foreign_Keys restrictions
        ''' 0 to 2 match the primary key's columns 0 to 2, and restrictions 3 to 5 the foreign key's
        ''' columns 6 to 8.
        ''' </summary>
        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions As Object()) As DataTable
            Dim rows As New List(Of Object())
            For Each db As Object() In Query("SELECT name FROM pragma_database_list")
                Dim d As Object = db(0)
                If schema = OleDbSchemaGuid.Catalogs Then rows.Add({d, DBNull.Value})
                If schema = OleDbSchemaGuid.Schemata Then rows.Add({d, d, DBNull.Value})
                For Each t As Object() In Query("SELECT name, upper(type) FROM pragma_table_list WHERE schema = @p0 AND type IN ('table', 'view') AND name NOT LIKE 'sqlite_%' ORDER BY name", d)
                    If schema = OleDbSchemaGuid.Tables Then rows.Add({d, d, t(0), t(1)})
                    If schema = OleDbSchemaGuid.Columns Or schema = OleDbSchemaGuid.Primary_Keys Then
                        For Each c As Object() In Query("SELECT name, type, ""notnull"", dflt_value, cid, pk FROM pragma_table_info(@p0, @p1)", t(0), d)
                            Dim type As Integer = DataType(CStr(c(1)))
                            Dim length As Match = Regex.Match(CStr(c(1)), "\(\s*(\d+)\s*\)")
                            If schema = OleDbSchemaGuid.Columns Then
                                rows.Add({d, d, t(0), c(0), DBNull.Value, DBNull.Value, c(4) + 1, Not IsDBNull(c(3)), c(3), DBNull.Value,
                                          c(2) = 0, type, DBNull.Value, If(type = 130 And length.Success, CInt(length.Groups(1).Value), DBNull.Value)})
                            ElseIf c(5) > 0 Then
                                rows.Add({d, d, t(0), c(0), DBNull.Value, DBNull.Value, c(5), DBNull.Value})
                            End If
                        Next
                    End If
                    If schema = OleDbSchemaGuid.Foreign_Keys Then
                        For Each k As Object() In Query("SELECT ""table"", ""to"", ""from"" FROM pragma_foreign_key_list(@p0, @p1)", t(0), d)
                            rows.Add({d, d, k(0), k(1), DBNull.Value, DBNull.Value, d, d, t(0), k(2)})
                        Next
                    End If
                Next
            Next

            Dim rowset As New DataTable
            For Each name As String In Headers(schema).Split(" "c)
                rowset.Columns.Add(name, GetType(Object))
            Next
            For Each row As Object() In rows
                Dim keep As Boolean = True
                For i As Integer = 0 To restrictions.Length - 1
                    Dim column As Integer = If(schema = OleDbSchemaGuid.Foreign_Keys And i > 2, i + 3, i)
                    If restrictions(i) IsNot Nothing AndAlso CStr(restrictions(i)) <> row(column).ToString() Then keep = False
                Next
                If keep Then rowset.Rows.Add(row)
            Next
            Return rowset
        End Function

        ''' <summary>
        ''' OLE DB's type number for a declared SQLite type, after SQLite's own rules: integers 3,
        ''' text 130, BLOB or no type 128, REAL, FLOAT and DOUBLE 5, other numbers 131; before them
        ''' BOOLEAN or BIT 11, GUID or UNIQUEIDENTIFIER 72, and dates and times 135.
        ''' </summary>
        Private Shared Function DataType(ByVal declared As String) As Integer
            declared = declared.ToUpperInvariant()
            If Regex.IsMatch(declared, "BOOL|^BIT") Then Return 11
            If Regex.IsMatch(declared, "GUID|UNIQUEIDENTIFIER") Then Return 72
            If Regex.IsMatch(declared, "DATE|TIME") Then Return 135
            If declared.Contains("INT") Then Return 3
            If Regex.IsMatch(declared, "CHAR|CLOB|TEXT") Then Return 130
            If Regex.IsMatch(declared, "BLOB|^$") Then Return 128
            If Regex.IsMatch(declared, "REAL|FLOA|DOUB") Then Return 5
            Return 131
        End Function

        Private Function Query(ByVal sql As String, ByVal ParamArray values As Object()) As List(Of Object())
            Dim rows As New List(Of Object())
            Using command As SqliteCommand = sqlite.CreateCommand()
                command.CommandText = sql
                For i As Integer = 0 To values.Length - 1
                    command.Parameters.AddWithValue("@p" & i, values(i))
                Next
                Using reader As SqliteDataReader = command.ExecuteReader()
                    While reader.Read()
                        Dim row(reader.FieldCount - 1) As Object
                        reader.GetValues(row)
                        rows.Add(row)
                    End While
                End Using
            End Using
            Return rows
        End Function
    End Class

End Namespace
