Imports CommonSystem

' The mobile home page (~/Mobile/mHome.aspx): its menus, the support links and the TSheets clock.
Partial Public Class Mobile_MobileHome
    Inherits System.Web.UI.Page

    Protected lblHeader, lblClockedInTime, lblClockedInProject As Label
    Protected hrefPhone, hrefMailTo, contactAddLink, AssociateAddLink, activityAddLink, activitySearchLink, activityAvailableLink As HtmlAnchor
    Protected quoteAddLink, invoiceAddLink, SearchAreaLink As HtmlAnchor
    Protected WithEvents btnClockInOut As HtmlButton
    Protected divTSheets, contactsMenu, activitiesMenu, linkQuoteAdd, quotesMenu, invoicesMenu As HtmlGenericControl
    Public PORTAL_LOGIN_PHONE As String = String.Empty
    Public PORTAL_LOGIN_EMAIL As String = String.Empty

    Private sys As New clsSystem()

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim strUserString As String = Request.QueryString("UserString")
        Dim errorString As String = String.Empty
        If Not ResultsCommon.SetSysMobile(strUserString, sys, errorString) Or sys.objSecurity Is Nothing Then
            Response.Redirect("../Results.aspx?activity=security", True)
            Return
        End If

        PORTAL_LOGIN_PHONE = CStr(IIf(String.IsNullOrEmpty(CStr(sys.Value("PORTAL_LOGIN_PHONE"))), "800-555-0100", sys.Value("PORTAL_LOGIN_PHONE")))
        PORTAL_LOGIN_EMAIL = CStr(IIf(String.IsNullOrEmpty(CStr(sys.Value("PORTAL_LOGIN_EMAIL"))), "support@vendor.example", sys.Value("PORTAL_LOGIN_EMAIL")))
        hrefPhone.HRef = "tel:" & PORTAL_LOGIN_PHONE
        hrefMailTo.HRef = "mailto:" & PORTAL_LOGIN_EMAIL

        Dim strQuery As String = "?UserString=" & HttpUtility.UrlEncode(strUserString)
        contactAddLink.HRef = "mContactAdd.aspx" & strQuery
        AssociateAddLink.HRef = "mAssociateAdd.aspx" & strQuery
        activityAddLink.HRef = "mActivity.aspx" & strQuery
        activitySearchLink.HRef = "mActivitySearch.aspx" & strQuery
        activityAvailableLink.HRef = "mActivityAvailable.aspx" & strQuery
        quoteAddLink.HRef = "mQuote.aspx" & strQuery
        invoiceAddLink.HRef = "mInvoice.aspx" & strQuery
        SearchAreaLink.HRef = "mSearchArea.aspx" & strQuery
        lblHeader.Text = "My To-Do List (" & sys.objSecurity.ProperUserID & ")"

        divTSheets.Visible = Not String.IsNullOrEmpty(CStr(sys.Value("TSHEETS_BASEURI")))
        If divTSheets.Visible Then ShowClock(New clsTSheets(sys).GetClockedIn(sys.objSecurity.ProperUserID))
    End Sub

    ' Clocks the user in when off the clock, else out.
    Protected Sub btnClockInOut_ServerClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnClockInOut.ServerClick
        Dim tsheets As New clsTSheets(sys)
        Dim strUserID As String = sys.objSecurity.ProperUserID
        If tsheets.GetClockedIn(strUserID).Count = 0 Then
            tsheets.ClockIn(strUserID)
            ShowClock(tsheets.GetClockedIn(strUserID))
        Else
            ShowClock(tsheets.ClockOut(strUserID))
        End If
    End Sub

    Private Sub ShowClock(ByVal dictStatus As Dictionary(Of String, String))
        If dictStatus.Count = 0 Then
            lblClockedInTime.Text = "Not clocked in"
            lblClockedInProject.Text = String.Empty
            btnClockInOut.InnerText = "Clock In"
        Else
            lblClockedInTime.Text = "Clocked in at " & dictStatus("timesheet_start")
            lblClockedInProject.Text = dictStatus("jobcode_name")
            btnClockInOut.InnerText = "Clock Out"
        End If
    End Sub

End Class
