' Serves the sign-in page for several portals, picked by the "id" query string. On the first GET
' it sends the browser on a cookie round trip through TestForCookies.aspx, refreshes R4WCookie,
' shows or hides the new-password field and fills in the user ID. On every request it checks the
' portal ID, which also records the portal in a cookie and in session, and fills the welcome,
' phone and email text from system settings. On a login click it checks the credentials and then
' hands off to one per-portal method that sets the selected tab and redirects. The portal IDs
' INFO, PCGREPORTING and LANVODOR appear in Page_Load, CmdLogin_Click and ValidPortalID, so a new
' portal must be added to all three.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports System.Text.RegularExpressions

Partial Public Class PortalEntry
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Filled on every load from system settings, with a built-in default when the setting is
    ''' empty; being public, the page markup can read them.
    ''' </summary>
    Public PORTAL_LOGIN_WELCOME As String = String.Empty
    Public PORTAL_LOGIN_PHONE As String = String.Empty
    Public PORTAL_LOGIN_EMAIL As String = String.Empty

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The VB Trim returns an empty string for Nothing, so portalID is never Nothing and the
        ' later portalID.ToUpper cannot fail on a missing parameter.
        Dim portalID As String = Trim(Request.QueryString("id"))

        If Not IsPostBack Then
            Dim AcceptCookies As Boolean = False
            ' Without AcceptsCookies this is treated as the first visit: a one-minute test cookie
            ' is set and the browser is sent to TestForCookies.aspx, with this URL encoded as
            ' "redirect". Response.Redirect ends the response, so nothing below runs on that pass.
            If Request.QueryString("AcceptsCookies") Is Nothing Then
                Response.Cookies("TestCookie").Value = "ok"
                Response.Cookies("TestCookie").Expires = DateTime.Now.AddMinutes(1)

                Response.Redirect("TestForCookies.aspx?redirect=" + _
                                  Server.UrlEncode(Request.Url.ToString()))
            Else
                ' CBool accepts "True"/"False" and numeric text (nonzero gives True); any other
                ' text throws InvalidCastException.
                AcceptCookies = CBool(Request.QueryString("AcceptsCookies"))
                If Not AcceptCookies Then
                    lblMsg.Text = "Cookies are not enabled."
                    lblMsg.ForeColor = Drawing.Color.Red
                End If
            End If


            ' Keeps R4WCookie on a rolling one-month expiry, or creates it on the first visit.
            If Not Request.Cookies("R4WCookie") Is Nothing Then
                Response.Cookies("R4WCookie").Expires = Date.Now.AddMonths(1)
            Else
                Dim R4WCookie As HttpCookie = New HttpCookie("R4WCookie")
                R4WCookie.Expires = Date.Now.AddMonths(1)
                Response.Cookies.Add(R4WCookie)
            End If

            ' The new-password control is optional on the page. It shows only for new=true (any
            ' case); LCase of a missing value gives "", which hides it.
            Dim newPassword_control As Control = CType(Me.Page, Control).FindControl("newPassword")
            If Not newPassword_control Is Nothing Then
                Dim newPassword As String = Request.QueryString("new")
                If (LCase(newPassword) = "true") Then
                    newPassword_control.Visible = True
                    lblPassword.Text = "Enter New Password"
                Else
                    newPassword_control.Visible = False
                End If
            End If

            ' Only filled on the first GET, so a user ID typed before a postback is kept.
            TXTUSERID.Text = Request.QueryString("user")
        End If

        ' Runs on postbacks too, so the login button stays disabled for a missing or unknown
        ' portal. ValidPortalID has side effects: it writes the portal cookie and a session flag,
        ' or abandons the session for an unknown ID.
        If String.IsNullOrEmpty(portalID) Then
            lblMsg.Text = "Portal not identified"
            lblMsg.ForeColor = Drawing.Color.Red
            CmdLogin.Enabled = False
        ElseIf Not ValidPortalID(Request.QueryString("id")) Then
            lblMsg.Text = "Invaild portal identified"
            lblMsg.ForeColor = Drawing.Color.Red
            CmdLogin.Enabled = False
        End If

        ' Same setup order as in CmdLogin_Click: connection first, then the license flag, then a
        ' security object sharing the same DB object. Here it is only needed for reading settings
        ' through sys.Value.
        Dim sys As New CommonSystem.clsSystem
        ResultsCommon.SetCommonDBConnection(sys, sys.objCommonDB, sys.objRefCommonDB, False)

        sys.WebParent = Me
        sys.g_blnQueryBuilder = sys.LIC_OptionsPack

        sys.objSecurity = New CommonSystem.clsSecurity
        sys.objSecurity.objCommonDB = sys.objCommonDB
        sys.objCommonDB.ContinuousConnection = False

        ' Set after the checks above, so a non-blank msg replaces any earlier message. It is
        ' HTML-encoded because it comes straight from the URL.
        If Len(Trim(Request.QueryString("msg"))) > 0 Then
            lblMsg.Text = Server.HtmlEncode(Trim(Request.QueryString("msg")))
            lblMsg.ForeColor = Drawing.Color.Red
        End If

        ' Picks the settings key for the portal's welcome text. For example, id=" info " becomes
        ' "INFO" and reads PORTAL_LOGIN_INFO_WELCOME. Unknown or empty IDs use
        ' PORTAL_LOGIN_WELCOME.
        Select Case portalID.ToUpper
            Case "INFO"
                ' IIf evaluates both arguments, so the setting is read twice; CStr turns the
                ' Object result back into a String.
                PORTAL_LOGIN_WELCOME = CStr(IIf(String.IsNullOrEmpty(CStr(sys.Value("PORTAL_LOGIN_INFO_WELCOME"))), "Welcome To Results", sys.Value("PORTAL_LOGIN_INFO_WELCOME")))
            Case "PCGREPORTING"
                PORTAL_LOGIN_WELCOME = CStr(IIf(String.IsNullOrEmpty(CStr(sys.Value("PORTAL_LOGIN_PCGREPORTING_WELCOME"))), "Welcome To Results", sys.Value("PORTAL_LOGIN_PCGREPORTING_WELCOME")))
            Case "LANVODOR"
                PORTAL_LOGIN_WELCOME = CStr(IIf(String.IsNullOrEmpty(CStr(sys.Value("PORTAL_LOGIN_LanvoDor_WELCOME"))), "Welcome To Results", sys.Value("PORTAL_LOGIN_LanvoDor_WELCOME")))
            Case Else
                PORTAL_LOGIN_WELCOME = CStr(IIf(String.IsNullOrEmpty(CStr(sys.Value("PORTAL_LOGIN_WELCOME"))), "Welcome To Results", sys.Value("PORTAL_LOGIN_WELCOME")))
        End Select

        PORTAL_LOGIN_PHONE = CStr(IIf(String.IsNullOrEmpty(CStr(sys.Value("PORTAL_LOGIN_PHONE"))), "800-555-0100", sys.Value("PORTAL_LOGIN_PHONE")))
        PORTAL_LOGIN_EMAIL = CStr(IIf(String.IsNullOrEmpty(CStr(sys.Value("PORTAL_LOGIN_EMAIL"))), "support@vendor.example", sys.Value("PORTAL_LOGIN_EMAIL")))

        ' The page must contain a Label "lblWelcome" and an HtmlAnchor "mailTo"; if FindControl
        ' returns Nothing, setting the property throws.
        CType(CType(Me.Page, Control).FindControl("lblWelcome"), Label).Text = PORTAL_LOGIN_WELCOME

        CType(CType(Me.Page, Control).FindControl("mailTo"), HtmlAnchor).HRef = "mailto:" & PORTAL_LOGIN_EMAIL

        ' When the user ID came from the query string, the cursor goes straight to the password.
        If String.IsNullOrEmpty(TXTUSERID.Text) Then
            TXTUSERID.Focus()
        Else
            TXTPASSWORD.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Checks the credentials and, on success, hands off to the portal's access method, which
    ''' redirects.
    ''' </summary>
    Protected Sub CmdLogin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdLogin.Click
        Dim blnIsMobileDevice As Boolean
        Dim iPadPatt As Regex

        Dim lAcctId As String = ""
        Dim strErrMsg As String = String.Empty

        blnIsMobileDevice = Request.Browser.IsMobileDevice
        ' IsMobile and IsiPad are stored for InfoPortalAccess, which sends phones, but not
        ' tablets, to the mobile home page.
        Session("IsMobile") = blnIsMobileDevice

        If blnIsMobileDevice Then
            ' On mobile devices the page must contain "divAside", otherwise this throws.
            Dim divAside_control As Control = CType(Me.Page, Control).FindControl("divAside")
            divAside_control.Visible = False
        End If

        ' Substring match against the lower-cased user agent, so a name appearing anywhere in the
        ' string counts as a tablet.
        iPadPatt = New Regex("ipad|viewpad|xoom|touchpad|android 3|sch-t|sch-i800|playbook|tablet|kindle|gt-i|gt-p1000|sgh-t849|shw-m180s|a510|a511|a100|dell streak|silk")
        Session("IsiPad") = iPadPatt.IsMatch(Request.UserAgent.ToLower())

        ' Only the user ID is required here; the password is left to ValidUser.
        If Len(Trim(TXTUSERID.Text)) = 0 Then
            lblMsg.Text = "Please enter your UserID/Password."
            lblMsg.ForeColor = Drawing.Color.Red
            Return
        End If

        Dim sys As New CommonSystem.clsSystem
        ResultsCommon.SetCommonDBConnection(sys, sys.objCommonDB, sys.objRefCommonDB, False)

        sys.WebParent = Me
        sys.g_blnQueryBuilder = sys.LIC_OptionsPack

        sys.objSecurity = New CommonSystem.clsSecurity
        sys.objSecurity.objCommonDB = sys.objCommonDB
        sys.objCommonDB.ContinuousConnection = False

        Try
            ' Licensing values must load before validation. If they fail, the error goes to the
            ' error log and the user sees a generic message.
            ResultsCommon.SetLicensingValues(sys)
        Catch ex As Exception
            Call ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)

            lblMsg.Text = "Data Connection Error. Refer to WebErrorLog."
            lblMsg.ForeColor = Drawing.Color.Red
            Return
        End Try

        ' Reads the posted fields by their control names. On failure, whatever text is left in
        ' strErrMsg is shown.
        If SecurityHTML.ValidUser(sys, UtilityWeb.GetCgiValue(sys, "TXTUSERID"), UtilityWeb.GetCgiValue(sys, "TXTPASSWORD"), UtilityWeb.GetCgiValue(sys, "TXTNEWPASSWORD"), strErrMsg) Then
            Session("LoggedIn") = "true"
            Session("TimeIn") = DateTime.Now

            ' Each access method ends in Response.Redirect. The "not recognized" branch only shows
            ' a message, since Page_Load normally disables the button for unknown IDs.
            If Len(Trim(Request.QueryString("id"))) > 0 Then
                Select Case Request.QueryString("id").Trim.ToUpper
                    Case "INFO"
                        InfoPortalAccess(sys)
                    Case "PCGREPORTING"
                        DORLEDEXReportingAccess(sys)
                    Case "LANVODOR"
                        LanvoDorPortalAccess(sys)
                    Case Else
                        lblMsg.Text = "Portal not recognized"
                        lblMsg.ForeColor = Drawing.Color.Red
                End Select
            End If
        Else
            ' A failed login ends the whole session, including any portal flags set by
            ' ValidPortalID.
            Call Session.Abandon()

            lblMsg.Text = strErrMsg
            lblMsg.ForeColor = Drawing.Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Activities takes priority over Invoices. Boolean.TryParse accepts only "True"/"False" (any
    ''' case), so a missing or other value counts as off for that tab.
    ''' </summary>
    Private Sub InfoPortalAccess(ByRef sys As CommonSystem.clsSystem)
        Dim blnHasActivitiesTab As Boolean
        Dim blnHasInvoicesTab As Boolean
        Dim strRedirectUrl As String = String.Empty
        Dim strErrMsg As String = String.Empty


        If Boolean.TryParse(CStr(sys.Value("INFO_TAB_SHOW_ACTIVITIES")), blnHasActivitiesTab) AndAlso blnHasActivitiesTab Then
            '' The user has the Activities Tab turned on if the value is True.
            '' If this value is not present, the default is False.
            If Session("IsMobile") And Not Session("IsiPad") Then
                ' Phones that are not tablets go to the mobile home page, and no SelectedTab is
                ' set.
                strRedirectUrl = sys.SWServerName & "../Mobile/mHome.aspx?UserString=" & sys.objSecurity.UserString
            Else
                strRedirectUrl = sys.SWServerName & "~/Info/Info_Activities.aspx?UserString=" & sys.objSecurity.UserString
                Session("SelectedTab") = "infoactivities"
            End If

        ElseIf Boolean.TryParse(CStr(sys.Value("INFO_TAB_SHOW_INVOICES")), blnHasInvoicesTab) AndAlso blnHasInvoicesTab Then
            '' The user has the Invoices Tab turned on if the value is True.
            '' If this value is not present, the default is False.
            strRedirectUrl = sys.SWServerName & "~/Info/Info_Invoices.aspx?UserString=" & sys.objSecurity.UserString
            Session("SelectedTab") = "infoinvoices"
        Else
            '' If both are not enabled, then the Info Portal module is not enabled.
            lblMsg.Text = "Info Portal Not Enabled. Verify config settings."
            lblMsg.ForeColor = Drawing.Color.Red
            Return
        End If

        ' Reached only when one of the two tab branches set a URL.
        Call Response.Redirect(strRedirectUrl)
    End Sub

    ''' <summary>
    ''' Always opens ResultsHome.aspx with the home tab selected.
    ''' </summary>
    Private Sub DORLEDEXReportingAccess(ByRef sys As CommonSystem.clsSystem)
        Dim strRedirectUrl As String = String.Empty
        Dim strErrMsg As String = String.Empty

        Session("SelectedTab") = "home"

        strRedirectUrl = sys.SWServerName & "ResultsHome.aspx?UserString=" & sys.objSecurity.UserString

        Call Response.Redirect(strRedirectUrl)
    End Sub

    ''' <summary>
    ''' Always opens ActivityDocumentsLookup.aspx with the home tab selected.
    ''' </summary>
    Private Sub LanvoDorPortalAccess(ByRef sys As CommonSystem.clsSystem)
        Dim strRedirectUrl As String = String.Empty
        Dim strErrMsg As String = String.Empty

        Session("SelectedTab") = "home"

        strRedirectUrl = sys.SWServerName & "~/ActivityDocumentsLookup.aspx?UserString=" & sys.objSecurity.UserString

        Call Response.Redirect(strRedirectUrl)
    End Sub

    ''' <summary>
    ''' Matches after trimming and upper-casing, so " info " passes. A known ID stores LoginOrigin
    ''' in R4WCookie for one month and sets its own session flag; anything else abandons the
    ''' session.
    ''' </summary>
    Private Function ValidPortalID(ByVal portalID As String) As Boolean
        ValidPortalID = False

        Select Case portalID.Trim.ToUpper
            Case "INFO"
                Response.Cookies("R4WCookie")("LoginOrigin") = "InfoPortal"
                Response.Cookies("R4WCookie").Expires = Date.Now.AddMonths(1)

                Session("InfoPortal") = "true"

                Return True
            Case "PCGREPORTING"
                Response.Cookies("R4WCookie")("LoginOrigin") = "DORLEDEXReportingPortal"
                Response.Cookies("R4WCookie").Expires = Date.Now.AddMonths(1)

                Session("DORLEDEXReportingPortal") = "true"

                Return True
            Case "LANVODOR"
                Response.Cookies("R4WCookie")("LoginOrigin") = "LanvoDorPortal"
                Response.Cookies("R4WCookie").Expires = Date.Now.AddMonths(1)

                Session("LanvoDorPortal") = "true"

                Return True
            Case Else
                Call Session.Abandon()

                Return False
        End Select
    End Function

End Class
