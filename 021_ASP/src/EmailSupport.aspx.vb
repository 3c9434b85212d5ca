' Lets a signed-in user view and change the stored mail server settings (SMTP host, user name and
' password) and builds navigation links for menu entries. Page_Load binds the session's clsSystem
' to Sys, hands it to a new clsEmails, fills the text boxes from GetConfigValuesNew on the first
' request only, and registers the toolbar script on every request. btnGrid_Click checks the
' password against its confirmation, or reuses the stored password when the box is empty, then
' writes through ApplyEmailConfigChangesNew and reports Sys.m_strErrors. btnCancel_Click reloads
' the stored values over whatever was posted. GetLinkNew wraps CustomMenusNew, which maps a menu
' row ID to a URL or a javascript alert, and adds access and module checks on top.
Imports System.Configuration

Partial Class EmailSupport
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState
    ''' <summary>
    ''' Created anew in every Page_Load, and a page object lives for one request, so an
    ''' EmailPassword set on the first load is not there on a postback; the click handlers set it
    ''' again themselves.
    ''' </summary>
    Public EmailActivities As clsEmails
    Dim Sys As CommonSystem.clsSystem
    ''' <summary>
    ''' Read from the request in Page_Load; BuildToolbarEvents uses it, and it is added to the grid
    ''' URL only when its length is non-zero.
    ''' </summary>
    Dim m_strSysRowID As String
    ''' <summary>
    ''' Read from the request in Page_Load; BuildToolbarEvents adds it to the grid URL only when it
    ''' is greater than zero.
    ''' </summary>
    Dim m_lngEMLTableNumber As Long

    ' Required by the Web Form Designer.
    Private designerPlaceholderDeclaration As System.Object

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub

    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'Required by the Web Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs before the button click handlers on a postback, so Sys, EmailActivities and the two
    ''' request values are already set when those handlers run.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strSMTP As String
        Dim strUserName As String
        Dim strPassword As String
        Dim strStatus As String
        Dim strResponse As String
        Dim strBox As String

        Dim oCriteria As System.Web.UI.WebControls.ListItem
        Dim ErrMsg As String

        ' OrElse stops at the first true side. The page goes to the security screen when the session cannot be
        ' set up or carries no security object.
        If Not ResultsCommon.SetSys(Me, Sys) OrElse Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
        Else
            ResultsCommon.SetLicensingValues(Sys)
            Sys.BannerHTML = ResultsCommon.BannerString(Sys, Sys.BannerHeight, True)

            EmailActivities = New clsEmails
            EmailActivities.Sys = Sys
            EmailActivities.Sys.objCommonDB.ContinuousConnection = False
            ' The cookie is optional, but when it is present CInt throws on a value that is not
            ' numeric.
            If Not Request.Cookies("ScreenWidth") Is Nothing Then
                EmailActivities.ScreenWidth = CInt(Request.Cookies("ScreenWidth").Value)
            End If
            lblErrors.Visible = False
            lblUser.Text = "Logged in user:  " & Sys.objSecurity.UserID
            ' BuildToolbarEvents calls ToString on this session value and would fail on Nothing,
            ' so a missing value is treated as a timed-out session and Return keeps the rest of
            ' the load from running.
            If Session("currentLink") Is Nothing Then
                Response.Redirect("Results.aspx?Activity=Timeout")
                Return
            End If
            ' Kept in m_lngEMLTableNumber for BuildToolbarEvents; CLng throws if the converted
            ' request value is not numeric.
            m_lngEMLTableNumber = CLng(NC(GetCgiValue(Sys, "TableNumber")))
            m_strSysRowID = NC(GetCgiValue(Sys, "SysRowID"))

            lblErrors.Visible = False
            strSMTP = ""
            strUserName = ""
            strPassword = ""
            strStatus = ""
            strResponse = ""
            strBox = "INBOX"
            ErrMsg = ""
            ' The stored values are written only on the first GET, so on a postback the user's
            ' typed edits survive Page_Load and reach btnGrid_Click.
            If Not Me.Page.IsPostBack Then
                ' On failure the text boxes keep their markup defaults and only the error label
                ' shows.
                If Not GetConfigValuesNew(Sys, strSMTP, strUserName, strPassword) Then
                    lblErrors.Text = "Mail server information has not been configured or is incomplete. <BR> Click Configure  to update values or see your System Administrator."
                    lblErrors.Visible = True
                Else
                    txtbSMTP.Text = strSMTP
                    oCriteria = Nothing
                    txtbUserName.Text = strUserName
                    ' The password is never put back into a text box; it is held only on
                    ' EmailActivities for this request.
                    EmailActivities.EmailPassword = strPassword
                End If
            End If

            ' Called on postbacks as well, so the Return button keeps its script after every round
            ' trip.
            BuildToolbarEvents()
        End If
    End Sub
    ''' <summary>
    ''' Registers the client handler for the top toolbar, and also assembles a return URL to
    ''' EmailList.aspx from the user string, the table number and the row ID.
    ''' </summary>
    Private Sub BuildToolbarEvents()
        Dim sScript As String
        Dim sWindowOpen As String
        Dim sWindowClose As String

        sScript = ""
        sWindowOpen = "      window.open('"
        sWindowClose = "','_parent');"
        Dim sGridURL As String = ""

        ' Return to Contact Screen
        sGridURL = Sys.SWServerName & "EmailList.aspx?UserString=" & Sys.objSecurity.UserString
        ' A zero or negative table number adds no TableNumber parameter.
        If NC(m_lngEMLTableNumber) > 0 Then
            sGridURL = sGridURL + "&TableNumber=" & CStr(m_lngEMLTableNumber)
        End If
        If CC(m_strSysRowID).Length > 0 Then
            sGridURL = sGridURL + "&SysRowID=" & m_strSysRowID
        End If
        ' Single quotes in the extra parameters become backticks so the text cannot close a
        ' single-quoted JavaScript literal. Example: table 64 and row ID ABC give
        ' "EmailList.aspx?UserString=<user>&TableNumber=64&SysRowID=ABC" after the server name,
        ' followed by those parameters.
        sGridURL = sGridURL + Replace(XFormsParameters(), "'", "`")

        ' The script looks up the clicked button's tag on the client toolbar object, whose name is
        ' built from ToolbarTop.ClientID; only the tag RETURN does anything.
        sScript = sScript & " <script language='javascript'>  function onToolbarButtonClick(id) {"
        sScript += " var tag = __objToolbars_" & Me.ToolbarTop.ClientID & ".getElementById(id).tag;"
        ' The session link is placed raw inside single quotes. Example: a link of Results.aspx?x=1
        ' yields "if(tag == 'RETURN') window.open('Results.aspx?x=1','_parent');".
        sScript += "if(tag == 'RETURN')" & sWindowOpen & Session("currentLink").ToString & sWindowClose
        sScript += "} </script>"

        ' ClientScriptManager ignores a second block with the same type and key, so the call from
        ' btnCancel_Click after Page_Load adds nothing twice.
        Page.ClientScript.RegisterClientScriptBlock(Me.Page.GetType(), "onToolbarEvents", sScript)
    End Sub

    ''' <summary>
    ''' Saves the SMTP host, user name and password shown on the form.
    ''' </summary>
    Private Sub btnGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGrid.Click

        ' Nothing is saved while any validator on the page fails.
        Page.Validate()
        If Page.IsValid Then
            ' An empty password box means "keep the stored password"; a filled one must match the
            ' confirmation box exactly.
            If Me.txtbPassword.Text.Length > 0 Then
                ' A mismatch leaves the method before anything is written, so the host and user
                ' name edits are not saved either.
                If Me.txtbPassword.Text <> Me.txtbConfirm.Text Then
                    lblErrors.Text = "Password and password confirmation do not match. Changes were not saved."
                    lblErrors.Visible = True
                    Exit Sub
                Else
                    EmailActivities.EmailPassword = Me.txtbPassword.Text
                End If
            Else
                ' Page_Load does not load the password on a postback, so it is fetched here; if
                ' GetConfigValuesNew returns False, this method does not set EmailPassword.
                Dim strStoredSMTP As String = ""
                Dim strStoredUserName As String = ""
                Dim strStoredPassword As String = ""
                If GetConfigValuesNew(Sys, strStoredSMTP, strStoredUserName, strStoredPassword) Then
                    EmailActivities.EmailPassword = strStoredPassword
                End If
            End If

            ' The stored host and user name are replaced by the text box contents, even when those
            ' are empty.
            ApplyEmailConfigChangesNew(Sys, Me.txtbSMTP.Text, Me.txtbUserName.Text, EmailActivities.EmailPassword)

            ' Success is judged only by m_strErrors being Nothing; any other value, even an empty
            ' string, takes the error branch and is shown as the label text.
            If Not Sys.m_strErrors Is Nothing Then
                lblErrors.Text = Sys.m_strErrors
                lblErrors.Visible = True
            Else
                lblErrors.Text = "Updating Email Configuration Successfully."
                lblErrors.Visible = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Throws away the user's edits by reading the stored settings again, without the IsPostBack
    ''' check Page_Load uses, so the posted host and user name are overwritten.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Dim strSMTP As String
        Dim strUserName As String
        Dim strPassword As String
        Dim strStatus As String
        Dim strResponse As String
        Dim strBox As String

        Dim strConfirm As String
        Dim oCriteria As System.Web.UI.WebControls.ListItem
        Dim blnSuc As Boolean

        strSMTP = ""
        strUserName = ""
        strPassword = ""
        strStatus = ""
        strResponse = ""
        strBox = "INBOX"
        strConfirm = ""

        ' The password and confirmation boxes are not touched; only EmailActivities receives the
        ' stored password.
        blnSuc = GetConfigValuesNew(Sys, strSMTP, strUserName, strPassword)
        If blnSuc = False Then
            lblErrors.Text = "Mail server information has not been configured or is incomplete. <BR> Click Configure  to update values or see your System Administrator."
            lblErrors.Visible = True
        Else
            oCriteria = Nothing
            txtbUserName.Text = strUserName
            EmailActivities.EmailPassword = strPassword
            txtbSMTP.Text = strSMTP
        End If

        BuildToolbarEvents()
    End Sub

    ''' <summary>
    ''' Turns a menu row ID into a final link. It starts from CustomMenusNew's URL, falls back to
    ''' screenLink when that is empty, then applies the field6 access check, a server prefix for
    ''' relative links and read-only handling.
    ''' </summary>
    Private Function GetLinkNew(ByRef Sys As CommonSystem.clsSystem, ByVal RowID As Integer, ByVal screenLink As String, ByVal field6 As Integer) As String
        Dim strNewLink As String
        Dim CReadOnly As Boolean
        CReadOnly = False

        ' No row ID is passed to CustomMenusNew, so its result never carries a SysRowID parameter.
        strNewLink = Me.CustomMenusNew(Sys, RowID, "", "", 0)
        CReadOnly = False
        ' Any result containing "javascript", such as a module-gated alert from CustomMenusNew, is
        ' swapped for the edition alert at the end before any access check.
        If strNewLink.IndexOf("javascript") < 0 Then
            ' A field6 of zero skips the access check. Otherwise ValidUser decides access and gets
            ' CReadOnly, which is reset to False just before and read again by the read-only block
            ' below.
            If field6 = 0 OrElse Sys.objSecurity.ValidUser(field6, CReadOnly) Then
                If Len(strNewLink) > 0 Then
                    ' Example: RowID 1 gives the contacts URL with "&MenuRowID=1" added.
                    strNewLink = strNewLink & "&MenuRowID=" & Convert.ToString(RowID)
                Else
                    ' For these five field6 values an empty menu URL falls back to screenLink only
                    ' when IsModuleInstalled reports PRO; otherwise the result is the edition
                    ' alert.
                    If field6 = 550 Or field6 = 555 Or field6 = 445 Or field6 = 565 Or field6 = 455 Then
                        If IsModuleInstalled(Sys, "PRO", False) = False Then
                            strNewLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                        Else
                            strNewLink = Trim(screenLink)
                            If Len(strNewLink) > 0 Then
                                ' The separator depends on whether screenLink already has a query.
                                ' "Page.aspx" becomes "Page.aspx?UserString=<user>&MenuRowID=9",
                                ' while "Page.aspx?a=1" becomes
                                ' "Page.aspx?a=1&UserString=<user>&MenuRowID=9".
                                If InStr(strNewLink, "?") > 0 Then strNewLink = strNewLink & "&" Else strNewLink = strNewLink & "?"
                                strNewLink = strNewLink & "UserString=" & Sys.objSecurity.UserString & "&MenuRowID=" & Convert.ToString(RowID)
                            End If
                        End If
                    Else
                        strNewLink = Trim(screenLink)
                        If Len(strNewLink) > 0 Then
                            If InStr(strNewLink, "?") > 0 Then strNewLink = strNewLink & "&" Else strNewLink = strNewLink & "?"
                            strNewLink = strNewLink & "UserString=" & Sys.objSecurity.UserString & "&MenuRowID=" & Convert.ToString(RowID)
                        End If
                    End If
                End If
                ' Links that do not begin with HTTP in any letter case, and are not javascript,
                ' get the server name in front. Row IDs 10, 15 and 23 are replaced outright by the
                ' Results.aspx link for the user.
                If Not UCase(Left(strNewLink, 4)) = "HTTP" And strNewLink.IndexOf("javascript") < 0 Then
                    If RowID = 10 Or RowID = 15 Or RowID = 23 Then
                        strNewLink = Sys.SWServerName & "Results.aspx?UserString=" & Sys.objSecurity.UserString
                    Else
                        strNewLink = Sys.SWServerName & strNewLink
                    End If
                End If
                ' For a read-only user, the listed row IDs are refused entirely and every other
                ' link gets "&ViewOnly=Y".
                If CReadOnly Then
                    If RowID = 7 Or RowID = 15 Or RowID = 16 Or RowID = 23 Or RowID = 45 Or RowID = 46 Or RowID = 48 Or RowID = 51 Then
                        strNewLink = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                    Else
                        strNewLink = strNewLink & "&ViewOnly=Y"
                    End If
                End If
            Else
                ' A non-zero field6 that ValidUser rejects yields the access-rights alert.
                strNewLink = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
            End If
        Else
            strNewLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
        End If
        GetLinkNew = strNewLink
    End Function

    ''' <summary>
    ''' Maps a menu row ID to a URL under Sys.SWServerName, or to a javascript alert when a
    ''' PRO-gated entry is not installed. A row ID with no Case leaves strMenu empty, so a non-empty
    ''' v_strSysRowID then produces just "&amp;SysRowID=...".
    ''' </summary>
    Public Function CustomMenusNew(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngRowID As Long, Optional ByVal v_strSysRowID As String = "", Optional ByVal v_strParentID As String = "", Optional ByVal v_intUDFTab As Integer = 0) As String
        Dim strMenu As String = ""
        Dim lngTableNumber As Long = 0

        Select Case v_lngRowID
            Case 0, 66
                strMenu = Sys.SWServerName & "ResultsHome.aspx?UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 0
                strMenu = strMenu & "&ActType=Clear&Activity=MENU"
            Case 1
                strMenu = Sys.SWServerName & "RENVAREL_Contacts.aspx?UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 64
            Case 2, 70
                strMenu = Sys.SWServerName & "Results.aspx?Activity=Security"
                strMenu = strMenu & "&ActType=Clear&TimeString=" & Format(Now, "yyyyMMddHHmmss")   ' Setting Timestring value to current value so that page always loads based on time stamp
            Case 3
                ' When the module is missing, the alert string makes GetLinkNew return its own
                ' edition alert, because the result contains "javascript".
                If IsModuleInstalled(Sys, "PRO", True) Then
                    strMenu = Sys.SWServerName & "RENVAREL_Invoices.aspx?UserString=" & Sys.objSecurity.UserString
                    lngTableNumber = 62
                Else
                    strMenu = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If
            Case 4
                If IsModuleInstalled(Sys, "PRO", True) Then
                    strMenu = Sys.SWServerName & "RENVAREL_Payments.aspx?UserString=" & Sys.objSecurity.UserString
                    lngTableNumber = 61
                Else
                    strMenu = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If
            Case 5
                If IsModuleInstalled(Sys, "PRO", True) Then
                    strMenu = Sys.SWServerName & "RENVAREL_Products.aspx?UserString=" & Sys.objSecurity.UserString
                    lngTableNumber = 60
                Else
                    strMenu = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If
            Case 6
                If IsModuleInstalled(Sys, "PRO", True) Then
                    strMenu = Sys.SWServerName & "RENVAREL_Expenses.aspx?UserString=" & Sys.objSecurity.UserString
                    lngTableNumber = 59
                Else
                    strMenu = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If
            Case 7
                ' AppSettings.Get returns Nothing for a missing key, and calling ToString on it
                ' throws. Cases 15 and 16 concatenate Nothing directly instead, which leaves the
                ' table number empty.
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=" & ConfigurationManager.AppSettings.Get("Contacts").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                lngTableNumber = 64
            Case 12
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=" & 73 & "&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 73
            Case 13
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=33&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 33
            Case 14
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=14&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 14
            Case 15
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=" & ConfigurationManager.AppSettings.Get("Activities") & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
            Case 16
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=" & ConfigurationManager.AppSettings.Get("Quotes") & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"

            Case 17
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=16&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 16
            Case 18
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=17&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 17
            Case 19
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=18&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 18
            Case 20
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=11&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 11
            Case 21
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=12&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 12
            Case 22
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=10&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 10
            Case 23
                If IsModuleInstalled(Sys, "PRO", True) Then
                    strMenu = Sys.SWServerName & "Results.aspx?TableNumber=" & ConfigurationManager.AppSettings.Get("Invoices").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                    lngTableNumber = 62
                Else
                    strMenu = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If
            Case 24
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=29&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 29
            Case 25
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=23&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 23
            Case 26
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=9&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 9
            Case 27
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=8&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 8
            Case 28
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=15&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 15
            Case 29
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=4&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 4
            Case 30
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=5&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 5
            Case 31
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=25&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 25
            Case 32
                ' Whatever SecurityUsers returns is used as is, without the server name prefix the
                ' other cases add.
                strMenu = SecurityHTML.SecurityUsers(Sys, False)
            Case 33
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=" & 1 & "&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 1
            Case 45
                strMenu = Sys.SWServerName & "Results.aspx?tablenumber=" & ConfigurationManager.AppSettings.Get("SaleOpportunities").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
            Case 71, 82
                strMenu = Sys.SWServerName & "WAMActivities.aspx?UserString=" & Sys.objSecurity.UserString
            Case 46
                If IsModuleInstalled(Sys, "PRO", True) Then
                    strMenu = Sys.SWServerName & "Results.aspx?tablenumber=" & ConfigurationManager.AppSettings.Get("Expense").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                    lngTableNumber = 59
                Else
                    strMenu = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 61
                strMenu = Sys.SWServerName & "Calendar.aspx?UserString=" & Sys.objSecurity.UserString
            Case 47
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=" & 57 & "&UserString=" & Sys.objSecurity.UserString

                ' Zero selects the configured default tab from
                ' Sys.Value("CFG_DEFAULTACTIVITYTAB"); any other value is used as is. Example: 3
                ' gives "&UDFTab=3".
                If v_intUDFTab = 0 Then
                    strMenu &= "&UDFTab=" & Sys.Value("CFG_DEFAULTACTIVITYTAB")
                Else
                    strMenu = strMenu & "&UDFTab=" & v_intUDFTab
                End If
                lngTableNumber = 57
            Case 48
                strMenu = Sys.SWServerName & "Results.aspx?tablenumber=" & ConfigurationManager.AppSettings.Get("ServiceOrders").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                lngTableNumber = 63
            Case 49
                strMenu = Sys.SWServerName & "RENVAREL_Projects.aspx?UserString=" & Sys.objSecurity.UserString
            Case 68, 100
                ' The HelpFile setting is the file name after WebHelp/, and its query starts with
                ' UserString.
                strMenu = Sys.SWServerName & "WebHelp/" & ConfigurationManager.AppSettings.Get("HelpFile").ToString() & "?UserString=" & Sys.objSecurity.UserString
            Case 51
                strMenu = Sys.SWServerName & "Results.aspx?tablenumber=" & ConfigurationManager.AppSettings.Get("Project").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
            Case 52
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=78&UserString=" & Sys.objSecurity.UserString
            Case 53
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=80&UserString=" & Sys.objSecurity.UserString
            Case 54
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=79&UserString=" & Sys.objSecurity.UserString
            Case 56
                strMenu = Sys.SWServerName & "Results.aspx?TableNumber=120&UserString=" & Sys.objSecurity.UserString
            Case 58, 79
                strMenu = Sys.SWServerName & "Timesheet.aspx?UserString=" & Sys.objSecurity.UserString
            Case 60
                strMenu = Sys.SWServerName & "RENVAREL_Activities.aspx?UserString=" & Sys.objSecurity.UserString
            Case 62
                strMenu = Sys.SWServerName & "results.aspx?TableNumber=119&UserString=" & Sys.objSecurity.UserString
            Case 65
                strMenu = Sys.SWServerName & "results.aspx?TableNumber=116&UserString=" & Sys.objSecurity.UserString
            Case 67
                strMenu = Sys.SWServerName & "results.aspx?TableNumber=103&UserString=" & Sys.objSecurity.UserString
            Case 69
                strMenu = Sys.SWServerName & "results.aspx?TableNumber=92&UserString=" & Sys.objSecurity.UserString
            Case 73
                strMenu = Sys.SWServerName & "results.aspx?TableNumber=93&UserString=" & Sys.objSecurity.UserString
            Case 75
                strMenu = Sys.SWServerName & "RENVAREL_Quotes.aspx?UserString=" & Sys.objSecurity.UserString
            Case 76
                strMenu = Sys.SWServerName & "RENVAREL_SalesOpps.aspx?UserString=" & Sys.objSecurity.UserString
            Case 77
                strMenu = Sys.SWServerName & "RENVAREL_Quotes.aspx?UserString=" & Sys.objSecurity.UserString
            Case 80
                strMenu = Sys.SWServerName & "RENVAREL_Expenses.aspx?UserString=" & Sys.objSecurity.UserString
            Case 81
                strMenu = Sys.SWServerName & "RENVAREL_ServiceOrders.aspx?UserString=" & Sys.objSecurity.UserString
            Case 83
                strMenu = Sys.SWServerName & "results.aspx?TableNumber=96&UserString=" & Sys.objSecurity.UserString
        End Select

        ' Length is read directly, so passing Nothing instead of relying on the default empty
        ' string would throw.
        If v_strSysRowID.Length > 0 Then
            strMenu = strMenu & "&SysRowID=" & v_strSysRowID
        End If

        Return strMenu
    End Function

End Class
