Partial Class Physiotherapy_ErrorForm
    Inherits System.Web.UI.Page

    ' Wired up by name; shows the Message of the query string and nothing more.
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Response.Write(Server.HtmlEncode(Request("Message")))
    End Sub
End Class
