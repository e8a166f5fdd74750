''' <summary>
''' Checks what Generate writes to disk, with every shop table selected in trial mode. Prepare
''' builds the form state that each test then varies: serial zero, all four tables selected, a
''' project name and a new output folder. The tests read the files back to check which tables were
''' written and which template files were copied.
''' </summary>
Public Class GenerateTests
    Private Shared Function Prepare(ByVal database As String) As MainForm
        ' A serial of 0 puts the form in trial mode, which caps generation at three tables.
        SaveSetting("vb_net_maker", "init", "serie", "0")
        Dim form = Ui.Open()
        Ui.Connect(form, form.RBN_Oledb, database)
        ' All four tables are selected, one more than trial mode lets Generate write.
        For Each table As Object In form.LBX_TablesAvalaible.Items
            form.LBX_TablesAvalaible.SelectedItems.Add(table)
        Next
        Ui.Click(form.BTN_Select)
        form.txt_proj.Text = "gen_shop"
        form.TBX_OutputFolder.Text = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Return form
    End Function

    <Fact>
    Sub Generate_in_trial_mode_writes_three_tables_the_template_data_base_xml_and_context_vb()
        Dim database As String = Db.Create()
        Dim form = Prepare(database)
        Dim site As String = form.TBX_OutputFolder.Text
        Ui.Click(form.BTN_Generate)
        Assert.Equal({"Classes have been created on your hard drive !"}, Ui.Messages)

        For Each name As String In {"Customers", "OrderLine", "Orders"}
            Assert.StartsWith("Imports dal", File.ReadAllText(Path.Combine(site, "App_Code", "Data_Classes", name & ".vb")))
            Assert.Contains("Inherits=""User_Interface_" & name & """", File.ReadAllText(Path.Combine(site, "User_Interface", name & ".aspx")))
            Assert.Contains("Partial Class User_Interface_" & name, File.ReadAllText(Path.Combine(site, "User_Interface", name & ".aspx.vb")))
        Next
        ' Products, the fourth selected, gets neither a data class nor a page.
        Assert.False(File.Exists(Path.Combine(site, "App_Code", "Data_Classes", "Products.vb")))
        Assert.False(File.Exists(Path.Combine(site, "User_Interface", "Products.aspx")))
        ' Orders' page holds a grid of order_line rows, since order_line's foreign key refers to
        ' orders.
        Assert.Contains("<asp:datagrid id=""Dtgorder_line""", File.ReadAllText(Path.Combine(site, "User_Interface", "Orders.aspx")))

        For Each copied As String In {"App_Code/classes/dal.vb", "App_Code/classes/admin.vb", "App_Themes/styles.css", "Resources/pic/b_valid_24.gif", "translation.xml"}
            Assert.True(File.Exists(Path.Combine(site, copied)), copied)
        Next
        ' For OLE DB the bare file path is wrapped in a Jet connection string, saved with the
        ' project name and type.
        Assert.Contains("<data_base name=""gen_shop"" dbtype=""oledb"">Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & database & ";Persist Security Info=False</data_base>",
                        File.ReadAllText(Path.Combine(site, "data_base.xml")))
        Dim context As String = File.ReadAllText(Path.Combine(site, "App_Code", "classes", "context.vb"))
        Assert.Contains("z_menuh.entry = ""gen_shop""", context)
        ' context.vb still gives a menu url to each of the four tables, Products included.
        For Each name As String In {"Customers", "OrderLine", "Orders", "Products"}
            Assert.Single(Text.RegularExpressions.Regex.Matches(context, "z_menul.url = """ & name & ".aspx"""))
        Next
        form.Close()
    End Sub

    <Fact>
    Sub Generate_with_only_the_data_access_layer_writes_no_pages_and_no_template()
        Dim form = Prepare(Db.Create())
        Dim site As String = form.TBX_OutputFolder.Text
        form.CBX_GenerateASPX.Checked = False
        form.CBX_Copy.Checked = False
        Ui.Click(form.BTN_Generate)
        Assert.Equal(3, Directory.GetFiles(Path.Combine(site, "App_Code", "Data_Classes")).Length)
        ' With both boxes unchecked only the data classes are written: no pages, no data_base.xml
        ' and no context.vb.
        Assert.Equal({Path.Combine(site, "App_Code")}, Directory.GetFileSystemEntries(site))
        Assert.Equal({Path.Combine(site, "App_Code", "Data_Classes")}, Directory.GetFileSystemEntries(Path.Combine(site, "App_Code")))
        form.Close()
    End Sub

    <Fact>
    Sub SaveToFile_writes_nothing_for_empty_code()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        ' Empty or Nothing code writes nothing, not even the folder.
        MainForm.SaveToFile("", folder, "Data_Classes", "Empty", ".vb")
        MainForm.SaveToFile(Nothing, folder, "Data_Classes", "Empty", ".vb")
        Assert.False(Directory.Exists(folder))
    End Sub
End Class
