' The site's "no access rights" page (~/Unauthorized.aspx): the pages send a user here when ValidUser refuses
' the page's node. It shows who is logged in, and Return goes back to the home page.
Partial Public Class Unauthorized
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents lblUser As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Button1 As Global.System.Web.UI.WebControls.Button
    Private Sys As clsSystem

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not ResultsCommon.SetSys(Me, Sys) Or Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If
        lblUser.Text = Sys.objSecurity.UserID
    End Sub

    Protected Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        XRedirect("ResultsHome.aspx?UserString=" & Sys.objSecurity.UserString, True)
    End Sub
End Class
