' Redirects every request, during page init, to event selection for one fixed event ID.
Partial Public Class Events_Events_TestStartup
    Inherits System.Web.UI.Page

    Protected Sub Page_Init(sender As Object, e As System.EventArgs) Handles Me.Init
        Dim URL As String = "Events_Selection.aspx?EventID=BH2014"
        ' This overload ends the response, so later page events never run.
        Response.Redirect(URL)
    End Sub
End Class
