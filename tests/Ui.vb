<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the main window as a user does: shows it, clicks its buttons, and closes the message
''' boxes that the handlers open, keeping what they said (Mono's message box holds its text in
''' the field msgbox_text).
''' </summary>
Module Ui
    Public Messages As New List(Of String)

    Function Open() As MainForm
        Dim form As New MainForm
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>Chooses the connection type, types the connection text and clicks Connect.</summary>
    Sub Connect(ByVal form As MainForm, ByVal type As RadioButton, ByVal text As String)
        type.Checked = True
        form.dl_cnx.Text = text
        Click(form.BTN_Connect)
    End Sub

    Sub Click(ByVal button As IButtonControl)
        Messages.Clear()
        Dim closer As New Timer With {.Interval = 50}
        AddHandler closer.Tick, Sub() CloseBoxes()
        closer.Start()
        button.PerformClick()
        closer.Dispose()
        Application.DoEvents()
    End Sub

    Private Sub CloseBoxes()
        For Each box As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
            If Not TypeOf box Is MainForm Then
                Dim text = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                If text IsNot Nothing Then Messages.Add(CStr(text.GetValue(box)))
                box.Close()
            End If
        Next
    End Sub
End Module
