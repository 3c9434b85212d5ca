' Page that forwards every load to the portal entry page with id=info.
Partial Class Info_Login
    Inherits System.Web.UI.Page
    Public INFO_LOGIN_WELCOME As String = String.Empty
    Public INFO_LOGIN_PHONE As String = String.Empty
    Public INFO_LOGIN_EMAIL As String = String.Empty


    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' True ends the response at once, so nothing of this page renders.
        Response.Redirect("~/PortalEntry.aspx?id=info", True)
    End Sub
End Class
