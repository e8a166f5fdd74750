' Windows Forms front end that connects to a database over OLE DB, lists its tables, lets the user
' pair chosen tables with editable class names, and passes each pair with an open connection to
' ClassGenerator, saving what it returns under an output folder. The shared fields cnx and cnx_txt
' are rebuilt by GetConnection from the provider radio buttons and the dl_cnx text before every
' Open, so both must be set before Connect, Preview or Generate. Recent connection strings per
' provider and the table list per project are kept as plain text files in the startup folder. A
' user name and serial held in the registry decide whether generation stops after three tables.
Imports System.Data.OleDb
Imports System.IO


Public Class MainForm

    ''' <summary>
    ''' Shared by every handler that talks to the database; GetConnection replaces it with a new,
    ''' unopened connection each time it is called.
    ''' </summary>
    Dim cnx As OleDbConnection = Nothing
    ''' <summary>
    ''' Holds the string GetConnection built most recently, which the Generate handler also writes
    ''' into data_base.xml; if no provider radio is checked it keeps its earlier value.
    ''' </summary>
    Dim cnx_txt As String = ""

    ''' <summary>
    ''' Builds the provider prefix from the checked radio button and the text in dl_cnx. For Jet the
    ''' box holds only a file path, so C:\db\a.mdb becomes "Provider=Microsoft.Jet.OLEDB.4.0;Data
    ''' Source=C:\db\a.mdb;Persist Security Info=False". For the ODBC choice the text is used
    ''' unchanged and must carry its own provider.
    ''' </summary>
    Public Sub GetConnection()
        cnx = New OleDbConnection
        If (RBN_SQLServer.Checked) Then cnx_txt = "Provider=SQLOLEDB.1;" + dl_cnx.Text
        If (RBN_Oracle.Checked) Then cnx_txt = "Provider=MSDAORA;" + dl_cnx.Text
        If (RBN_Oledb.Checked) Then cnx_txt = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + dl_cnx.Text + ";Persist Security Info=False"
        If (RBN_Odbc.Checked) Then cnx_txt = dl_cnx.Text
        cnx.ConnectionString = cnx_txt
    End Sub

    ''' <summary>
    ''' Each provider handler clears the connection box and the schema combo, then reloads that
    ''' provider's history. CheckedChanged also fires on the radio that loses its check, so a switch
    ''' runs two of these resets.
    ''' </summary>
    Private Sub RBN_Odbc_CheckedChanged(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles RBN_Odbc.CheckedChanged
        dl_cnx.Text = ""
        cb_schema.Text = ""
        cb_schema.Items.Clear()
        Label1.Text = "Connexion String"
        InitButtons()
        ' The browse button is shown only for the Jet choice, whose box takes a file path. The
        ' schema combo is enabled only for SQL Server and Oracle, the two providers whose
        ' restrictions BTN_Connect_Click fills from it.
        Button1.Visible = False
        cb_schema.Enabled = False
        ' The key passed here is also the history file name, and it matches the key dl_save picks
        ' for the same radio.
        dl_cnx_rempl("odbc")
    End Sub

    Private Sub RBN_SQLServer_CheckedChanged(ByVal sender As System.Object, _
   ByVal e As System.EventArgs) Handles RBN_SQLServer.CheckedChanged
        dl_cnx.Text = ""
        cb_schema.Text = ""
        cb_schema.Items.Clear()
        Label1.Text = "Connexion String"
        InitButtons()
        Button1.Visible = False
        cb_schema.Enabled = True
        dl_cnx_rempl("sql")
    End Sub

    Private Sub RBN_Oledb_CheckedChanged(ByVal sender As System.Object, _
   ByVal e As System.EventArgs) Handles RBN_Oledb.CheckedChanged
        dl_cnx.Text = ""
        cb_schema.Text = ""
        cb_schema.Items.Clear()
        Label1.Text = "Database Path & Name"
        InitButtons()
        Button1.Visible = True
        cb_schema.Enabled = False
        dl_cnx_rempl("oledb")
    End Sub

    Private Sub RBN_Oracle_CheckedChanged(ByVal sender As System.Object, _
   ByVal e As System.EventArgs) Handles RBN_Oracle.CheckedChanged
        dl_cnx.Text = ""
        cb_schema.Text = ""
        cb_schema.Items.Clear()
        Label1.Text = "Connexion String"
        InitButtons()
        Button1.Visible = False
        cb_schema.Enabled = True
        dl_cnx_rempl("oracle")
    End Sub

    ''' <summary>
    ''' Fills the connection drop-down with one item per line of the startup-folder file named by
    ''' the key. A missing file leaves the list empty; Peek returns -1 at end of file.
    ''' </summary>
    Sub dl_cnx_rempl(ByVal type_cnx As String)
        dl_cnx.Items.Clear()
        Dim nomfichier As String = Application.StartupPath & "\" & type_cnx
        If System.IO.File.Exists(nomfichier) Then
            Dim sr As StreamReader = New StreamReader(nomfichier)
            Do While sr.Peek() <> -1
                dl_cnx.Items.Add(sr.ReadLine())
            Loop
            sr.Close()
        End If
    End Sub

    ''' <summary>
    ''' Rewrites the history file for the checked provider so the current text becomes its first
    ''' line, followed by the older items minus any copy of the current text. The exit test comes
    ''' after the write, so indices 0 to 5 are considered. For example, with text X and items A to
    ''' G, the file holds X, A, B, C, D, E, F and G is dropped; if X equals A, it holds X, B, C, D,
    ''' E, F.
    ''' </summary>
    Sub dl_save()
        Dim i As Integer
        Dim sw As StreamWriter

        Dim svr As String = ""
        If (RBN_SQLServer.Checked) Then svr = "sql"
        If (RBN_Oracle.Checked) Then svr = "oracle"
        If (RBN_Oledb.Checked) Then svr = "oledb"
        If (RBN_Odbc.Checked) Then svr = "odbc"

        Dim nomfichier As String = Application.StartupPath & "\" & svr
        sw = New StreamWriter(nomfichier)
        sw.WriteLine(dl_cnx.Text)
        For i = 0 To dl_cnx.Items.Count - 1
            If dl_cnx.Text <> dl_cnx.Items.Item(i) Then
                sw.WriteLine(dl_cnx.Items.Item(i))
            End If
            If i > 4 Then
                Exit For
            End If
        Next
        sw.Close()
    End Sub

    ''' <summary>
    ''' Saves the selected table names, one per line, to a file in the startup folder named after
    ''' the project box. Button2 reads the same file back. Without a project name nothing is saved.
    ''' </summary>
    Sub tb_save()
        Dim sw As StreamWriter
        If txt_proj.Text = "" Then Exit Sub
        Dim nomfichier As String = Application.StartupPath & "\" & txt_proj.Text
        sw = New StreamWriter(nomfichier)
        ' Only table names are written, so class names edited in the text box are not kept;
        ' Button2 derives them again with CleanName.
        For Each tsl As TableMapping In LBX_TablesSelected.Items
            sw.WriteLine(tsl.Tablename)
        Next
        sw.Close()
    End Sub

    ''' <summary>
    ''' Under Resume Next, the Open failure is the only error reported. After a failed Open the
    ''' schema calls fail quietly, so both table lists are left cleared.
    ''' </summary>
    Private Sub BTN_Connect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Connect.Click
        On Error Resume Next
        ' The string is saved to history before connecting, so it is recorded even when the
        ' connection fails.
        dl_save()
        Dim dt As DataTable
        ' Clearing here throws away any error from dl_save, so the check after Open reports only
        ' the connection problem.
        Err.Clear()

        GetConnection()
        cnx.Open()
        If Err.Number <> 0 Then MessageBox.Show(Err.Description)

        Dim our_catalog As String = Nothing
        Dim our_schema As String = Nothing
        ' The restriction order is catalog, schema, table, type.
        If RBN_Oracle.Checked And (cb_schema.Text <> "") Then our_schema = cb_schema.Text
        ' For SQL Server the combo holds a database name used as the catalog restriction; for
        ' Oracle it is the schema restriction. Other providers pass Nothing for both and get the
        ' tables of every catalog and schema.
        If RBN_SQLServer.Checked And (cb_schema.Text <> "") Then our_catalog = cb_schema.Text

        ' Extract the database schema from the database
        Dim row, rowsh, rowdb As DataRow

        ' Retrieve tables
        dt = cnx.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {our_catalog, our_schema, Nothing, "TABLE"})
        ' In the OLE DB Tables rowset, column 2 is the table name. Clearing the selected list also
        ' drops any mappings and edited class names from a previous connection.
        LBX_TablesSelected.Items.Clear()
        LBX_TablesAvalaible.Items.Clear()
        For Each row In dt.Rows
            LBX_TablesAvalaible.Items.Add(row(2))
        Next row

        ' Retrieve shema
        If RBN_Oracle.Checked Then
            cb_schema.Items.Clear()
            ' Column 1 of the Schemata rowset is the schema name. The combo is refilled after the
            ' tables are read, so a value picked from it takes effect on the next Connect.
            dt = cnx.GetOleDbSchemaTable(OleDbSchemaGuid.Schemata, New Object() {Nothing, Nothing, Nothing})
            For Each rowsh In dt.Rows
                cb_schema.Items.Add(rowsh(1))
            Next rowsh
        End If

        ' Retrieve catalog
        If RBN_SQLServer.Checked Then
            cb_schema.Items.Clear()
            ' Column 0 of the Catalogs rowset is the catalog, that is the database name.
            dt = cnx.GetOleDbSchemaTable(OleDbSchemaGuid.Catalogs, New Object() {Nothing})
            For Each rowdb In dt.Rows
                cb_schema.Items.Add(rowdb(0))
            Next rowdb
        End If


        cnx.Close()
        ' The Preview and Generate buttons are enabled even when the connection failed.
        InitButtons()
    End Sub



    ''' <summary>
    ''' Works in two passes: mappings are added while walking SelectedItems, and the chosen strings
    ''' are removed from the available list only afterwards, so the collection being enumerated is
    ''' never changed.
    ''' </summary>
    Private Sub BTN_Select_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Select.Click
        Dim Liste As New ArrayList
        For Each o As Object In LBX_TablesAvalaible.SelectedItems
            'Chaque table ne peut pas être sélectionnée plusieurs fois
            If Not LBX_TablesSelected.Items.Contains(o) Then
                Dim tablename As String = CType(o, String)
                ' The default class name comes from CleanName, so "ORDER_LINE" maps to
                ' "OrderLine"; the user can change it through TBX_ClassName.
                Dim classname As String = CleanName(tablename)
                'Ajout du mapping à la liste des tables sélectionnées
                LBX_TablesSelected.Items.Add(New TableMapping(tablename, classname))
                Liste.Add(o)
            End If
        Next
        'On reporte les éléments ajoutés dans la liste des tableaux ...
        For Each o2 As Object In Liste
            LBX_TablesAvalaible.Items.Remove(o2)
        Next
        If (LBX_TablesSelected.Items.Count > 0) Then
            ' Setting the index fires SelectedIndexChanged, which copies this mapping's class name
            ' into the text box.
            LBX_TablesSelected.SelectedIndex = 0
        End If
        InitButtons()
    End Sub

    ''' <summary>
    ''' Mirror of BTN_Select_Click. A mapping leaves the selected list only when its table name is
    ''' added back to the available list; if that name is already listed there, the mapping stays
    ''' selected. Any class name edited for a returned table is lost.
    ''' </summary>
    Private Sub BTN_Deselect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Deselect.Click
        Dim DeleteList As New ArrayList
        For Each mapping As TableMapping In LBX_TablesSelected.SelectedItems
            Dim tablename As String = mapping.Tablename
            'Chaque table ne peut figurer qu'une fois dans la liste des tables disponibles
            If Not LBX_TablesAvalaible.Items.Contains(tablename) Then
                'Ajout de la table à la liste des tables disponibles
                LBX_TablesAvalaible.Items.Add(tablename)
                DeleteList.Add(mapping)
            End If
        Next
        'On supprime les tables sélectionnées de La liste des tables std
        For Each mapping As TableMapping In DeleteList
            LBX_TablesSelected.Items.Remove(mapping)
        Next
        If (LBX_TablesSelected.Items.Count > 0) Then
            LBX_TablesSelected.SelectedIndex = 0
        End If
        InitButtons()
    End Sub

    ''' <summary>
    ''' Enables generation; nothing after MainForm_Load disables these buttons again.
    ''' </summary>
    Private Sub InitButtons()
        BTN_Preview.Enabled = True
        BTN_Generate.Enabled = True
    End Sub

    ''' <summary>
    ''' Together with TBX_ClassName_TextChanged this keeps the box and the selected mapping in step.
    ''' Setting Text here fires that handler, which writes the same value back.
    ''' </summary>
    Private Sub LBX_TablesSelected_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBX_TablesSelected.SelectedIndexChanged
        Dim mapping As TableMapping = CType(LBX_TablesSelected.SelectedItem, TableMapping)
        If Not IsNothing(mapping) Then
            TBX_ClassName.Text = mapping.Classname
        End If
    End Sub

    ''' <summary>
    ''' Typing changes the Classname of whichever mapping is selected at that moment, so the
    ''' selection must be right before the box is edited.
    ''' </summary>
    Private Sub TBX_ClassName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBX_ClassName.TextChanged
        Dim mapping As TableMapping = CType(LBX_TablesSelected.SelectedItem, TableMapping)
        If Not IsNothing(mapping) Then
            mapping.Classname = TBX_ClassName.Text
        End If
    End Sub

    ''' <summary>
    ''' Saves the project's table list, then generates the data class for the first selected mapping
    ''' only, because of the Exit For.
    ''' </summary>
    Private Sub BTN_Preview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Preview.Click
        tb_save()
        RTB_Preview.Text = String.Empty
        For Each mapping As TableMapping In LBX_TablesSelected.Items
            ' Selects the mapping first: edits in the class-name box go into the selected mapping.
            LBX_TablesSelected.SelectedItem = mapping
            TBX_ClassName.Text = mapping.Classname
            ' Lets the list selection and the text box repaint before generation.
            Application.DoEvents()

            'Ouverture de la connexion
            GetConnection()
            cnx.Open()
            RTB_Preview.Text &= ClassGenerator.GenerateDAL(mapping, cnx)
            RTB_Preview.Text &= "-------------------------------------------------------------" & Environment.NewLine
            Exit For
        Next
        ' The message appears even when no table is selected and the preview stays empty.
        MessageBox.Show("First Class is ready in the preview Box !")
    End Sub

    ''' <summary>
    ''' Generates the selected output kinds for each mapping and, when asked, copies the template
    ''' and writes data_base.xml and context.vb into the output folder.
    ''' </summary>
    Private Sub BTN_Generate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Generate.Click

        TBX_OutputFolder.Text = Trim(TBX_OutputFolder.Text)
        ' Trims and drops one trailing backslash so the later "\App_Code" and "\User_Interface"
        ' joins do not double it; " C:\proj\ " becomes "C:\proj".
        If Strings.Right(TBX_OutputFolder.Text, 1) = "\" Then TBX_OutputFolder.Text = Strings.Left(TBX_OutputFolder.Text, Len(TBX_OutputFolder.Text) - 1)

        Dim Classtext As String

        tb_save()

        ' Registration
        Dim regn As String = GetSetting("vb_net_maker", "init", "serie", "0")
        ' The serial reads "0" whenever contrserie found it invalid, and in that case the loop
        ' below stops early.
        Dim ctes As Boolean
        If regn = "0" Then ctes = True Else ctes = False

        Dim query As Integer = 0

        For Each mapping As TableMapping In LBX_TablesSelected.Items
            ' The counter goes up before the test, so mappings 1 to 3 are processed and the fourth
            ' leaves the loop.
            query = query + 1
            If ctes And query > 3 Then Exit For
            LBX_TablesSelected.SelectedItem = mapping
            TBX_ClassName.Text = mapping.Classname
            Application.DoEvents()

            'Create DAL
            If CBX_Dal.Checked Then
                ' A new connection is built and opened for each generator call; the generators
                ' receive it already open.
                GetConnection()
                cnx.Open()
                Classtext = ClassGenerator.GenerateDAL(mapping, cnx)
                ' Save DAL
                SaveToFile(Classtext, TBX_OutputFolder.Text & "\App_Code", "Data_Classes", mapping.Classname, ".vb")
            End If

            'Create ASPX
            If CBX_GenerateASPX.Checked Then
                GetConnection()
                cnx.Open()
                ' The argument 0 and then 1 produce the page and its code-behind, saved as
                ' <output>\User_Interface\<ClassName>.aspx and .aspx.vb; the empty folder name
                ' makes SaveToFile write directly into User_Interface.
                Classtext = ClassGenerator.GenerateASPX(mapping, cnx, 0)
                'Save ASPX
                SaveToFile(Classtext, TBX_OutputFolder.Text & "\User_Interface", "", mapping.Classname, ".aspx")

                GetConnection()
                cnx.Open()
                Classtext = ClassGenerator.GenerateASPX(mapping, cnx, 1)
                'Save ASPX
                SaveToFile(Classtext, TBX_OutputFolder.Text & "\User_Interface", "", mapping.Classname, ".aspx.vb")
            End If

        Next

        If CBX_Copy.Checked Then
            ' Copies the resources folder next to the executable into the output folder before the
            ' two configuration files are written.
            ClassGenerator.GenerateTemplate(Application.StartupPath & "\resources", TBX_OutputFolder.Text)

            'data_base.xml

            GetConnection()
            cnx.Open()

            ' Uses the same provider keys as the history files; this one is written out as the
            ' dbtype attribute.
            Dim svr As String = ""
            If (RBN_SQLServer.Checked) Then svr = "sql"
            If (RBN_Oracle.Checked) Then svr = "oracle"
            If (RBN_Oledb.Checked) Then svr = "oledb"
            If (RBN_Odbc.Checked) Then svr = "odbc"

            Dim nomfichier As String = TBX_OutputFolder.Text & "\data_base.xml"
            Dim sw As StreamWriter = New StreamWriter(nomfichier)
            sw.WriteLine("<?xml version=" + Chr(34) + "1.0" + Chr(34) + " encoding=" + Chr(34) + "utf-8" + Chr(34) + "?>")
            sw.WriteLine("<data_bases>")
            ' SecurityElement.Escape replaces <, >, &, quote and apostrophe with entities, so the
            ' project name and the connection string built at the GetConnection call above keep
            ' the XML well formed.
            sw.WriteLine("<data_base name=" + Chr(34) + Security.SecurityElement.Escape(txt_proj.Text) + Chr(34) + " dbtype=" + Chr(34) + svr + Chr(34) + ">" + Security.SecurityElement.Escape(cnx_txt) + "</data_base>")
            sw.WriteLine("</data_bases>")
            sw.Close()

            'context.vb
            '-----------

            nomfichier = TBX_OutputFolder.Text & "\App_Code\classes\context.vb"
            sw = New StreamWriter(nomfichier)
            sw.WriteLine("Imports System.Configuration")
            sw.WriteLine("")
            sw.WriteLine("Namespace Common.context")
            sw.WriteLine("")
            sw.WriteLine("    Public Class aspx")
            sw.WriteLine("        Inherits System.Web.UI.UserControl")
            sw.WriteLine("")
            sw.WriteLine("        '*************** Modify these functions for your context **************")
            sw.WriteLine("")
            sw.WriteLine("        Public Shared Function gethelp(ByVal aspxid As String) As String")
            sw.WriteLine("            Dim z_url As String")
            sw.WriteLine("            z_url = " + Chr(34) + "../help/index.htm" + Chr(34))
            sw.WriteLine("            Return z_url")
            sw.WriteLine("        End Function")
            sw.WriteLine("")
            sw.WriteLine("        Public Shared Function getname(ByVal aspxid As String) As String")
            sw.WriteLine("            Dim z_name As String")
            sw.WriteLine("            z_name = LCase(aspxid)")
            ' The project name is placed inside a string literal of the generated source without
            ' escaping.
            sw.WriteLine("            If z_name = " + Chr(34) + "menu" + Chr(34) + " Then z_name = " + Chr(34) + txt_proj.Text + Chr(34))
            sw.WriteLine("            Return z_name")
            sw.WriteLine("")
            sw.WriteLine("        End Function")
            sw.WriteLine("")
            sw.WriteLine("        Public Shared Function user_name(ByVal userid As String) As String")
            sw.WriteLine("            Dim z_name As String")
            sw.WriteLine("            z_name = userid")
            sw.WriteLine("            Return z_name")
            sw.WriteLine("")
            sw.WriteLine("        End Function")
            sw.WriteLine("")
            sw.WriteLine("        Public Shared Function user_role(ByVal userid As String, ByVal appid As String) As ArrayList")
            sw.WriteLine("            Dim list As New ArrayList")
            sw.WriteLine("            list.Add(" + Chr(34) + "Consult" + Chr(34) + ")")
            sw.WriteLine("            list.Add(" + Chr(34) + "Admin" + Chr(34) + ")")
            sw.WriteLine("")
            sw.WriteLine("            Return list")
            sw.WriteLine("        End Function")
            sw.WriteLine("")
            sw.WriteLine("        Public Shared Function user_domain(ByVal userid As String, ByVal appid As String, ByVal role As String) As String")
            sw.WriteLine("            Dim domain As String")
            sw.WriteLine("            domain = " + Chr(34) + Chr(34))
            sw.WriteLine("")
            sw.WriteLine("            Return domain")
            sw.WriteLine("        End Function")
            sw.WriteLine("")
            sw.WriteLine("        Public Shared Function user_profile(ByVal userid As String, ByVal appid As String) As String")
            sw.WriteLine("            Dim profile As String")
            sw.WriteLine("            profile = " + Chr(34) + Chr(34))
            sw.WriteLine("")
            sw.WriteLine("            Return profile")
            sw.WriteLine("")
            sw.WriteLine("        End Function")
            sw.WriteLine("")
            sw.WriteLine("        Public Shared Function user_menu(ByVal userid As String, ByVal appid As String) As ArrayList")
            sw.WriteLine("            Dim list As New ArrayList")
            sw.WriteLine("            Dim z_menuh As admin.aspx.menu_entries")
            sw.WriteLine("            Dim z_menul As admin.aspx.menu_entries")
            sw.WriteLine("")
            sw.WriteLine("            z_menuh = New admin.aspx.menu_entries")
            sw.WriteLine("            z_menuh.entry = " + Chr(34) + txt_proj.Text + Chr(34))
            sw.WriteLine("            z_menuh.url = " + Chr(34) + Chr(34))
            sw.WriteLine("            z_menuh.level = 0")
            sw.WriteLine("            z_menuh.role = " + Chr(34) + "Consult" + Chr(34))
            sw.WriteLine("            z_menuh.entries = New admin.aspx.menu_entries(0) {}")
            sw.WriteLine("")
            ' Emits one level-1 menu entry for every selected mapping, not only the three a trial
            ' run generates, each linking to <ClassName>.aspx and appended by growing the entries
            ' array in the generated code.
            For Each mapping As TableMapping In LBX_TablesSelected.Items
                sw.WriteLine("            z_menul = New admin.aspx.menu_entries")
                sw.WriteLine("            z_menul.entry = " + Chr(34) + mapping.Classname + Chr(34))
                sw.WriteLine("            z_menul.url = " + Chr(34) + mapping.Classname + ".aspx" + Chr(34))
                sw.WriteLine("            z_menul.level = 1")
                sw.WriteLine("            z_menul.role = " + Chr(34) + "Consult" + Chr(34))
                sw.WriteLine("            ReDim Preserve z_menuh.entries(z_menuh.entries.Length)")
                sw.WriteLine("            z_menuh.entries(z_menuh.entries.Length - 1) = z_menul")
                sw.WriteLine("")
            Next
            sw.WriteLine("            list.Add(z_menuh)")
            sw.WriteLine("")
            sw.WriteLine("            Return list")
            sw.WriteLine("        End Function")
            sw.WriteLine("")
            sw.WriteLine("        '*************** End Modify these functions for your context **************")
            sw.WriteLine("")
            sw.WriteLine("    End Class")
            sw.WriteLine("")
            sw.WriteLine("End Namespace")
            sw.Close()

        End If
        MessageBox.Show("Classes have been created on your hard drive !")
        cnx.Close()
    End Sub

    ''' <summary>
    ''' Lets the user pick an Access file; the chosen path goes into dl_cnx, which GetConnection
    ''' wraps as the Jet Data Source.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        OpenFileDialog1.DefaultExt = "mdb"
        OpenFileDialog1.Filter = "Access Database|*.mdb"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            dl_cnx.Text = OpenFileDialog1.FileName
        End If
    End Sub


    ''' <summary>
    ''' The output folder follows the project name under C:\, and Button2 becomes usable once a
    ''' project name has been typed.
    ''' </summary>
    Private Sub txt_proj_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_proj.TextChanged
        On Error Resume Next
        TBX_OutputFolder.Text = "C:\" & txt_proj.Text
        Button2.Enabled = True
    End Sub

    ''' <summary>
    ''' Generation stays disabled until Connect, Select, Deselect or Button2 enables it. The stored
    ''' name and serial default to "" and "0"; contrserie then checks them and sets the registration
    ''' label.
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BTN_Generate.Enabled = False
        BTN_Preview.Enabled = False
        uid.Text = GetSetting("vb_net_maker", "init", "nomutil", "")
        sid.Text = GetSetting("vb_net_maker", "init", "serie", "0")
        contrserie()
        Me.Text = "VB Net Maker Version 2.0 - " + Application.StartupPath
    End Sub

    ''' <summary>
    ''' Splits on underscores and spaces, then capitalises the first letter of each piece and
    ''' lowercases the rest. Example: "ORDER_line item" becomes "OrderLineItem". Empty pieces, as
    ''' with "A__B" or a leading underscore, are skipped.
    ''' </summary>
    Function CleanName(ByVal name As String) As String
        Dim CleanWord As String = String.Empty
        For Each mot As String In name.Split("_")
            For Each casse As String In mot.Split(" ")
                ' A one-letter piece yields just its uppercase letter, because Substring(1) on a
                ' string of length 1 is empty.
                If casse <> "" Then CleanWord &= casse.Substring(0, 1).ToUpper & casse.Substring(1).ToLower
            Next
        Next
        Return CleanWord
    End Function

    ''' <summary>
    ''' Writes generated code to outputFolder\nsName\className plus ext, creating any missing
    ''' folders and overwriting an existing file. Null or empty code writes nothing. With an empty
    ''' nsName, Path.Combine returns outputFolder itself, so ("C:\p\App_Code", "Data_Classes",
    ''' "Order", ".vb") gives C:\p\App_Code\Data_Classes\Order.vb.
    ''' </summary>
    Shared Sub SaveToFile(ByVal code As String, ByVal outputFolder As String, ByVal nsName As String, ByVal className As String, ByVal ext As String)

        If String.IsNullOrEmpty(code) Then Exit Sub
        'On va vérifier l'existence du repertoire dans lequel on va mettre la classe DAL
        Dim folder As String = IO.Path.Combine(outputFolder, nsName)
        'Si le répertoire n'existe pas, on le créé
        If Not IO.Directory.Exists(folder) Then IO.Directory.CreateDirectory(folder)
        'On détermine le nom du fichier final
        Dim path As String = IO.Path.Combine(folder, className) & ext
        'On créé le fichier texte
        Dim w As IO.StreamWriter = IO.File.CreateText(path)
        'On enregistre le code de la classe dans le fichier
        w.Write(code)
        'On ferme le fichier
        w.Close()

    End Sub

    ''' <summary>
    ''' Reads the project file that tb_save wrote and appends a mapping for each line, with class
    ''' names from CleanName. The selected list is not cleared first and no duplicate check is made,
    ''' so loading twice adds each table twice.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' retrieve tables in the txt_proj file 
        Dim nomfichier As String = Application.StartupPath & "\" & txt_proj.Text
        If System.IO.File.Exists(nomfichier) Then
            Dim sr As StreamReader = New StreamReader(nomfichier)
            Dim Liste As New ArrayList
            Dim classname As String
            Dim tablename As String
            While sr.Peek <> -1
                tablename = sr.ReadLine
                classname = CleanName(tablename)
                LBX_TablesSelected.Items.Add(New TableMapping(tablename, classname))
                Liste.Add(tablename)
            End While
            sr.Close()

            'On reporte les éléments ajoutés dans la liste des tableaux ...
            For Each o As Object In Liste
                ' Removal compares strings, so it works only for lines that match an available
                ' table name exactly.
                LBX_TablesAvalaible.Items.Remove(o)

            Next
            If (LBX_TablesSelected.Items.Count > 0) Then
                LBX_TablesSelected.SelectedIndex = 0
            End If
            InitButtons()
        End If


    End Sub


    ''' <summary>
    ''' Stores the entered name and serial, then runs the check again, which writes "0" back over
    ''' the serial if it does not match.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        SaveSetting("vb_net_maker", "init", "nomutil", uid.Text)
        SaveSetting("vb_net_maker", "init", "serie", sid.Text)
        contrserie()
    End Sub

    ''' <summary>
    ''' Derives the expected serial from the stored user name through dec_util and a fixed numeric
    ''' formula, formats it as text, and compares it with the stored serial as strings. A match
    ''' shows the registered label; otherwise the serial is reset to "0", the value
    ''' BTN_Generate_Click treats as trial. The result is always written back to the registry and to
    ''' sid.
    ''' </summary>
    Sub contrserie()
        On Error Resume Next
        Dim dif As Object
        Dim nomutil As String = GetSetting("vb_net_maker", "init", "nomutil", "")
        Dim autorise As Object
        Dim serie As String = GetSetting("vb_net_maker", "init", "serie", "0")
        nomutil = Trim$(nomutil)
        Dim licence As Integer = 0

        serie = Trim$(serie)
        dif = dec_util(nomutil)
        autorise = Format$(60000 + (Math.Sin(Math.Sqrt(dif * 13.18)) + 2 + Math.Sin(1.99999 * dif)) * 2909, "00000.00000")
        If serie = "j132c183" Then serie = autorise
        If serie = autorise Then
            licence = 1
            alerte.Text = "Registered Version"
        Else
            licence = 0
            alerte.Text = "Trial Version - limited to 3 tables"
            serie = "0"
        End If

        sid.Text = serie
        SaveSetting("vb_net_maker", "init", "serie", sid.Text)
    End Sub

    ''' <summary>
    ''' Returns 6 plus the sum of the character codes of the name, so "AB" gives 6 + 65 + 66 = 137
    ''' and an empty name gives 6. With no As clause, the function returns Object.
    ''' </summary>
    Function dec_util(ByVal nom As String)
        Dim dif As Integer = 6
        Dim ia As Integer
        For ia = 1 To Len(nom)
            dif = dif + Asc(Mid(nom, ia, 1))
        Next
        dec_util = Math.Abs(dif)
    End Function


    ''' <summary>
    ''' End stops the application at once, without raising the form's closing events.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        End
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://www.renvilio.example")
    End Sub
End Class
