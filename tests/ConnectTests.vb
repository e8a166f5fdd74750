''' <summary>
''' Drives the main window through Ui against fresh SQLite shop files from Db.Create, checking what
''' Connect lists, how tables move between the two lists, what Preview builds and what the web link
''' opens. Connection history and saved table lists outlive a window, so a later window reads back
''' what an earlier one left. Ui.Click clears Ui.Messages first, so each check of it sees only the
''' last click's boxes.
''' </summary>
Public Class ConnectTests
    ''' <summary>
    ''' Display texts are sorted, so the checks hold whatever order the list box keeps.
    ''' </summary>
    Private Shared Function Names(ByVal list As ListBox) As String()
        Return list.Items.Cast(Of Object).Select(Function(item) list.GetItemText(item)).OrderBy(Function(name) name).ToArray()
    End Function

    <Fact>
    Sub Connect_OleDB_lists_the_tables_and_the_next_start_reads_the_history_back()
        Dim file As String = Db.Create()
        Dim form = Ui.Open()
        Ui.Connect(form, form.RBN_Oledb, file)
        Assert.Empty(Ui.Messages)
        ' The shop's view big_orders is left out: only the four tables are listed.
        Assert.Equal({"customers", "order_line", "orders", "products"}, Names(form.LBX_TablesAvalaible))
        Assert.True(form.BTN_Preview.Enabled And form.BTN_Generate.Enabled)
        form.Close()

        Dim again = Ui.Open()
        again.RBN_Oledb.Checked = True
        Assert.Equal(file, again.dl_cnx.Items(0))
        Dim other As String = Db.Create()
        Ui.Connect(again, again.RBN_Oledb, other)
        again.Close()

        Dim third = Ui.Open()
        third.RBN_Oledb.Checked = True
        ' The newest connection comes first, and the earlier one moves down rather than being
        ' dropped.
        Assert.Equal({other, file}, third.dl_cnx.Items.Cast(Of String).Take(2).ToArray())
        Assert.Single(third.dl_cnx.Items.Cast(Of String).Where(Function(entry) entry = file))
        third.Close()
    End Sub

    <Fact>
    Sub SQLServer_lists_the_catalogs_Oracle_the_schemata_and_the_chosen_one_filters_the_tables()
        Dim file As String = Db.Create()
        Dim form = Ui.Open()
        For Each type As RadioButton In {form.RBN_SQLServer, form.RBN_Oracle}
            Ui.Connect(form, type, "Data Source=" & file)
            ' SQLite's only database here is main, which OleDbConnection reports as both catalog
            ' and schema, so SQL Server's catalogs and Oracle's schemata give the same entry.
            Assert.Equal({"main"}, form.cb_schema.Items.Cast(Of String).ToArray())
            form.cb_schema.Text = "other"
            Ui.Click(form.BTN_Connect)
            Assert.Empty(form.LBX_TablesAvalaible.Items)
            form.cb_schema.Text = "main"
            Ui.Click(form.BTN_Connect)
            Assert.Equal(4, form.LBX_TablesAvalaible.Items.Count)
        Next
        form.Close()
    End Sub

    <Fact>
    Sub Connect_to_a_missing_or_empty_database_shows_the_error_and_lists_nothing()
        Dim form = Ui.Open()
        ' A good connection fills the list first, so the empty list below shows that a failed one
        ' clears it.
        Ui.Connect(form, form.RBN_Odbc, "Data Source=" & Db.Create())
        ' A missing file fails because the connection opens with FailIfMissing; an empty text
        ' names no file.
        For Each text As String In {"Data Source=/nowhere/shop.mdb", ""}
            Ui.Connect(form, form.RBN_Odbc, text)
            Assert.Single(Ui.Messages)
            Assert.Empty(form.LBX_TablesAvalaible.Items)
        Next
        form.Close()
    End Sub

    <Fact>
    Sub Select_and_deselect_move_tables_and_name_their_classes()
        Dim form = Ui.Open()
        Ui.Connect(form, form.RBN_Oledb, Db.Create())
        form.LBX_TablesAvalaible.SelectedItems.Add("order_line")
        form.LBX_TablesAvalaible.SelectedItems.Add("orders")
        Ui.Click(form.BTN_Select)
        Assert.Equal({"order_line", "orders"}, Names(form.LBX_TablesSelected))
        Assert.Equal({"customers", "products"}, Names(form.LBX_TablesAvalaible))
        ' The box shows the first selected table, order_line, with each piece between underscores
        ' capitalised.
        Assert.Equal("OrderLine", form.TBX_ClassName.Text)
        form.TBX_ClassName.Text = "Line"
        ' Typing in the box rewrites the Classname of that table's TableMapping.
        Assert.Equal("Line", CType(form.LBX_TablesSelected.Items(0), TableMapping).Classname)

        form.LBX_TablesSelected.SelectedIndex = 0
        Ui.Click(form.BTN_Deselect)
        Assert.Equal({"orders"}, Names(form.LBX_TablesSelected))
        Assert.Equal("Orders", form.TBX_ClassName.Text)
        Assert.Contains("order_line", Names(form.LBX_TablesAvalaible))
        form.Close()
    End Sub

    <Fact>
    Sub Preview_shows_the_class_of_the_first_selected_table_and_Retrieve_reads_the_list_back()
        Dim file As String = Db.Create()
        Dim form = Ui.Open()
        Ui.Connect(form, form.RBN_Oledb, file)
        form.txt_proj.Text = "preview_shop"
        form.LBX_TablesAvalaible.SelectedItems.Add("orders")
        form.LBX_TablesAvalaible.SelectedItems.Add("products")
        Ui.Click(form.BTN_Select)
        ' Selecting products does not change what Preview shows: it builds the class of the first
        ' selected table, orders.
        form.LBX_TablesSelected.SelectedIndex = 1
        Ui.Click(form.BTN_Preview)
        Assert.Equal("Products", CType(form.LBX_TablesSelected.Items(1), TableMapping).Classname)
        Assert.Equal({"First Class is ready in the preview Box !"}, Ui.Messages)
        Dim code As String = form.RTB_Preview.Text
        Assert.Contains("Public Structure z_orders_order_by", code)
        Assert.Contains("Public Structure z_orders_where", code)
        Assert.Contains("Public Class orders" & vbLf, code.Replace(vbCr, ""))
        Assert.DoesNotContain("Public Class products", code)
        ' Declared SQLite types become Integer, Decimal and Date members, and the length of
        ' VARCHAR(12) becomes a cut to 12 characters.
        Assert.Contains("Private z_customer_id As Integer = Nothing", code)
        Assert.Contains("Private z_total As Decimal = Nothing", code)
        Assert.Contains("Private z_placed As Date = Nothing", code)
        Assert.Contains("z_reference = left(Value,12)", code)
        Assert.Equal(3, Text.RegularExpressions.Regex.Matches(code, "db.del_quotes\(where.code\)").Count)
        Assert.Equal(2, Text.RegularExpressions.Regex.Matches(code, "db.del_quotes\(z_code\)").Count)
        Assert.Contains("db.del_quotes(z_orders_code)", code)
        ' The key customer_id to customers(id) gives orders a customers property; order_line's key
        ' to orders gives a list read by order_id.
        Assert.Contains("Public ReadOnly Property customers() As customers", code)
        Assert.Contains("z_customers.Where.id = z_customer_id", code)
        Assert.Contains("Public ReadOnly Property order_line() As ArrayList", code)
        Assert.Contains("y_order_line.Where.order_id = z_id", code)
        Assert.Contains("Public Class orders_customers", code)
        form.Close()

        Dim again = Ui.Open()
        Ui.Connect(again, again.RBN_Oledb, file)
        again.txt_proj.Text = "preview_shop"
        ' Button2 reads back the list that Preview saved under the project name, moving those
        ' tables to the selected side.
        Ui.Click(again.Button2)
        Assert.Equal({"orders", "products"}, Names(again.LBX_TablesSelected))
        Assert.Equal({"customers", "order_line"}, Names(again.LBX_TablesAvalaible))
        again.Close()
    End Sub

    <Fact>
    Sub Preview_without_a_project_name_saves_no_table_list_and_shows_the_class()
        Dim form = Ui.Open()
        Ui.Connect(form, form.RBN_Oledb, Db.Create())
        form.LBX_TablesAvalaible.SelectedItems.Add("customers")
        Ui.Click(form.BTN_Select)
        Ui.Click(form.BTN_Preview)
        Assert.Equal({"First Class is ready in the preview Box !"}, Ui.Messages)
        Assert.Contains("Public Class customers", form.RTB_Preview.Text)
        form.Close()
    End Sub

    <Fact>
    Sub The_website_link_opens_the_address_with_the_desktop_opener()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        File.WriteAllText(Path.Combine(folder, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > """ & folder & "/opened""" & vbLf)
        Shell("chmod +x """ & folder & "/xdg-open""", AppWinStyle.Hide, True)
        ' With the folder first on PATH, the shell finds this script before any desktop opener.
        Environment.SetEnvironmentVariable("PATH", folder & ":" & Environment.GetEnvironmentVariable("PATH"))
        Dim form = Ui.Open()
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(form.LinkLabel1, {New LinkLabelLinkClickedEventArgs(form.LinkLabel1.Links(0))})
        Dim opened As String = Path.Combine(folder, "opened")
        ' Shell does not wait, so the test polls up to 50 times 100 ms, five seconds, for the
        ' file.
        For wait As Integer = 1 To 50
            If File.Exists(opened) AndAlso File.ReadAllText(opened) <> "" Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal("http://www.renvilio.example", File.ReadAllText(opened).Trim())
        form.Close()
    End Sub
End Class
