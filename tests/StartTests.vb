''' <summary>
''' Checks the window's start state, registration and the naming of classes; registration settings
''' persist between tests.
''' </summary>
Public Class StartTests
    <Fact>
    Sub Start_opens_the_main_window_in_trial_mode()
        SaveSetting("vb_net_maker", "init", "serie", "0")
        Dim form = Ui.Open()
        Assert.Equal("VB Net Maker Version 2.0 - " & Application.StartupPath, form.Text)
        ' Both buttons wait for a successful connection.
        Assert.False(form.BTN_Preview.Enabled)
        Assert.False(form.BTN_Generate.Enabled)
        Assert.Equal("Trial Version - limited to 3 tables", form.alerte.Text)
        Assert.NotNull(form.PictureBox1.Image)
        form.Close()
    End Sub

    <Fact>
    Sub Register_saves_the_user_and_sets_a_wrong_serial_back_to_zero()
        Dim form = Ui.Open()
        form.uid.Text = "someone"
        ' A serial that fails the check is set back to 0 in the box and in the settings.
        form.sid.Text = "12345.67890"
        Ui.Click(form.Button3)
        Assert.Equal("someone", GetSetting("vb_net_maker", "init", "nomutil", ""))
        Assert.Equal("Trial Version - limited to 3 tables", form.alerte.Text)
        Assert.Equal("0", form.sid.Text)
        Assert.Equal("0", GetSetting("vb_net_maker", "init", "serie", ""))
        form.Close()
    End Sub

    <Fact>
    Sub CleanName_capitalises_each_piece_between_underscores_and_spaces()
        Dim form As New MainForm
        Assert.Equal("OrderLineItem", form.CleanName("ORDER_line item"))
        Assert.Equal("Customers", form.CleanName("customers"))
        ' Empty pieces from doubled or outer underscores vanish, and each piece is lowercased
        ' behind its first letter.
        Assert.Equal("AB", form.CleanName("A__B"))
        Assert.Equal("OrderLine", form.CleanName("_order line_"))
    End Sub
End Class
