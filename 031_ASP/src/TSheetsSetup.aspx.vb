' Handles the setup button: it builds a common-system object, sets its common database
' connections, then passes it to the TSheets helper to set up demo data.
Imports System.Web.UI

Public Class TSheetsSetup
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents btnSetup As System.Web.UI.WebControls.Button

    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As ASP.global_asax
        Get
            Return CType(Me.Context.ApplicationInstance, ASP.global_asax)
        End Get
    End Property

    Protected Sub btnSetup_Click(sender As Object, e As EventArgs) Handles btnSetup.Click
        Dim objCommon As New CommonSystem.clsSystem
        ' The connections are set on objCommon before clsTSheets is constructed with it, so the
        ' helper receives an object that already has them.
        ResultsCommon.SetCommonDBConnection(objCommon, objCommon.objCommonDB, objCommon.objRefCommonDB, False)
        Dim objTSheets As New clsTSheets(objCommon)
        objTSheets.SetupDemoData()
    End Sub
End Class
