' Stand-in for the sign-in of the larger system, which is not here: it stores the UserCode of its
' query string in Session("UserCode") and says so. It checks no password.
Partial Class SignIn
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Session("UserCode") = Request("UserCode")
        Response.Write("Signed in as " & Server.HtmlEncode(Request("UserCode")) & ".")
    End Sub
End Class
