Imports System.Text
Imports System.Data.OleDb
Imports System.IO

''' <summary>
''' Generates source text from a live OLE DB schema: a data-access class per table, an ASP.NET page
''' with its code-behind, and file helpers for copying template folders. The generators read foreign
''' keys, primary keys and column types through GetOleDbSchemaTable, and read the column list from a
''' SELECT on the table.
''' </summary>
Public Class ClassGenerator
    ''' <summary>
    ''' Appends the line and a newline to the builder. GenerateDAL and the page markup in
    ''' GenerateASPX write through it, so every emitted line ends with Environment.NewLine.
    ''' </summary>
    Public Shared Sub enrg(ByVal sb As StringBuilder, ByVal line As String)
        sb.Append(line + Environment.NewLine)
    End Sub
    ''' <summary>
    ''' Does the same as enrg. GenerateASPX uses it only for the code-behind builder sw, which keeps
    ''' the two outputs apart until the choice made by t at the end.
    ''' </summary>
    Public Shared Sub enr2(ByVal sc As StringBuilder, ByVal line As String)
        sc.Append(line + Environment.NewLine)
    End Sub
    ''' <summary>
    ''' Builds the whole data-access text for one table. It emits Where and Order structures, a
    ''' class with fields, properties, CRUD methods and foreign-key navigation, and then one join
    ''' class per referenced table. Column names come from dt, the SELECT * result, and each
    ''' column's declared type comes from a Columns schema lookup. Foreign-key pairs gathered into
    ''' ArrKey are what link the navigation properties and join conditions together.
    ''' </summary>
    Public Shared Function GenerateDAL(ByVal tm As TableMapping, ByVal cnx As OleDbConnection) As String
        Dim sb As New StringBuilder
        Dim nbjt, nbfk, table_1, table_2, i As Integer
        Dim sql1, z_sql1 As String
        Dim dt, dt1, dt2 As DataTable
        Dim dr As System.Data.DataRow
        Dim dc As System.Data.DataColumn
        ' Each foreign-key row that touches the table fills one column index from 1 upward. Row 0
        ' holds the primary-key table, row 1 its column, row 2 the foreign-key table and row 3 its
        ' column. Index 0 stays empty, and more than 100 matching rows would go past the array
        ' bound.
        Dim ArrKey(3, 100) As String
        Dim nbcle As Integer = 0
        ' These names are emitted literally into the generated methods. Whatever the db object
        ' provides must exist in the project that compiles the output.
        Dim db_connection As String = "db.GetConnection"
        Dim delquote As String = "db.del_quotes"
        Dim tb As String = tm.Tablename

        'Table generator
        dt = cnx.GetOleDbSchemaTable(OleDbSchemaGuid.Foreign_Keys, _
            New Object() {Nothing, _
            Nothing, _
            Nothing, _
            Nothing, _
            Nothing, _
            Nothing})
        ' The unrestricted query returns every foreign key in the database. The test below keeps
        ' only the keys where this table is on either side.
        For Each dr In dt.Rows
            ' In the OLE DB foreign-key rowset, ordinal 2 is the primary-key table and 8 the
            ' foreign-key table, with ordinals 3 and 9 their column names. The same layout drives
            ' every ArrKey comparison later on.
            If (dr(2).ToString = tb) Or (dr(8).ToString = tb) Then
                nbcle += 1
                ArrKey(0, nbcle) = dr(2).ToString
                ArrKey(1, nbcle) = dr(3).ToString
                ArrKey(2, nbcle) = dr(8).ToString
                ArrKey(3, nbcle) = dr(9).ToString
            End If
        Next
        enrg(sb, "Imports dal")
        enrg(sb, "Imports System.Data")

        'Comments to explain how the classes are built
        enrg(sb, "    'For each Table:")
        enrg(sb, "    '    A Structure to build Where Clause in SQL Statement")
        enrg(sb, "    '    A Structure to build Order Clause in SQL Statement")
        enrg(sb, "    '    A Class for the Table, containing :")
        enrg(sb, "    '        Data Fields, for the columns of the table")
        enrg(sb, "    '        Methods Delete, Insert, Update")
        enrg(sb, "    '        Function List, which return an Array of <Table> Class")
        enrg(sb, "    '        Criteria and Order Properties, refering to Criteria and Order Structures")
        enrg(sb, "    '        A <TableClass> or an ArrayList of <TableClass> for each Foreign Key, according to the direction of the Foreign Key")
        enrg(sb, "    '    See Aspx Generator to see how to use the generated class")
        enrg(sb, "    '")
        enrg(sb, "    'For Foreign Keys:")
        enrg(sb, "    '    For each couple of tables linked by a foreig key:")
        enrg(sb, "    '        A class <Table1>_<Table2>, containing")
        enrg(sb, "    '        fields of the two tables")
        enrg(sb, "    '        Search Method and List Function (return an Array)")
        enrg(sb, "    '        To use a Where clause, populate directly the properties of the class.")

        ' Only the Columns collection of this table is used. DataColumn.Caption defaults to the
        ' column name, so each dc.Caption below is the database column name in SELECT order.
        dt = Get_DataTable("SELECT * from " + tb, cnx)

        'Structure building the Order By clause of SQL statement, 
        'for the field of the current table 
        enrg(sb, "Public Structure z_" + tb + "_order_by")
        ' Callers set these integers to a sort position. Positive means ascending and negative
        ' descending, and My_Order reads them back. A value of 0 leaves the column out of the
        ' ORDER BY.
        For Each dc In dt.Columns
            enrg(sb, "    Public " + dc.Caption + " As Integer")
        Next
        enrg(sb, "End Structure")
        enrg(sb, "")

        'Structure building the Where clause of SQL statement, 
        'for the field of the current table 
        enrg(sb, "Public Structure z_" + tb + "_where")
        For Each dc In dt.Columns
            ' The restriction array (catalog, schema, table, column) narrows the Columns rowset to
            ' this one column. Rows(0) is then taken as its description.
            dt1 = cnx.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, _
                New Object() {Nothing, _
                Nothing, _
                tm.Tablename, _
                dc.Caption})
            ' Ordinal 11 of the Columns rowset is the ADO type code, which data_type maps to a VB
            ' type name. An unmapped code yields an empty type after "As".
            enrg(sb, "    Public " + dc.Caption + " As " + data_type(dt1.Rows(0).Item(11)))
        Next
        enrg(sb, "    Public MyWhere As String")
        enrg(sb, "End Structure")
        enrg(sb, "")

        'Class for the current table
        enrg(sb, "Public Class " + tb)
        ' The generated methods copy Err.Number and Err.Description into this field after each
        ' database call, because their On Error Resume Next keeps exceptions from reaching the
        ' caller.
        enrg(sb, "    Public err as z_my_err")
        For Each dc In dt.Columns
            'Generate the declaration of private fields for each column, 
            'their name are "z_" + column name
            dt1 = cnx.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, _
                New Object() {Nothing, _
                Nothing, _
                tm.Tablename, _
                dc.Caption})

            ' Each column gets a backing field named z_ plus the column name. The properties,
            ' Search, Update and Insert all read or write these same names, so renaming one form
            ' breaks the generated class.
            enrg(sb, "    Private z_" + dc.Caption + " As " + data_type(dt1.Rows(0).Item(11)) + " = Nothing")
        Next

        ' Generated code refers to these as both where and Where, and order_by and Order_By.
        ' Visual Basic names are case-insensitive, so both spellings resolve to these two fields.
        enrg(sb, "    Public where As z_" + tb + "_where")
        enrg(sb, "    Public order_by As z_" + tb + "_order_by")

        'Gets the name of foreign tables
        'They are added in 2 array 
        Dim tableJT(), tableFK() As String
        ' Both arrays fill from index 1, and their counts live in nbjt and nbfk. Slot 0 is never
        ' used and the capacity is 100 distinct tables.
        ReDim tableJT(100)
        ReDim tableFK(100)
        ' Restriction slot 2 is the primary-key table name, so these rows are keys in which other
        ' tables reference this one. Ordinal 8 of each row is such a referencing table, and it
        ' lands in tableFK.
        dt1 = cnx.GetOleDbSchemaTable(OleDbSchemaGuid.Foreign_Keys, _
                New Object() {Nothing, _
                Nothing, _
                tb, _
                Nothing, _
                Nothing, _
                Nothing})
        ' A linear scan over the names already stored removes duplicates. A key with two columns
        ' returns two rows naming the same table, but only one entry is added.
        For Each dr In dt1.Rows
            table_1 = 1
            For table_2 = 1 To nbfk
                If dr(8) = tableFK(table_2) Then
                    table_1 = 0
                    Exit For
                End If
            Next
            If table_1 = 1 Then
                nbfk += 1
                tableFK(nbfk) = dr(8)
            End If
        Next
        ' Restriction slot 5 is the foreign-key table name, so these rows are keys held by this
        ' table. Ordinal 2 gives each table it references, stored once in tableJT.
        dt1 = cnx.GetOleDbSchemaTable(OleDbSchemaGuid.Foreign_Keys, _
                New Object() {Nothing, _
                Nothing, _
                Nothing, _
                Nothing, _
                Nothing, _
                tb})
        For Each dr In dt1.Rows
            table_1 = 1
            For table_2 = 1 To nbjt
                If dr(2) = tableJT(table_2) Then
                    table_1 = 0
                    Exit For
                End If
            Next
            If table_1 = 1 Then
                nbjt = nbjt + 1
                tableJT(nbjt) = dr(2)
            End If
        Next
        'Declares the fields + the array which will contin the values of the foreign table
        If (nbjt + nbfk) <> 0 Then enrg(sb, "    'Foreign Keys")
        ' A referenced table resolves to one row, so the parent is held as a single object of that
        ' generated class.
        For i = 1 To nbjt
            enrg(sb, "    Private z_" + tableJT(i) + " As " + tableJT(i))
        Next
        For i = 1 To nbfk
            ' A table that references this one can have many matching rows, so it is held as an
            ' ArrayList filled by that class's List.
            enrg(sb, "    Protected z_" + tableFK(i) + " As Arraylist")
        Next

        ' The region name is emitted as written. Only the #Region and #End Region pairing matters
        ' to the compiler.
        enrg(sb, "#Region ""Propriétés""")
        'Properties generator
        'First properties for the fields of current table, 
        For Each dc In dt.Columns
            dt1 = cnx.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, _
                    New Object() {Nothing, _
                    Nothing, _
                    tm.Tablename, _
                    dc.Caption})
            ' Ordinal 11 again gives the property type, so the property, its setter and the
            ' backing field from the earlier loop all share one mapped type.
            enrg(sb, "    Public Property " + dc.Caption + "() As " + data_type(dt1.Rows(0).Item(11)))
            enrg(sb, "        Get")
            enrg(sb, "            Return z_" + dc.Caption)
            enrg(sb, "        End Get")
            enrg(sb, "        Set(ByVal Value As " + data_type(dt1.Rows(0).Item(11)) + ")")

            'Get the lenght of the string, if the data is a string
            'Checks the length of the string 
            'And if it is too lroge it is truncated
            Dim length As Integer = 0
            ' Ordinal 13 of the Columns rowset is the maximum character length. It is DBNull for
            ' types without one, and length then stays 0.
            If Not IsDBNull(dt1.Rows(0).Item(13)) Then length = dt1.Rows(0).Item(13)

            ' Only String columns with a declared length from 1 to 4999 get a truncating setter.
            ' For example, length 50 emits z_Name = left(Value,50), while longer or unknown
            ' lengths assign unchanged.
            If dc.DataType.Name = "String" And length > 0 And length < 5000 Then
                enrg(sb, "            z_" + dc.Caption + " = left(Value," + CStr(length) + ")")
            Else
                enrg(sb, "            z_" + dc.Caption + " = Value")
            End If
            enrg(sb, "        End Set")
            enrg(sb, "    End Property")
        Next

        'Second, properties for the fields of foreign tables, in read only mode
        'The values are got from the foreign tables
        For i = 1 To nbjt
            ' Each read builds a fresh parent object, copies this row's foreign-key values into
            ' its Where, and calls its Search. The result reflects the database at the time of the
            ' read, not a cached copy.
            enrg(sb, "    Public ReadOnly Property " + tableJT(i) + "() As " + tableJT(i))
            enrg(sb, "        Get")
            enrg(sb, "            z_" + tableJT(i) + " = New " + tableJT(i))
            enrg(sb, "")
            ' For each stored key pair whose primary-key side is this parent and whose foreign-key
            ' side is this table, one line is emitted. It sets the parent's Where column (ArrKey
            ' row 1) from this class's field for the foreign-key column (ArrKey row 3).
            For table_2 = 0 To nbcle
                If (ArrKey(0, table_2) = tableJT(i)) And (ArrKey(2, table_2) = tb) Then
                    enrg(sb, "            z_" + tableJT(i) + ".Where." + ArrKey(1, table_2) + " = z_" + ArrKey(3, table_2))
                End If
            Next
            enrg(sb, "            z_" + tableJT(i) + ".search()")
            enrg(sb, "            Return z_" + tableJT(i))
            enrg(sb, "        End Get")
            enrg(sb, "    End Property")
        Next

        For i = 1 To nbfk
            ' The child side works the other way round. The child's Where foreign-key column
            ' (ArrKey row 3) receives this class's primary-key field (ArrKey row 1), and the
            ' child's List supplies every matching row.
            enrg(sb, "    Public ReadOnly Property " + tableFK(i) + "() As ArrayList")
            enrg(sb, "        Get")
            enrg(sb, "            Dim y_" + tableFK(i) + " As " + tableFK(i))
            enrg(sb, "            y_" + tableFK(i) + " = New " + tableFK(i))
            enrg(sb, "")
            For table_2 = 0 To nbcle
                If (ArrKey(2, table_2) = tableFK(i)) And (ArrKey(0, table_2) = tb) Then
                    enrg(sb, "            y_" + tableFK(i) + ".Where." + ArrKey(3, table_2) + " = z_" + ArrKey(1, table_2))
                End If
            Next
            ' The list is stored in the protected field before being returned, so the field holds
            ' the last list read through this property.
            enrg(sb, "            z_" + tableFK(i) + " = y_" + tableFK(i) + ".list")
            enrg(sb, "            Return z_" + tableFK(i))
            enrg(sb, "        End Get")
            enrg(sb, "    End Property")
        Next
        enrg(sb, "#End Region")
        enrg(sb, "")

        enrg(sb, "#Region ""Constructors""")
        ' The constructor resets every Where member to Nothing. This is the state the IsNothing
        ' tests in the reader, Delete and Update methods use to decide which columns join the
        ' WHERE clause.
        enrg(sb, "    Public Sub New()")
        For Each dc In dt.Columns
            enrg(sb, "    where." + dc.Caption + " = Nothing")
        Next
        enrg(sb, "    End Sub")
        enrg(sb, "#End Region")
        enrg(sb, "")

        'Insert
        'Update
        'Delete
        'Search
        'Save
        'List 
        'List_free

        enrg(sb, "#Region ""Functions""")

        'this function gives the order in the SQL Statement
        'the order depends on the new value for order_by property of the class
        enrg(sb, "Private Function My_Order() As String")
        ' My_Order walks sort positions 1 to the column count and, at each position, appends the
        ' column whose order_by value equals that position or its negative. Positions outside that
        ' range are never reached.
        enrg(sb, "    Dim z_sep As String")
        enrg(sb, "    Dim z_sql As String")
        enrg(sb, "    Dim i As Integer")
        enrg(sb, "    z_sql=""""")
        enrg(sb, "    z_sep="" order by """)
        enrg(sb, "    For i = 1 To " + dt.Columns.Count.ToString)
        For Each dc In dt.Columns
            ' Suppose order_by.Name=1 and order_by.Qty=-2. Position 1 gives " order by Name" and
            ' changes z_sep to a comma, then position 2 appends ",Qty desc ".
            enrg(sb, "    if order_by." + dc.Caption + "=i then z_sql = z_sql & z_sep & """ + dc.Caption + """: z_sep="",""")
            enrg(sb, "    if order_by." + dc.Caption + "=-i then z_sql = z_sql & z_sep & """ + dc.Caption + " desc "": z_sep="",""")
        Next
        enrg(sb, "    Next i")
        enrg(sb, "    Return z_sql")
        enrg(sb, "End Function")

        'Private function Get_Reader: return a datareader, the Where clause is managed
        'The datareader will be used for List or Select or Save
        enrg(sb, "    Private Function Get" + tb + "Reader() As IDataReader")
        enrg(sb, "        on error resume next")
        enrg(sb, "        Dim cnx As IDbConnection = " + db_connection + "()")
        enrg(sb, "        Dim z_sep As String")
        enrg(sb, "        Dim z_sql As String")
        enrg(sb, "        z_sep = "" where """)
        enrg(sb, "        z_sql = ""select * from " + tb + """")
        For Each dc In dt.Columns
            sql1 = "        If Not IsNothing(where." + dc.Caption + ") then"
            dt1 = cnx.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, tb, dc.Caption})
            ' The And evaluates both sides. A column is written without db.del_quotes only when
            ' neither the DataTable type nor the mapped schema type is String. Trim is needed
            ' because data_type pads some names with spaces.
            If dc.DataType.Name <> "String" And Trim(data_type(dt1.Rows(0).Item(11))) <> "String" Then
                ' Every value is wrapped in single quotes whatever its type. For example,
                ' Where.Id=5 and Where.Name set emit select * from T where Id='5' and Name='…'.
                sql1 = sql1 + " z_sql = z_sql & z_sep & """ + dc.Caption + "='"" & where." + dc.Caption + " & ""'"""
            Else
                sql1 = sql1 + " z_sql = z_sql & z_sep & """ + dc.Caption + "='"" & " + delquote + "(where." + dc.Caption + ") & ""'"""
            End If
            ' The separator switches to " and " after the first condition, so the first condition
            ' follows " where " and each later one is joined with and.
            sql1 = sql1 + ": z_sep = "" and """
            enrg(sb, sql1)
        Next
        ' MyWhere is appended as raw SQL after the column conditions, joined by the same
        ' separator. It can therefore stand alone or extend the generated equalities.
        sql1 = "        If Not IsNothing(where.MyWhere) then"
        sql1 = sql1 + " z_sql = z_sql & z_sep & where.MyWhere"
        sql1 = sql1 + ": z_sep = "" and """
        enrg(sb, sql1)
        ' My_Order returns an empty string when no order_by value is set, so no ORDER BY clause is
        ' added.
        enrg(sb, "        z_sql = z_sql & My_Order")
        enrg(sb, "        Dim cmd As IDbCommand = cnx.CreateCommand() : cmd.CommandText = z_sql")
        enrg(sb, "        Dim rdr As IDataReader")
        ' The generated code clears Err and the err field before executing. Lines left over from
        ' an earlier error therefore cannot be reported as this call's result.
        enrg(sb, "        Microsoft.VisualBasic.Err.Clear() : err.number = 0")
        ' CloseConnection ties the connection's life to the reader. Each caller's rdr.Close also
        ' closes the connection opened by db.GetConnection.
        enrg(sb, "        rdr = cmd.ExecuteReader(CommandBehavior.CloseConnection)")
        enrg(sb, "        err.Description = Microsoft.VisualBasic.Err.Description")
        enrg(sb, "        err.Number = Microsoft.VisualBasic.Err.Number")
        enrg(sb, "        Return rdr")
        enrg(sb, "    End Function")
        enrg(sb, "")

        'Delete SQL Statement
        enrg(sb, "    Public Sub Delete()")
        ' Delete uses the same Where rules as the reader. When no Where member or MyWhere is set,
        ' the statement is a bare Delete from the table, which affects every row.
        enrg(sb, "        on error resume next")
        enrg(sb, "        Dim cnx As IDbConnection = " + db_connection + "()")
        enrg(sb, "        Dim z_sep As String")
        enrg(sb, "        Dim z_sql As String")
        enrg(sb, "        z_sep = "" where """)
        enrg(sb, "        z_sql = ""Delete from " + tb + """")
        For Each dc In dt.Columns
            sql1 = "        If Not IsNothing(where." + dc.Caption + ") then"
            dt1 = cnx.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, tb, dc.Caption})
            If dc.DataType.Name <> "String" And Trim(data_type(dt1.Rows(0).Item(11))) <> "String" Then
                sql1 = sql1 + " z_sql = z_sql & z_sep & """ + dc.Caption + "='"" & where." + dc.Caption + " & ""'"""
            Else
                sql1 = sql1 + " z_sql = z_sql & z_sep & """ + dc.Caption + "='"" & " + delquote + "(where." + dc.Caption + ") & ""'"""
            End If
            sql1 = sql1 + ": z_sep = "" and """
            enrg(sb, sql1)
        Next
        sql1 = "        If Not IsNothing(where.MyWhere) then"
        sql1 = sql1 + " z_sql = z_sql & z_sep & where.MyWhere"
        sql1 = sql1 + ": z_sep = "" and """
        enrg(sb, sql1)
        enrg(sb, "        Dim cmd As IDbCommand = cnx.CreateCommand() : cmd.CommandText = z_sql")
        enrg(sb, "        Microsoft.VisualBasic.Err.Clear() : err.number = 0")
        enrg(sb, "        cmd.ExecuteNonQuery()")
        enrg(sb, "        err.Description = Microsoft.VisualBasic.Err.Description")
        enrg(sb, "        err.Number = Microsoft.VisualBasic.Err.Number")
        enrg(sb, "    End Sub")
        enrg(sb, "")

        'Update SQL Statement
        enrg(sb, "    Public Sub Update()")
        enrg(sb, "        on error resume next")
        enrg(sb, "        Dim cnx As IDbConnection = " + db_connection + "()")
        enrg(sb, "        Dim z_sep As String")
        enrg(sb, "        Dim z_sql As String")
        ' The SET list starts with an empty separator and switches to ", " after the first field.
        ' Only private fields that are not Nothing are written, for example update T set Name='…',
        ' Qty='3'.
        enrg(sb, "        z_sep = """"")
        enrg(sb, "        z_sql = ""update " + tb + " set """)
        For Each dc In dt.Columns
            sql1 = "        If Not IsNothing(z_" + dc.Caption + ") then"
            dt1 = cnx.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, tb, dc.Caption})
            If dc.DataType.Name <> "String" And Trim(data_type(dt1.Rows(0).Item(11))) <> "String" Then
                sql1 = sql1 + " z_sql = z_sql & z_sep & """ + dc.Caption + "='"" & z_" + dc.Caption + " & ""'"""
            Else
                sql1 = sql1 + " z_sql = z_sql & z_sep & """ + dc.Caption + "='"" & " + delquote + "(z_" + dc.Caption + ") & ""'"""
            End If
            sql1 = sql1 + ": z_sep = "", """
            enrg(sb, sql1)
        Next
        ' The separator is reset to " where " so the filter part starts fresh after the SET list.
        ' It then follows the same Where and MyWhere rules as Delete.
        enrg(sb, "        z_sep = "" where """)
        For Each dc In dt.Columns
            sql1 = "        If Not IsNothing(where." + dc.Caption + ") then"
            dt1 = cnx.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, tb, dc.Caption})
            If dc.DataType.Name <> "String" And Trim(data_type(dt1.Rows(0).Item(11))) <> "String" Then
                sql1 = sql1 + " z_sql = z_sql & z_sep & """ + dc.Caption + "='"" & where." + dc.Caption + " & ""'"""
            Else
                sql1 = sql1 + " z_sql = z_sql & z_sep & """ + dc.Caption + "='"" & " + delquote + "(where." + dc.Caption + ") & ""'"""
            End If
            sql1 = sql1 + ": z_sep = "" and """
            enrg(sb, sql1)
        Next
        sql1 = "        If Not IsNothing(where.MyWhere) then"
        sql1 = sql1 + " z_sql = z_sql & z_sep & where.MyWhere"
        sql1 = sql1 + ": z_sep = "" and """
        enrg(sb, sql1)
        enrg(sb, "        Dim cmd As IDbCommand = cnx.CreateCommand() : cmd.CommandText = z_sql")
        enrg(sb, "        Microsoft.VisualBasic.Err.Clear() : err.number = 0")
        enrg(sb, "        cmd.ExecuteNonQuery()")
        enrg(sb, "        err.Description = Microsoft.VisualBasic.Err.Description")
        enrg(sb, "        err.Number = Microsoft.VisualBasic.Err.Number")
        enrg(sb, "    End Sub")
        enrg(sb, "")

        'Insert SQL Statement
        enrg(sb, "    Public Sub Insert()")
        ' The column list and the value list are built in two passes over the same columns with
        ' the same IsNothing test. The nth name therefore pairs with the nth value.
        enrg(sb, "        on error resume next")
        enrg(sb, "        Dim cnx As IDbConnection = " + db_connection + "()")
        enrg(sb, "        Dim z_sep As String")
        enrg(sb, "        Dim z_sql As String")
        enrg(sb, "        z_sep = """"")
        enrg(sb, "        z_sql = ""insert into " + tb + "(""")
        For Each dc In dt.Columns
            ' The test reads the property, which returns the z_ field. This keeps the column list
            ' in step with the VALUES pass, which reads the fields directly.
            sql1 = "        If Not IsNothing(" + dc.Caption + ") then"
            sql1 = sql1 + " z_sql = z_sql & z_sep & """ + dc.Caption + """"
            sql1 = sql1 + ": z_sep = "", """
            enrg(sb, sql1)
        Next
        enrg(sb, "        z_sql = z_sql & "") values (""")
        enrg(sb, "            z_sep = """"")
        For Each dc In dt.Columns
            sql1 = "        If Not IsNothing(" + dc.Caption + ") then"
            dt1 = cnx.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, tb, dc.Caption})
            If dc.DataType.Name <> "String" And Trim(data_type(dt1.Rows(0).Item(11))) <> "String" Then
                sql1 = sql1 + " z_sql = z_sql & z_sep & ""'"" & z_" + dc.Caption + " & ""'"""
            Else
                sql1 = sql1 + " z_sql = z_sql & z_sep & ""'"" & " + delquote + "(z_" + dc.Caption + ") & ""'"""
            End If
            sql1 = sql1 + ": z_sep = "", """
            enrg(sb, sql1)
        Next
        ' This closes the VALUES list. For example, with Id and Name set, the result is insert
        ' into T(Id, Name) values ('5', '…').
        enrg(sb, "        z_sql = z_sql & "")""")
        enrg(sb, "        Dim cmd As IDbCommand = cnx.CreateCommand() : cmd.CommandText = z_sql")
        enrg(sb, "        Microsoft.VisualBasic.Err.Clear() : err.number = 0")
        enrg(sb, "        cmd.ExecuteNonQuery()")
        enrg(sb, "        err.Description = Microsoft.VisualBasic.Err.Description")
        enrg(sb, "        err.Number = Microsoft.VisualBasic.Err.Number")
        enrg(sb, "    End Sub")
        enrg(sb, "")

        'Search SQL Statement
        'Return all columns of the table
        enrg(sb, "    Public sub Search()")
        ' Search loads only the first row the Where filter returns into the private fields. DBNull
        ' columns leave their field unchanged, and when no row matches, no field changes.
        enrg(sb, "        on error resume next")
        enrg(sb, "        Dim rdr As IDataReader")
        enrg(sb, "        Microsoft.VisualBasic.Err.Clear() : err.number = 0")
        enrg(sb, "        rdr = Get" + tb + "Reader()")
        enrg(sb, "        If rdr.Read() then")
        For Each dc In dt.Columns
            ' This assigns the z_ field directly and so bypasses the property setter. The string
            ' truncation in the setter does not apply here.
            enrg(sb, "            If Not IsDBNull(rdr(""" + dc.Caption + """)) Then z_" + dc.Caption + "=rdr(""" + dc.Caption + """)")
        Next
        enrg(sb, "        end if")
        enrg(sb, "        err.Description = Microsoft.VisualBasic.Err.Description")
        enrg(sb, "        err.Number = Microsoft.VisualBasic.Err.Number")
        enrg(sb, "        If Not rdr Is Nothing Then rdr.Close()")
        enrg(sb, "    End Sub")
        enrg(sb, "")

        'Save function
        enrg(sb, "    Public Sub Save()")
        ' Save decides by existence. It reads with the current Where, runs Update when a row is
        ' found and Insert otherwise, so the Where members must identify the row being saved.
        enrg(sb, "        on error resume next")
        enrg(sb, "        Dim rdr As IDataReader")
        enrg(sb, "        Microsoft.VisualBasic.Err.Clear() : err.number = 0")
        enrg(sb, "        rdr = Get" + tb + "Reader()")
        enrg(sb, "        If rdr.Read() Then")
        enrg(sb, "            Update()")
        enrg(sb, "            Else")
        enrg(sb, "            Insert()")
        enrg(sb, "        End If")
        enrg(sb, "        err.Description = Microsoft.VisualBasic.Err.Description")
        enrg(sb, "        err.Number = Microsoft.VisualBasic.Err.Number")
        enrg(sb, "        If Not rdr Is Nothing Then rdr.Close()")
        enrg(sb, "    End Sub")
        enrg(sb, "")

        'Creates a List function which returns objets 
        enrg(sb, "    Public Function List() As ArrayList")
        ' List returns one new object per row the filtered, ordered reader yields. An empty result
        ' or a reader that failed to open gives an empty ArrayList.
        enrg(sb, "        on error resume next")
        enrg(sb, "        dim liste as New ArrayList()")
        enrg(sb, "        Dim rdr As IDataReader")
        enrg(sb, "        dim y_" + tb + " as " + tb)
        enrg(sb, "        Microsoft.VisualBasic.Err.Clear() : err.number = 0")
        enrg(sb, "        rdr = Get" + tb + "Reader()")
        enrg(sb, "        if not rdr Is Nothing then")
        enrg(sb, "            While (rdr.Read())")
        enrg(sb, "                y_" + tb + " = New " + tb + "()")
        For Each dc In dt.Columns
            ' Unlike Search, List assigns through the properties, so string setters apply their
            ' length truncation to loaded values.
            enrg(sb, "                If Not IsDBNull(rdr(""" + dc.Caption + """)) Then y_" + tb + "." + dc.Caption + "=rdr(""" + dc.Caption + """)")
        Next
        enrg(sb, "                liste.Add (y_" + tb + ")")
        enrg(sb, "            End While")
        enrg(sb, "        End if")
        enrg(sb, "        err.Description = Microsoft.VisualBasic.Err.Description")
        enrg(sb, "        err.Number = Microsoft.VisualBasic.Err.Number")
        enrg(sb, "        If Not rdr Is Nothing Then rdr.Close()")
        enrg(sb, "        Return liste")
        enrg(sb, "    End Function")
        enrg(sb, "")

        'Creates a List function with free sql statement
        enrg(sb, "    Public Function List_free(ByVal z_sql As String) As ArrayList")
        ' List_free runs the caller's SQL exactly as given, with no Where or Order applied. It
        ' then reads each of the table's columns by name from each row.
        enrg(sb, "        On Error Resume Next")
        enrg(sb, "        Dim cnx As IDbConnection = " + db_connection + "()")
        enrg(sb, "        Dim cmd As IDbCommand = cnx.CreateCommand() : cmd.CommandText = z_sql")
        enrg(sb, "        Dim rdr As IDataReader")
        enrg(sb, "        rdr = cmd.ExecuteReader(CommandBehavior.CloseConnection)")
        enrg(sb, "        Dim liste As New ArrayList")
        enrg(sb, "        dim y_" + tb + " as " + tb)
        enrg(sb, "        if not rdr Is Nothing then")
        enrg(sb, "            While (rdr.Read())")
        enrg(sb, "                y_" + tb + " = New " + tb + "()")
        For Each dc In dt.Columns
            enrg(sb, "                If Not IsDBNull(rdr(""" + dc.Caption + """)) Then y_" + tb + "." + dc.Caption + "=rdr(""" + dc.Caption + """)")
        Next
        enrg(sb, "                liste.Add (y_" + tb + ")")
        enrg(sb, "            End While")
        enrg(sb, "        End if")
        enrg(sb, "        If Not rdr Is Nothing Then rdr.Close()")
        enrg(sb, "        Return liste")
        enrg(sb, "    End Function")
        enrg(sb, "")

        'Return a DataTable
        enrg(sb, "Public Function DataTable() As DataTable")
        ' The generated DataTable copies every row of the filtered reader and builds its columns
        ' from the reader's own names and field types. AcceptChanges leaves the rows in the
        ' Unchanged state.
        enrg(sb, "On Error Resume Next")
        enrg(sb, "Dim rdr As IDataReader")
        enrg(sb, "rdr = Get" + tb + "Reader()")
        enrg(sb, "Dim i As Integer")
        enrg(sb, "Dim dt As New DataTable")
        enrg(sb, "if not rdr Is Nothing then")
        enrg(sb, "For i = 0 To rdr.FieldCount - 1")
        enrg(sb, "    dt.Columns.Add(rdr.GetName(i), rdr.GetFieldType(i))")
        enrg(sb, "Next")
        enrg(sb, "While (rdr.Read())")
        enrg(sb, "    Dim dr As DataRow = dt.NewRow")
        enrg(sb, "    For i = 0 To rdr.FieldCount - 1")
        enrg(sb, "        dr(i) = rdr.GetValue(i)")
        enrg(sb, "    Next")
        enrg(sb, "    dt.Rows.Add(dr)")
        enrg(sb, "End While")
        enrg(sb, "End if")
        enrg(sb, "If Not rdr Is Nothing Then rdr.Close()")
        enrg(sb, "dt.AcceptChanges()")
        enrg(sb, "Return dt")
        enrg(sb, "End Function")
        enrg(sb, "")

        enrg(sb, "#End Region")
        enrg(sb, "")

        'End of class
        enrg(sb, "End Class")
        enrg(sb, "")

        'Foreign keys objects
        '****************************************************************
        'For the current table
        'Looks for the tables referenced by a foreign key 
        'of the current table
        '****************************************************************

        For table_2 = 0 To nbcle
            ' This scans the key pairs in which this table holds the foreign key. It adds any
            ' referenced table not already in tableJT at the first empty slot, and sets table_1 to
            ' 1.
            If ArrKey(2, table_2) = tb Then

                table_1 = 1
                For i = 1 To 100
                    If tableJT(i) = "" Then
                        tableJT(i) = ArrKey(0, table_2)
                        Exit For
                    Else
                        If tableJT(i) = ArrKey(0, table_2) Then
                            Exit For
                        End If
                    End If
                Next
            End If
        Next
        ' The join-class header comment is written when table_1 is 1, which the loop above sets
        ' whenever some key names this table as its foreign-key table.
        If table_1 = 1 Then
            enrg(sb, "")
            enrg(sb, "    'Foreign Keys - Join Classes")
        End If
        'Join classes for each table referenced by the current table
        For i = 1 To nbjt

            ' Each join class has its own sort structure with one integer per column of both
            ' tables. Field names are prefixed with their table name so that equal column names in
            ' the two tables do not clash.
            enrg(sb, "Public Structure z_" + tb + "_" + tableJT(i) + "_order_by")
            For Each dc In dt.Columns
                enrg(sb, "    Public " + tb + "_" + dc.Caption + " As Integer")
            Next
            dt2 = Get_DataTable("SELECT * from " + tableJT(i), cnx)
            For Each dc In dt2.Columns
                enrg(sb, "    Public " + tableJT(i) + "_" + dc.Caption + " As Integer")
            Next
            enrg(sb, "End Structure")
            enrg(sb, "")

            ' The join class holds both tables' columns as z_<table>_<column> fields. Setting any
            ' of them before Search or List turns it into a WHERE condition, because the join
            ' class has no separate Where structure.
            enrg(sb, "Public Class " + tb + "_" + tableJT(i))
            enrg(sb, "    Public err as z_my_err")
            For Each dc In dt.Columns
                dt1 = cnx.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, _
                    New Object() {Nothing, _
                    Nothing, _
                    tb, _
                    dc.Caption})
                enrg(sb, "    Private z_" + tb + "_" + dc.Caption + " As " + data_type(dt1.Rows(0).Item(11)) + " = nothing")
            Next
            For Each dc In dt2.Columns
                dt1 = cnx.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, _
                    New Object() {Nothing, _
                    Nothing, _
                    tableJT(i), _
                    dc.Caption})
                enrg(sb, "    Private z_" + tableJT(i) + "_" + dc.Caption + " As " + data_type(dt1.Rows(0).Item(11)) + " = nothing")
            Next
            ' Order_by works as in the table class. The sort positions cover both tables, so valid
            ' values run from 1 to the sum of the two column counts.
            enrg(sb, "    Public Order_by As z_" + tb + "_" + tableJT(i) + "_order_by")
            For Each dc In dt.Columns
                dt1 = cnx.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, _
                    New Object() {Nothing, _
                    Nothing, _
                    tb, _
                    dc.Caption})
                enrg(sb, "    Public Property " + tb + "_" + dc.Caption + "() As " + data_type(dt1.Rows(0).Item(11)))
                enrg(sb, "        Get")
                enrg(sb, "            Return z_" + tb + "_" + dc.Caption)
                enrg(sb, "        End Get")
                enrg(sb, "        Set(ByVal Value As " + data_type(dt1.Rows(0).Item(11)) + ")")
                enrg(sb, "            z_" + tb + "_" + dc.Caption + " = Value")
                enrg(sb, "        End Set")
                enrg(sb, "    End Property")
            Next
            For Each dc In dt2.Columns
                dt1 = cnx.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, _
                    New Object() {Nothing, _
                    Nothing, _
                    tableJT(i), _
                    dc.Caption})
                enrg(sb, "    Public Property " + tableJT(i) + "_" + dc.Caption + "() As " + data_type(dt1.Rows(0).Item(11)))
                enrg(sb, "        Get")
                enrg(sb, "            Return z_" + tableJT(i) + "_" + dc.Caption)
                enrg(sb, "        End Get")
                enrg(sb, "        Set(ByVal Value As " + data_type(dt1.Rows(0).Item(11)) + ")")
                enrg(sb, "            z_" + tableJT(i) + "_" + dc.Caption + " = Value")
                enrg(sb, "        End Set")
                enrg(sb, "    End Property")
            Next

            enrg(sb, "")
            enrg(sb, "    #Region ""Constructors""")
            enrg(sb, "        Public Sub New()")
            enrg(sb, "        End Sub")
            enrg(sb, "    #End Region")
            enrg(sb, "")

            'this function gives the order in the SQL Statement
            'the order depends on the new value for order_by property of the class
            enrg(sb, "    Private Function My_Order() As String")
            enrg(sb, "        Dim z_sep As String")
            enrg(sb, "        Dim z_sql As String")
            enrg(sb, "        Dim i As Integer")
            enrg(sb, "        z_sql=""""")
            enrg(sb, "        z_sep="" order by """)
            ' For example, a table with 3 columns joined to one with 4 loops positions 1 to 7.
            ' Each position can match a column of either table.
            enrg(sb, "        For i = 1 To " + (dt.Columns.Count + dt2.Columns.Count).ToString)
            For Each dc In dt.Columns
                enrg(sb, "        if Order_by." + tb + "_" + dc.Caption + "=i then z_sql = z_sql & z_sep & """ + tb + "." + dc.Caption + """: z_sep="",""")
                enrg(sb, "        if Order_by." + tb + "_" + dc.Caption + "=-i then z_sql = z_sql & z_sep & """ + tb + "." + dc.Caption + " desc "": z_sep="",""")
            Next
            For Each dc In dt2.Columns
                enrg(sb, "        if Order_by." + tableJT(i) + "_" + dc.Caption + "=i then z_sql = z_sql & z_sep & """ + tableJT(i) + "." + dc.Caption + """: z_sep="",""")
                enrg(sb, "        if Order_by." + tableJT(i) + "_" + dc.Caption + "=-i then z_sql = z_sql & z_sep & """ + tableJT(i) + "." + dc.Caption + " desc "": z_sep="",""")
            Next
            enrg(sb, "        Next i")
            enrg(sb, "        Return z_sql")
            enrg(sb, "    End Function")
            ' The reader selects every column of both tables, lists them in FROM, adds the join
            ' equalities, then one equality per non-Nothing field and finally My_Order.
            enrg(sb, "    Private Function Get" + tb + "_" + tableJT(i) + "Reader() As IDataReader")
            enrg(sb, "        on error resume next")
            enrg(sb, "        Microsoft.VisualBasic.Err.Clear() : err.number = 0")
            enrg(sb, "        Dim cnx As IDbConnection = " + db_connection + "()")
            enrg(sb, "        Dim z_sep As String")
            enrg(sb, "        Dim z_sql As String")
            enrg(sb, "        z_sep = "" where """)
            enrg(sb, "        z_sql = ""select """)
            ' Jointure 
            z_sql1 = ""
            For Each dc In dt.Columns
                ' The aliases A_ for this table and B_ for the referenced table keep equal column
                ' names apart in the result. Search and List read the values back by these
                ' aliases.
                enrg(sb, "        z_sql = z_sql & """ + z_sql1 + tb + "." + dc.Caption + " AS A_" + dc.Caption + """")
                z_sql1 = ", "
            Next
            For Each dc In dt2.Columns
                enrg(sb, "        z_sql = z_sql & """ + z_sql1 + tableJT(i) + "." + dc.Caption + " AS B_" + dc.Caption + """")
            Next
            ' Joining by listing both tables in FROM relies on the key equalities emitted next.
            ' Each key column pair becomes one condition.
            enrg(sb, "        z_sql = z_sql & "" from " + tb + "," + tableJT(i) + """")
            For table_2 = 0 To nbcle
                If ArrKey(2, table_2) = tb AndAlso ArrKey(0, table_2) = tableJT(i) Then
                    ' For example, a key from Orders.CustId to Customers.Id emits
                    ' Orders.CustId=Customers.Id after " where ". Every later condition then
                    ' follows with " and ".
                    sql1 = "        z_sql = z_sql & z_sep & """ + tb + "." + ArrKey(3, table_2) + "=" + tableJT(i) + "." + ArrKey(1, table_2) + """"
                    enrg(sb, sql1 + ": z_sep = "" and """)
                End If
            Next
            For Each dc In dt.Columns
                sql1 = "        If not isnothing(z_" + tb + "_" + dc.Caption + ") then"
                dt1 = cnx.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, tb, dc.Caption})
                If dc.DataType.Name <> "String" And Trim(data_type(dt1.Rows(0).Item(11))) <> "String" Then
                    sql1 = sql1 + " z_sql = z_sql & z_sep & """ + tb + "." + dc.Caption + "='"" & z_" + tb + "_" + dc.Caption + " & ""'"""
                Else
                    sql1 = sql1 + " z_sql = z_sql & z_sep & """ + tb + "." + dc.Caption + "='"" & " + delquote + "(z_" + tb + "_" + dc.Caption + ") & ""'"""
                End If
                enrg(sb, sql1 + ": z_sep = "" and """)
            Next
            For Each dc In dt2.Columns
                sql1 = "        If not isnothing(z_" + tableJT(i) + "_" + dc.Caption + ") then"
                dt1 = cnx.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, tableJT(i), dc.Caption})
                If dc.DataType.Name <> "String" And Trim(data_type(dt1.Rows(0).Item(11))) <> "String" Then
                    sql1 = sql1 + " z_sql = z_sql & z_sep & """ + tableJT(i) + "." + dc.Caption + "='"" & z_" + tableJT(i) + "_" + dc.Caption + " & ""'"""
                Else
                    sql1 = sql1 + " z_sql = z_sql & z_sep & """ + tableJT(i) + "." + dc.Caption + "='"" & " + delquote + "(z_" + tableJT(i) + "_" + dc.Caption + ") & ""'"""
                End If
                enrg(sb, sql1 + ": z_sep = "" and """)
            Next
            enrg(sb, "        z_sql = z_sql & My_Order")
            enrg(sb, "        Dim cmd As IDbCommand = cnx.CreateCommand() : cmd.CommandText = z_sql")
            enrg(sb, "        Dim rdr As IDataReader")
            enrg(sb, "        rdr = cmd.ExecuteReader(CommandBehavior.CloseConnection)")
            enrg(sb, "        err.Description = Microsoft.VisualBasic.Err.Description")
            enrg(sb, "        err.Number = Microsoft.VisualBasic.Err.Number")
            enrg(sb, "        Return rdr")
            enrg(sb, "    End Function")
            enrg(sb, "")

            'Get function of the class
            'Return all fields of the 2 tables
            enrg(sb, "    Public Sub Search()")
            enrg(sb, "        Dim rdr As IDataReader")
            enrg(sb, "        on error resume next")
            enrg(sb, "        Microsoft.VisualBasic.Err.Clear() : err.number = 0")
            enrg(sb, "        rdr = Get" + tb + "_" + tableJT(i) + "Reader()")
            ' Like the table class's Search, it fills only from the first joined row and skips
            ' DBNull values. The A_ and B_ aliases map back to the two prefixed field sets.
            enrg(sb, "        If rdr.Read() then")
            For Each dc In dt.Columns
                enrg(sb, "            If Not IsDBNull(rdr(""A_" + dc.Caption + """)) Then z_" + tb + "_" + dc.Caption + "=rdr(""A_" + dc.Caption + """)")
            Next
            For Each dc In dt2.Columns
                enrg(sb, "            If Not IsDBNull(rdr(""B_" + dc.Caption + """)) Then z_" + tableJT(i) + "_" + dc.Caption + "=rdr(""B_" + dc.Caption + """)")
            Next
            enrg(sb, "        end if")
            enrg(sb, "        err.Description = Microsoft.VisualBasic.Err.Description")
            enrg(sb, "        err.Number = Microsoft.VisualBasic.Err.Number")
            enrg(sb, "        If Not rdr Is Nothing Then rdr.Close()")
            enrg(sb, "    End Sub")
            enrg(sb, "")

            'List function of the class
            'Returns an array made of objets created 
            enrg(sb, "    Public Function List() As ArrayList")
            enrg(sb, "        on error resume next")
            enrg(sb, "        dim liste as New ArrayList()")
            enrg(sb, "        Dim rdr As IDataReader")
            enrg(sb, "        dim y_" + tb + "_" + tableJT(i) + " as " + tb + "_" + tableJT(i))
            enrg(sb, "        Microsoft.VisualBasic.Err.Clear() : err.number = 0")
            enrg(sb, "        rdr = Get" + tb + "_" + tableJT(i) + "Reader()")
            enrg(sb, "        if not rdr Is Nothing then")
            enrg(sb, "        While (rdr.Read())")
            ' Each joined row becomes a new join object, filled through its properties. The
            ' ArrayList keeps the reader's order.
            enrg(sb, "            y_" + tb + "_" + tableJT(i) + " = New " + tb + "_" + tableJT(i) + "()")
            For Each dc In dt.Columns
                enrg(sb, "            If Not IsDBNull(rdr(""A_" + dc.Caption + """)) Then y_" + tb + "_" + tableJT(i) + "." + tb + "_" + dc.Caption + "=rdr(""A_" + dc.Caption + """)")
            Next
            For Each dc In dt2.Columns
                enrg(sb, "            If Not IsDBNull(rdr(""B_" + dc.Caption + """)) Then y_" + tb + "_" + tableJT(i) + "." + tableJT(i) + "_" + dc.Caption + "=rdr(""B_" + dc.Caption + """)")
            Next
            enrg(sb, "            liste.Add (y_" + tb + "_" + tableJT(i) + ")")
            enrg(sb, "        End While")
            enrg(sb, "        End if")
            enrg(sb, "        err.Description = Microsoft.VisualBasic.Err.Description")
            enrg(sb, "        err.Number = Microsoft.VisualBasic.Err.Number")
            enrg(sb, "        If Not rdr Is Nothing Then rdr.Close()")
            enrg(sb, "        Return liste")
            enrg(sb, "    End Function")
            enrg(sb, "")
            enrg(sb, "End Class")
            enrg(sb, "")
        Next

        ' The text holds structures and classes without a namespace. The table class comes first
        ' and the join classes follow.
        Return sb.ToString
    End Function
    ''' <summary>
    ''' Builds the edit page for one table. With t equal to 0 it returns the markup, with any other
    ''' value the code-behind. Both are always built from the same schema reads, so control ids in
    ''' the markup match the handlers and Handles clauses in the code-behind.
    ''' </summary>
    Public Shared Function GenerateASPX(ByVal tm As TableMapping, ByVal cnx As OleDbConnection, ByVal t As Integer) As String
        Dim sa As New StringBuilder
        Dim sw As New StringBuilder
        Dim w, table_1, table_2, indice As Integer
        Dim debut, fin, save_aff, fld As String
        Dim spc(), spk(), save_table(), save_sens(), prim() As String
        Dim maxfrn, frndt, nbcle, fus, ctl_pk, nblab As Integer
        Dim ctlfrn() As Integer
        Dim dt, dt1 As DataTable
        Dim dr As System.Data.DataRow
        Dim dc As System.Data.DataColumn

        ' All these arrays fill from index 1 with their counts in frndt, maxfrn and nbcle. Each
        ' holds up to 100 entries.
        ReDim spc(100), save_table(100), spk(100), save_sens(100), prim(100)
        frndt = 0
        maxfrn = 0
        nbcle = 0
        ReDim ctlfrn(100)
        Dim tb As String = tm.Tablename
        dt = cnx.GetOleDbSchemaTable(OleDbSchemaGuid.Foreign_Keys, _
            New Object() {Nothing, _
            Nothing, _
            Nothing, _
            Nothing, _
            Nothing, _
            Nothing})
        For Each dr In dt.Rows
            ' Rows where this table holds the foreign key record the referenced table in spc and
            ' its column in spk. Index frndt keeps the two arrays paired.
            If dr(8).ToString = tm.Tablename Then
                frndt = frndt + 1
                spc(frndt) = dr(2).ToString
                spk(frndt) = dr(3).ToString
            End If
            ' Rows where this table is referenced record the referencing table in save_table,
            ' which later drives one datagrid per table.
            If dr(2).ToString = tm.Tablename Then
                maxfrn = maxfrn + 1
                save_table(maxfrn) = dr(8).ToString
                save_sens(maxfrn) = dr(9).ToString
            End If
        Next


        ' The CodeFile and Inherits values come from tm.Classname and must match the partial class
        ' name emitted at the start of the code-behind.
        enrg(sa, "<%@ Page Language=""VB"" AutoEventWireup=""false"" CodeFile=""" + tm.Classname + ".aspx.vb"" Inherits=""User_Interface_" + tm.Classname + """ %>")
        enrg(sa, "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">")
        enrg(sa, "<html xmlns=""http://www.w3.org/1999/xhtml"" >")
        enrg(sa, "    <HEAD id=""Head_" + tb + """ runat=""server"">")
        enrg(sa, "        <title>Edit_" + tb + "</title>")
        enrg(sa, "        <LINK href=""..\App_Themes\styles.css"" type=""text/css"" rel=""stylesheet"">")
        ' The toggle script flips the display of two elements between block and none. Each
        ' datagrid is wrapped in a pair where one shows a collapsed header and the other the grid.
        enrg(sa, "        <script type=""text/javascript"">")
        enrg(sa, "        function toggle(o, p)")
        enrg(sa, "        { var e = document.getElementById(o);")
        enrg(sa, "        var f = document.getElementById(p);")
        enrg(sa, "        e.style.display = (e.style.display == 'none') ? 'block' : 'none';")
        enrg(sa, "        f.style.display = (f.style.display == 'none') ? 'block' : 'none'; }")
        enrg(sa, "        </script>")
        enrg(sa, "    </HEAD>")
        enrg(sa, "    <body>")
        enrg(sa, "        <form id=""Edit_" + tb + """ method=""post"" runat=""server"">")
        enrg(sa, "            <A name=""Top""></A>")
        enrg(sa, "            <asp:Panel id=""entete"" runat=""server"" BorderStyle=""None""></asp:Panel>")

        'Primary Keys
        dt = cnx.GetOleDbSchemaTable(OleDbSchemaGuid.Primary_Keys, _
            New Object() {Nothing, _
            Nothing, _
            tm.Tablename})

        ' Ordinal 3 of the Primary_Keys rowset is the column name, so prim lists this table's key
        ' columns in rowset order.
        For Each dr In dt.Rows
            nbcle = nbcle + 1
            prim(nbcle) = dr(3).ToString
        Next

        'Input controls and input labels for the page
        dt = Get_DataTable("SELECT * from " + tb, cnx)
        enrg(sa, "                <TABLE>")
        debut = ""
        fin = ""
        For Each dc In dt.Columns
            fus = 0
            ' fus becomes the index of the first foreign-key entry whose referenced column name
            ' equals this column's name. It is 0 when none matches.
            For table_2 = 1 To frndt
                If spk(table_2) = dc.Caption Then
                    fus = table_2
                    Exit For
                End If
            Next
            ctl_pk = 0
            ' A primary-key column takes precedence. Clearing fus means a column that is both key
            ' and foreign key gets only the Ddl<column> list, not the Ddl_f_ list.
            For table_2 = 1 To nbcle
                If prim(table_2) = dc.Caption Then
                    ctl_pk = table_2
                    fus = 0
                    Exit For
                End If
            Next
            'Gets the DATA TYPE and the MAX LENGTH of the current COLUMN or FIELD
            dt1 = cnx.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, _
                New Object() {Nothing, _
                Nothing, _
                tm.Tablename, _
                dc.Caption})

            Dim length As Integer = 0
            ' The same Columns lookup as in GenerateDAL. Ordinal 13 is the maximum length and
            ' stays 0 when the provider reports DBNull.
            If Not IsDBNull(dt1.Rows(0).Item(13)) Then length = dt1.Rows(0).Item(13)

            'Sets the width of the controls for text
            'Sets the width of the controls according to the length of the data of the column (in pixels)
            'But if the field is too long it is truncated, max box length is 500 pixels
            Dim taille_txt As String = ""
            If dc.DataType.Name = "String" Then
                w = length * 2.5 + 15
                If w > 500 Then w = 500
                ' The width that reaches the markup is 20 times the length to the power 0.6,
                ' capped at 500. For example, length 50 gives about 209px, length 100 about 317px,
                ' and length 255 hits the 500 cap.
                w = 20 * (length ^ 0.6)
                If w > 500 Then w = 500
                taille_txt = " Width=""" + Format(w, "0") + "px"""
            End If

            'Gets the name of input labels for the input controls, then
            'generates the code for the text box for the current column 
            nblab = nblab + 1
            ' nblab numbers every label on the page, including the datagrid headers further down,
            ' so each Label id is unique within the page.
            debut = "<asp:Label runat=""server"" CssClass=""css_label"" id=""Label" & nblab & """ text="""
            fin = """></asp:Label>"
            ' Every column gets a label and a text box named Txt plus the column name. The
            ' code-behind reads and writes the field values only through these text boxes.
            enrg(sa, "                    <TR><TD Class=""css_label"">" + debut + dc.Caption + fin + "</TD><TD><asp:TextBox id=""Txt" + dc.Caption + """ runat=""server"" CssClass=""css_text_box""" + taille_txt + "></asp:TextBox></TD>")

            'Generates a control drop down list, populated with the values of the foreign table, which is linked 
            'by a foreign key to one, or more primary keys of the current table
            If fus + ctl_pk = 0 Then
                ' A column that is neither a key nor a matched foreign key gets an empty third
                ' cell, keeping all rows at three cells.
                enrg(sa, "                    <TD></TD></TR>")
            Else
                If fus <> 0 Then
                    ' The flag marks which foreign entries received a Ddl_f_ list. The code-behind
                    ' emits binding and event handlers only for flagged entries, so the two
                    ' outputs stay in step.
                    ctlfrn(fus) = 1
                    enrg(sa, "                    <TD><asp:dropdownlist id=""Ddl_f_" + spk(fus) + """ runat=""server"" AutoPostBack=""True"" CssClass=""css_dropdown_list""></asp:dropdownlist></TD></TR>")
                End If
                If ctl_pk <> 0 Then
                    enrg(sa, "                    <TD><asp:dropdownlist id=""Ddl" + prim(ctl_pk) + """ runat=""server"" AutoPostBack=""True"" CssClass=""css_dropdown_list""></asp:dropdownlist></TD></TR>")
                End If
            End If
        Next

        'Buttons of the form
        enrg(sa, "                    </TABLE>")
        ' The ids Ok, Cancel and Delete are fixed. The code-behind handles them as Ok.Click,
        ' Cancel.Click and Delete.Click.
        enrg(sa, "        <asp:TABLE id=""" + tb + """ cellSpacing=""1"" cellPadding=""1"" width=""300"" runat=""server"">")
        enrg(sa, "            <asp:TableRow>")
        enrg(sa, "                <asp:TableCell><asp:ImageButton id=""Ok"" runat=""server"" ImageUrl=""../Resources/pic/b_valid_24.gif"" BorderStyle=""Outset"" BackColor=""LightGray"" BorderColor=""Transparent"" BorderWidth=""2px"" ImageAlign=""Middle""/></asp:TableCell>")
        enrg(sa, "                <asp:TableCell><asp:ImageButton id=""Cancel"" runat=""server"" ImageUrl=""../Resources/pic/b_cancel_24.gif"" BorderStyle=""Outset"" BackColor=""LightGray"" BorderColor=""Transparent"" BorderWidth=""2px"" ImageAlign=""Middle""/></asp:TableCell>")
        enrg(sa, "                <asp:TableCell><asp:ImageButton id=""Delete"" runat=""server"" ImageUrl=""../Resources/pic/b_delete_24.gif"" BorderStyle=""Outset"" BackColor=""LightGray"" BorderColor=""Transparent"" BorderWidth=""2px"" ImageAlign=""Middle""/></asp:TableCell>")
        enrg(sa, "            </asp:TableRow>")
        enrg(sa, "        </asp:TABLE>")

        'Datagrid of the current table
        enrg(sa, "            <P></P>")
        nblab = nblab + 1
        debut = "<asp:Label runat=""server"" CssClass=""css_label"" id=""Label" & nblab & """ text="""
        fin = """></asp:Label>"
        ' The visible div shows only a clickable caption, and the hidden div holds the caption and
        ' the grid. Clicking either swaps them through toggle.
        enrg(sa, "            <div id=""Dtg" + tb + "1"" Class=""css_text_box"" style=""DISPLAY: block"">")
        enrg(sa, "            <a href=""#"" onclick=""toggle('Dtg" + tb + "1','Dtg" + tb + "2');""><IMG src=""../Resources/pic/arrowdown.gif"" border=""0"">" + debut + tb + fin + "</a></div>")
        nblab = nblab + 1
        debut = "<asp:Label runat=""server"" CssClass=""css_label"" id=""Label" & nblab & """ text="""
        enrg(sa, "            <div id=""Dtg" + tb + "2"" Class=""css_text_box"" style=""DISPLAY: none"">")
        ' fin still holds the closing tag set a few lines above, so only the label id changes for
        ' this second header.
        enrg(sa, "            <a href=""#"" onclick=""toggle('Dtg" + tb + "1','Dtg" + tb + "2');""><IMG src=""../Resources/pic/arrowup.gif"" border=""0"">" + debut + tb + fin + "</a>")
        enrg(sa, "            <asp:datagrid id=""Dtg" + tb + """ runat=""server"" EnableViewState=""True"" AutoGenerateColumns=""False"" " + _
            "BorderColor=""SteelBlue"" CellPadding=""2"" GridLines=""Both"" PageSize=""15"" AllowPaging=""False"">")
        enrg(sa, "                    <ItemStyle CssClass=""css_datagrid_item"" Wrap=""False""></ItemStyle>")
        enrg(sa, "                    <AlternatingItemStyle CssClass=""css_datagrid_alt_item"" Wrap=""False""></AlternatingItemStyle>")
        enrg(sa, "                    <HeaderStyle CssClass=""css_datagrid_header""></HeaderStyle>")
        enrg(sa, "                    <Columns>")
        enrg(sa, "                        <asp:ButtonColumn Text=""Select"" CommandName=""Select""></asp:ButtonColumn>")
        For Each dc In dt.Columns
            enrg(sa, "                        <asp:BoundColumn DataField=""" + dc.Caption + """ HeaderText=""" + dc.Caption + """><ItemStyle Wrap=""False""></ItemStyle></asp:BoundColumn>")
        Next
        enrg(sa, "                    </Columns>")
        enrg(sa, "                    <PagerStyle HorizontalAlign=""Center"" Position=""TopAndBottom"" Mode= ""NumericPages""></PagerStyle>")
        enrg(sa, "            </asp:datagrid>")
        enrg(sa, "            </div>")

        'Datagrid for the foreign tables
        save_aff = ""
        For table_2 = 1 To maxfrn
            'on vérifie que l'on n'a pas déjà traité cette table'
            If save_table(table_2) <> save_aff Then
                ' A table equal to the entry just before it is skipped. Repeated rows for one
                ' table produce a single grid only when they are adjacent.
                save_aff = save_table(table_2)
                'on récupère le nom de l'identifiant devant le datagrid
                nblab = nblab + 1
                debut = "<asp:Label runat=""server"" CssClass=""css_label"" id=""Label" & nblab & """ text="""
                fin = """></asp:Label>"
                'on affiche la géométrie d'un datagrid pour la table de jointure
                enrg(sa, "            <div id=""Dtg" + save_table(table_2) + "1"" Class=""css_text_box"" style=""DISPLAY: block"">")
                enrg(sa, "            <a href=""#"" onclick=""toggle('Dtg" + save_table(table_2) + "1','Dtg" + save_table(table_2) + "2');""><IMG src=""../Resources/pic/arrowdown.gif"" border=""0"">" + debut + save_table(table_2) + fin + "</a></div>")
                'on récupère le nom du label qui va être affiché devant le datagrid
                nblab = nblab + 1
                debut = "<asp:Label runat=""server"" CssClass=""css_label"" id=""Label" & nblab & """ text="""
                enrg(sa, "            <div id=""Dtg" + save_table(table_2) + "2"" Class=""css_text_box"" style=""DISPLAY: none"">")
                enrg(sa, "            <a href=""#"" onclick=""toggle('Dtg" + save_table(table_2) + "1','Dtg" + save_table(table_2) + "2');""><IMG src=""../Resources/pic/arrowup.gif"" border=""0"">" + debut + save_table(table_2) + fin + "</a>")
                enrg(sa, "            <asp:datagrid id=""Dtg" + save_table(table_2) + """ runat=""server"" EnableViewState=""True"" AutoGenerateColumns=""False"" " + _
                    "BorderColor=""DarkSlateGray"" BackColor=""White"" BorderStyle=""None"" BorderWidth=""1px"" CellPadding=""2"" GridLines=""Both"" PageSize=""15"" AllowPaging=""False"">")
                enrg(sa, "                    <ItemStyle CssClass=""css_datagrid_item""></ItemStyle>")
                enrg(sa, "                    <AlternatingItemStyle CssClass=""css_datagrid_alt_item""></AlternatingItemStyle>")
                enrg(sa, "                    <HeaderStyle CssClass=""css_datagrid_header""></HeaderStyle>")
                enrg(sa, "                    <Columns>")
                ' The grid's bound columns come from a SELECT on the referencing table, so they
                ' list every column of that table by name.
                dt1 = Get_DataTable("SELECT * from " + save_table(table_2), cnx)
                For Each dc In dt1.Columns
                    enrg(sa, "                        <asp:BoundColumn DataField=""" + dc.Caption + """ HeaderText=""" + dc.Caption + """><ItemStyle Wrap=""False""></ItemStyle></asp:BoundColumn>")
                Next
                enrg(sa, "                    </Columns>")
                enrg(sa, "                    <PagerStyle HorizontalAlign=""Center"" Position=""TopAndBottom"" Mode= ""NumericPages""></PagerStyle>")
                enrg(sa, "                </asp:datagrid>")
                enrg(sa, "            </div>")
            End If
        Next

        'End of the HTML Form
        enrg(sa, "        </form>")
        enrg(sa, "    </body>")
        enrg(sa, "</HTML>")

        'Le code de la page asp/web, qui va lier les objets classes aux controls HTML
        enr2(sw, "Imports dal")
        ' The code-behind imports the generated data-access names and the table class, then
        ' declares the partial page class named in the markup directive.
        enr2(sw, "Imports Common.admin")
        enr2(sw, "Imports " + tb)
        enr2(sw, "Partial Class User_Interface_" + tm.Classname)
        enr2(sw, "    Inherits System.Web.UI.Page")
        enr2(sw, "")
        enr2(sw, "Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load")
        enr2(sw, "    on error resume next")
        enr2(sw, "    entete.Controls.Add(objects.entete())")
        ' On the first request, initpage fills the lists and grid. Then the record matching any
        ' preselected key values is searched and copied into the text boxes and lists.
        enr2(sw, "    If Not Page.IsPostBack Then")
        enr2(sw, "        initpage()")
        enr2(sw, "        Dim z_" + tb + " As New " + tb + "()")
        ' A key list with an empty selected value adds no condition, so only chosen keys narrow
        ' the Search.
        For table_1 = 1 To nbcle
            enr2(sw, "        If Ddl" + prim(table_1) + ".SelectedItem.Value <> """" Then z_" + tb + ".Where." + prim(table_1) + " = Ddl" + prim(table_1) + ".SelectedItem.Value")
        Next
        enr2(sw, "        z_" + tb + ".Search")
        For Each dc In dt.Columns
            enr2(sw, "        Txt" + dc.Caption + ".text = z_" + tb + "." + dc.Caption)
        Next
        For table_1 = 1 To nbcle
            enr2(sw, "        Ddl" + prim(table_1) + ".SelectedValue = Txt" + prim(table_1) + ".text")
        Next
        For table_1 = 1 To frndt
            ' After the text boxes are filled, each foreign list selects the entry equal to its
            ' text box value.
            If ctlfrn(table_1) = 1 Then enr2(sw, "        Ddl_f_" + spk(table_1) + ".SelectedValue = Txt" + spk(table_1) + ".Text")
        Next
        enr2(sw, "    end if")
        enr2(sw, "End Sub")
        enr2(sw, "")

        enr2(sw, "Protected Sub Page_PreRenderComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreRenderComplete")
        enr2(sw, "    Translation.translate(Me, Session(""langue""))")
        enr2(sw, "End Sub")
        enr2(sw, "")
        enr2(sw, "Private Sub initpage()")
        enr2(sw, "    on error resume next")
        ' initpage binds all drop-downs and the main grid, then clears the text boxes and
        ' selections. The Ok, Delete and Cancel handlers call it to return the page to an empty
        ' form.
        enr2(sw, "    Dim z_" + tb + " As New " + tb + "()")
        ' A referenced table's object is declared only on its first occurrence in spc, which
        ' avoids a duplicate Dim when several keys point to the same table.
        For table_1 = 1 To frndt
            indice = 1
            For table_2 = 1 To table_1 - 1
                If spc(table_1) = spc(table_2) Then
                    indice = 0
                End If
            Next
            If indice = 1 Then enr2(sw, "    Dim z_" + spc(table_1) + " As New " + spc(table_1) + "()")
        Next
        For table_2 = 1 To nbcle
            fld = prim(table_2)
            indice = 0
            For table_1 = 1 To frndt
                If spk(table_1) = prim(table_2) Then
                    ' A key column draws its list from the referenced table only when that table's
                    ' entry differs from both neighbours in spc. Otherwise it falls back to this
                    ' table's own List.
                    If spc(table_1) <> spc(table_1 + 1) And spc(table_1) <> spc(table_1 - 1) Then
                        indice = 1
                        Exit For
                    End If
                End If
            Next
            If indice = 1 Then
                ' The loop left table_1 on the matched entry by exiting early, so these lines use
                ' that entry's table and column.
                enr2(sw, "    z_" + spc(table_1) + ".Order_By." + spk(table_1) + " = 1")
                enr2(sw, "    Ddl" + fld + ".DataSource = z_" + spc(table_1) + ".List")
                enr2(sw, "    Ddl" + fld + ".DataTextField = """ + spk(table_1) + """")
                enr2(sw, "    Ddl" + fld + ".DataValueField = """ + spk(table_1) + """")
            Else
                enr2(sw, "    z_" + tb + ".Order_By." + fld + " = 1")
                enr2(sw, "    Ddl" + fld + ".DataSource = z_" + tb + ".List")
                enr2(sw, "    Ddl" + fld + ".DataTextField = """ + fld + """")
                enr2(sw, "    Ddl" + fld + ".DataValueField = """ + fld + """")
            End If
            enr2(sw, "    Ddl" + fld + ".DataBind()")
            ' An empty item is added after binding. Its empty value is what the key filters test
            ' against to mean no selection.
            enr2(sw, "    Ddl" + fld + ".items.add("""")")
            enr2(sw, "")
        Next
        ' Foreign lists on columns that are not primary keys are bound here, each sorted by the
        ' referenced column and showing that column as both text and value.
        For table_1 = 1 To frndt
            If ctlfrn(table_1) = 1 Then
                fld = spk(table_1)
                ctl_pk = 0
                For table_2 = 1 To nbcle
                    If prim(table_2) = fld Then
                        ctl_pk = table_2
                        Exit For
                    End If
                Next
                If ctl_pk = 0 Then
                    enr2(sw, "    z_" + spc(table_1) + ".Order_By." + spk(table_1) + " = 1")
                    enr2(sw, "    Ddl_f_" + fld + ".DataSource = z_" + spc(table_1) + ".List")
                    enr2(sw, "    Ddl_f_" + fld + ".DataTextField = """ + spk(table_1) + """")
                    enr2(sw, "    Ddl_f_" + fld + ".DataValueField = """ + spk(table_1) + """")
                    enr2(sw, "    Ddl_f_" + fld + ".DataBind()")
                    enr2(sw, "    Ddl_f_" + fld + ".items.add("""")")
                    enr2(sw, "")
                End If
            End If
        Next
        ' The main grid shows this table's List without any Where, and its BoundColumns match the
        ' columns listed in the markup.
        enr2(sw, "    Dtg" + tm.Tablename + ".DataSource = z_" + tm.Tablename + ".List")
        enr2(sw, "    Dtg" + tm.Tablename + ".DataBind()")
        For Each dc In dt.Columns
            enr2(sw, "        Txt" + dc.Caption + ".Text = """"")
        Next
        For table_2 = 1 To nbcle
            fld = prim(table_2)
            enr2(sw, "        Ddl" + fld + ".SelectedIndex =-1")
        Next
        enr2(sw, "        Dtg" + tm.Tablename + ".SelectedIndex =-1")
        enr2(sw, "End Sub")
        enr2(sw, "")

        ' For foreign lists outside the key, a selection change copies the chosen value into the
        ' matching text box. The text box is what Ok_Click saves.
        For table_1 = 1 To frndt
            If ctlfrn(table_1) = 1 Then
                fld = spk(table_1)
                ctl_pk = 0
                For table_2 = 1 To nbcle
                    If prim(table_2) = fld Then
                        ctl_pk = table_2
                        Exit For
                    End If
                Next
                If ctl_pk = 0 Then
                    enr2(sw, "Private Sub Ddl_f_" + fld + "_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ddl_f_" + fld + ".SelectedIndexChanged")
                    enr2(sw, "    on error resume next")
                    enr2(sw, "    Txt" + fld + ".Text = Ddl_f_" + fld + ".SelectedItem.Value")
                    enr2(sw, "End Sub")
                    enr2(sw, "")
                End If
            End If
        Next
        For table_1 = 1 To frndt
            If ctlfrn(table_1) = 1 Then
                fld = spk(table_1)
                ' Before rendering, each foreign list is set from its text box. Text typed or
                ' loaded elsewhere therefore shows as the list's selection.
                enr2(sw, "Private Sub Txt" + fld + "_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt" + fld + ".PreRender")
                enr2(sw, "    on error resume next")
                enr2(sw, "    Ddl_f_" + fld + ".SelectedValue = Txt" + fld + ".Text")
                enr2(sw, "End Sub")
            End If
        Next

        ' Key lists cascade. A change filters by this key and every earlier one, rebinds each
        ' later key list from the filtered List, and loads the first matching record.
        For table_2 = 1 To nbcle
            fld = prim(table_2)
            enr2(sw, "Private Sub Ddl" + fld + "_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ddl" + fld + ".SelectedIndexChanged")
            enr2(sw, "    on error resume next")
            enr2(sw, "    Dim z_" + tm.Tablename + " As New " + tm.Tablename + "()")
            For table_1 = 1 To table_2
                enr2(sw, "    If Ddl" + prim(table_1) + ".SelectedItem.Value <> """" Then z_" + tm.Tablename + ".Where." + prim(table_1) + " = Ddl" + prim(table_1) + ".SelectedItem.Value")
            Next
            For table_1 = table_2 + 1 To nbcle
                enr2(sw, "    Ddl" + prim(table_1) + ".DataSource = z_" + tm.Tablename + ".List")
                enr2(sw, "    Ddl" + prim(table_1) + ".DataBind()")
                enr2(sw, "    Ddl" + prim(table_1) + ".items.add("""")")
            Next
            enr2(sw, "    z_" + tm.Tablename + ".Search")
            For Each dc In dt.Columns
                enr2(sw, "    Txt" + dc.Caption + ".text = z_" + tm.Tablename + "." + dc.Caption)
            Next
            ' Each referencing table's grid binds to the generated property of the same name. That
            ' property returns the rows whose foreign key matches the loaded record.
            For table_1 = 1 To maxfrn
                enr2(sw, "    Dtg" + save_table(table_1) + ".DataSource = z_" + tm.Tablename + "." + save_table(table_1))
                enr2(sw, "    Dtg" + save_table(table_1) + ".DataBind()")
            Next
            enr2(sw, "End Sub")
            enr2(sw, "")
        Next
        ' Ok copies every text box into the new object and copies the key text boxes into Where.
        ' Save then updates the row those keys find, or inserts one when none exists.
        enr2(sw, "    Private Sub Ok_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles Ok.Click")
        enr2(sw, "    On error resume next")
        enr2(sw, "    Dim z_" + tm.Tablename + " As New " + tm.Tablename + "()")
        For Each dc In dt.Columns
            debut = ""
            fin = ""
            ' Columns whose type is Decimal are wrapped in Val so the text converts numerically.
            ' Other types are assigned the raw Text.
            If dc.DataType.Name = "Decimal" Then
                debut = "val("
                fin = ")"
            End If
            enr2(sw, "        z_" + tm.Tablename + "." + dc.Caption + " = " + debut + "Txt" + dc.Caption + ".Text" + fin)
        Next
        ' The key columns are matched against the table's columns by trimmed name to decide
        ' whether the Where value needs Val.
        For table_2 = 1 To nbcle
            fld = prim(table_2)
            debut = ""
            fin = ""
            For Each dc In dt.Columns
                If Trim(fld) = Trim(dc.Caption) Then
                    debut = ""
                    fin = ""
                    If dc.DataType.Name = "Decimal" Then
                        debut = "val("
                        fin = ")"
                    End If
                    Exit For
                End If
            Next
            enr2(sw, "        z_" + tm.Tablename + ".Where." + fld + " = " + debut + "Txt" + fld + ".Text" + fin)
        Next
        enr2(sw, "    z_" + tm.Tablename + ".save")
        enr2(sw, "    initpage()")
        enr2(sw, "    End Sub")
        enr2(sw, "")
        ' Delete sets only the key Where members from the text boxes. With empty key boxes, the
        ' filter is whatever those values produce.
        enr2(sw, "    Private Sub Delete_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles Delete.Click")
        enr2(sw, "    on error resume next")
        enr2(sw, "    Dim z_" + tm.Tablename + " As New " + tm.Tablename + "()")
        For table_2 = 1 To nbcle
            fld = prim(table_2)
            debut = ""
            fin = ""
            For Each dc In dt.Columns
                If Trim(fld) = Trim(dc.Caption) Then
                    debut = ""
                    fin = ""
                    If dc.DataType.Name = "Decimal" Then
                        debut = "val("
                        fin = ")"
                    End If
                    Exit For
                End If
            Next
            enr2(sw, "        z_" + tm.Tablename + ".Where." + fld + " = " + debut + "Txt" + fld + ".Text" + fin)
        Next
        enr2(sw, "    z_" + tm.Tablename + ".Delete")
        enr2(sw, "    initpage()")
        enr2(sw, "    End Sub")
        enr2(sw, "")
        enr2(sw, "    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles Cancel.Click")
        enr2(sw, "    on error resume next")
        enr2(sw, "    initpage()")
        enr2(sw, "    End Sub")
        enr2(sw, "")
        enr2(sw, "    Private Sub Dtg" + tm.Tablename + "_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Dtg" + tm.Tablename + ".SelectedIndexChanged")
        enr2(sw, "    on error resume next")
        enr2(sw, "    Dim z_" + tm.Tablename + " as new " + tm.Tablename)
        For table_1 = 1 To nbcle
            fld = prim(table_1)
            ' The key columns are used as sort positions 1, 2 and so on, so the List is ordered by
            ' the keys in primary-key order.
            enr2(sw, "    z_" + tm.Tablename + ".Order_By." + fld + " = " + table_1.ToString)
        Next
        ' The ArrayList's default Item picks the object at the grid's selected index. This record
        ' then fills the text boxes and key lists.
        enr2(sw, "    z_" + tm.Tablename + "= z_" + tm.Tablename + ".List(Dtg" + tm.Tablename + ".SelectedIndex)")
        For Each dc In dt.Columns
            enr2(sw, "        Txt" + dc.Caption + ".Text = z_" + tm.Tablename + "." + dc.Caption)
        Next
        For table_2 = 1 To nbcle
            fld = prim(table_2)
            enr2(sw, "        Ddl" + fld + ".SelectedValue = Txt" + fld + ".Text")
        Next
        enr2(sw, "    End Sub")
        enr2(sw, "End Class")

        ' Both builders are always filled, and t only selects which text is returned.
        If t = 0 Then Return sa.ToString Else Return sw.ToString
    End Function

    ''' <summary>
    ''' Runs the query and returns a DataTable whose columns mirror the reader's names and field
    ''' types. The loop exits after one pass, so at most the first row is copied. The callers here
    ''' read only Columns.
    ''' </summary>
    Public Shared Function Get_DataTable(ByVal z_sql As String, ByVal cnx As OleDbConnection) As DataTable
        ' With On Error Resume Next, a failing statement is skipped rather than raised to the
        ' caller, so a bad query returns whatever table state was reached.
        On Error Resume Next
        Dim cmd As IDbCommand = cnx.CreateCommand()
        cmd.CommandText = z_sql
        Dim dt As DataTable
        Dim i As Integer
        Dim rdr As IDataReader = cmd.ExecuteReader()
        dt = New DataTable
        Dim dr As System.Data.DataRow
        For i = 0 To rdr.FieldCount - 1
            dt.Columns.Add(rdr.GetName(i), rdr.GetFieldType(i))
        Next
        While (rdr.Read())
            dr = dt.NewRow
            For i = 0 To rdr.FieldCount - 1
                dr(i) = rdr.GetValue(i)
            Next
            dt.Rows.Add(dr)
            Exit While
        End While
        dt.AcceptChanges()
        If Not rdr Is Nothing Then rdr.Close()
        Return dt
    End Function
    ''' <summary>
    ''' Copies a whole template folder through My.Computer.FileSystem, showing only error dialogs.
    ''' If the user cancels, an exception is thrown. A missing source folder produces a message box
    ''' instead.
    ''' </summary>
    Public Shared Sub GenerateTemplate(ByVal RepertoireSource As String, ByVal RepertoireDestination As String)
        If My.Computer.FileSystem.DirectoryExists(RepertoireSource) Then
            ' CopyDirectory in the FileSystem object is a different method from the recursive
            ' CopyDirectory below, and the two follow different overwrite rules.
            My.Computer.FileSystem.CopyDirectory(RepertoireSource, RepertoireDestination, FileIO.UIOption.OnlyErrorDialogs, FileIO.UICancelOption.ThrowException)
        Else
            MsgBox("Le répertoire source n'existe pas")
        End If
    End Sub
    ''' <summary>
    ''' Recursively copies a folder tree. It does nothing when source and destination are the same
    ''' string or when the source does not exist.
    ''' </summary>
    Public Shared Sub CopyDirectory(ByVal sourceDirName As String, ByVal destDirName As String, Optional ByVal overwrite As Boolean = False)
        If (Not String.Equals(sourceDirName, destDirName) And Directory.Exists(sourceDirName)) Then
            If (Not Directory.Exists(destDirName)) Then
                ' The destination is created on demand, so each recursive call for a subfolder
                ' makes its own target folder first.
                Directory.CreateDirectory(destDirName)
            End If

            Dim dir As DirectoryInfo = New DirectoryInfo(sourceDirName)
            ' Subfolders are copied before the files of the current folder. Each recursive call
            ' receives the same overwrite flag.
            For Each subdir As DirectoryInfo In dir.GetDirectories()
                CopyDirectory(subdir.FullName, Path.Combine(destDirName, subdir.Name), overwrite)
            Next

            Dim dir1 As DirectoryInfo = New DirectoryInfo(sourceDirName)
            For Each fi As FileInfo In dir1.GetFiles()
                ' An existing destination file is left as is unless overwrite is True. With
                ' overwrite False, only missing files are copied.
                If ((Not File.Exists(Path.Combine(destDirName, fi.Name))) _
                            OrElse overwrite) Then
                    File.Copy(fi.FullName, Path.Combine(destDirName, fi.Name), overwrite)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Maps an ADO type code to a VB type name for generated declarations. Any code not listed
    ''' returns an empty string.
    ''' </summary>
    Public Shared Function data_type(ByVal num As Integer) As String
        data_type = ""
        If num = 0 Then data_type = "String" ' adEmpty
        If num = 2 Then data_type = "Integer" ' adSmallInt
        If num = 3 Then data_type = "Integer" ' adInteger
        If num = 4 Then data_type = "Single" ' adSingle
        If num = 5 Then data_type = "Double" ' adDouble

        ' Some results carry surrounding spaces. Callers that compare the name first apply Trim,
        ' so " String " from code 12 still counts as String.
        If num = 6 Then data_type = " Double " '           adCurrency
        If num = 7 Then data_type = "Date" ' adDate
        If num = 8 Then data_type = "String" ' adBSTR
        If num = 9 Then data_type = "String" ' adIDispatch
        If num = 10 Then data_type = "String" ' adError
        If num = 11 Then data_type = "Boolean" ' adBoolean
        If num = 12 Then data_type = " String " ' adVariant
        If num = 13 Then data_type = "String" ' adIUnknown
        If num = 14 Then data_type = "Double" ' adDecimal
        If num = 16 Then data_type = "Integer" ' adTinyInt
        If num = 17 Then data_type = "Integer" ' adUnsignedTinyInt
        If num = 18 Then data_type = "Integer" ' adUnsignedSmallInt
        If num = 19 Then data_type = "Integer" ' adUnsignedInt
        If num = 20 Then data_type = "Single" ' adBigInt
        If num = 21 Then data_type = "Single" ' adUnsignedBigInt
        If num = 72 Then data_type = "String" ' adGUID
        If num = 128 Then data_type = "Byte" ' adBinary
        If num = 129 Then data_type = "String" ' adChar
        If num = 130 Then data_type = "String" ' adWChar
        If num = 131 Then data_type = "Double" ' adNumeric
        If num = 132 Then data_type = "String" ' adUserDefined
        If num = 133 Then data_type = "Date" ' adDBDate
        If num = 134 Then data_type = "Date" ' adDBTime
        If num = 135 Then data_type = "Date" ' adDBTimeStamp
        If num = 139 Then data_type = "Double" ' adVarNumeric
        If num = 200 Then data_type = "String" ' adVarChar
        If num = 201 Then data_type = "String" ' adLongVarChar
        If num = 202 Then data_type = "String" ' adVarWChar
        If num = 203 Then data_type = "String" ' adLongVarWChar
        If num = 204 Then data_type = "Byte" ' adVarBinary
        If num = 205 Then data_type = "String" ' adLongVarBinary

        ' These later assignments override the earlier ones for the same codes. For example, codes
        ' 4, 5, 14, 20, 21, 131 and 139 end as Decimal, and 6 ends as " Decimal ".
        If num = 4 Then data_type = "Decimal" ' adSingle
        If num = 5 Then data_type = "Decimal" ' adDouble
        If num = 6 Then data_type = " Decimal " '           adCurrency
        If num = 14 Then data_type = "Decimal" ' adDecimal
        If num = 20 Then data_type = "Decimal" ' adBigInt
        If num = 21 Then data_type = "Decimal" ' adUnsignedBigInt
        If num = 131 Then data_type = "Decimal" ' adNumeric
        If num = 139 Then data_type = "Decimal" ' adVarNumeric

    End Function
End Class
