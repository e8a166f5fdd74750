Imports System.Collections.Generic
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Xml

Namespace Common.admin

    Public Class aspx

        ''' <summary>
        ''' An entry of the site's menu, which context.vb fills: its text, its page, the role that
        ''' sees it, its level and the entries below it.
        ''' </summary>
        Public Class menu_entries
            Public entry As String
            Public url As String
            Public role As String
            Public level As Integer
            Public entries() As menu_entries
        End Class

    End Class

    Public Class objects

        ''' <summary>
        ''' The page header: the site's name and a link for each entry of the user's menu and of
        ''' the entries below it.
        ''' </summary>
        Public Shared Function entete() As Control
            Dim header As New Panel
            header.Controls.Add(New Label With {.Text = Common.context.aspx.getname("menu"), .CssClass = "css_label"})
            Dim user As String = ""
            If HttpContext.Current.User IsNot Nothing Then user = HttpContext.Current.User.Identity.Name
            For Each menu As aspx.menu_entries In Common.context.aspx.user_menu(user, Common.context.aspx.getname("menu"))
                Dim entries As New List(Of aspx.menu_entries) From {menu}
                If menu.entries IsNot Nothing Then entries.AddRange(menu.entries)
                For Each item As aspx.menu_entries In entries
                    If item IsNot Nothing Then
                        header.Controls.Add(New LiteralControl(" | "))
                        header.Controls.Add(New HyperLink With {.Text = item.entry, .NavigateUrl = item.url, .CssClass = "css_label"})
                    End If
                Next
            Next
            Return header
        End Function

    End Class

    Public Class Translation

        ''' <summary>
        ''' Each Label of the page whose text has an entry for that language in the site's
        ''' translation.xml takes that translation; the others keep their text. An entry reads
        ''' &lt;translation langue="fr" text="customers"&gt;clients&lt;/translation&gt;.
        ''' </summary>
        Public Shared Sub translate(ByVal page As Control, ByVal langue As Object)
            Dim words As New XmlDocument
            words.Load(HttpContext.Current.Server.MapPath("~/translation.xml"))
            Dim found As New Dictionary(Of String, String)
            For Each word As XmlElement In words.SelectNodes("/translations/translation")
                If word.GetAttribute("langue") = CStr(langue) Then found(word.GetAttribute("text")) = word.InnerText
            Next
            translate_labels(page, found)
        End Sub

        Private Shared Sub translate_labels(ByVal parent As Control, ByVal found As Dictionary(Of String, String))
            For Each child As Control In parent.Controls
                Dim label As Label = TryCast(child, Label)
                If label IsNot Nothing AndAlso found.ContainsKey(label.Text) Then label.Text = found(label.Text)
                translate_labels(child, found)
            Next
        End Sub

    End Class

End Namespace
