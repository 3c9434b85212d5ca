' Code-behind for a page that lists mail fetched from a configured mail server, lets the user
' filter, sort and page it, and edit the mail connection settings. On first load, Page_Load reads
' the stored configuration and fills the folder lists. It then builds a filter and shows a grid
' from a per-user DataTable kept in the ASP.NET Cache; that table is filled from the server only
' when auto-load is configured or the user refreshes. Filter, sort and page state live on the
' clsEmails instance, and every grid rebuild goes through BuildEmailGrid and then CalculatePaging.
' Errors from the shared helpers travel back through Sys.m_strErrors, which callers check before
' going on. Toolbar clicks are turned into an ACTION request value that Page_Load reads after its
' setup.
Imports Microsoft.VisualBasic
Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports CommonSystem
Imports clientsecurity
Public Class EmailSupport
    Inherits XForm
    Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents ltlHeader As System.Web.UI.WebControls.Literal
    Protected WithEvents MainMenu As System.Web.UI.WebControls.Literal
    Protected WithEvents ToolbarTop As Solberix.Components.Web.pinToolbar.pinToolbar
    Protected WithEvents tboReturnContact As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tboReturnAssociate As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tboConfig As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tboRefresh As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents lblTitle As System.Web.UI.WebControls.Label
    Protected WithEvents lblUser As System.Web.UI.WebControls.Label
    Protected WithEvents pnlConfig As System.Web.UI.WebControls.Panel
    Protected WithEvents lblSMTP As System.Web.UI.WebControls.Label
    Protected WithEvents txtbSMTP As System.Web.UI.WebControls.TextBox
    Protected WithEvents lblDefaultFolder As System.Web.UI.WebControls.Label
    Protected WithEvents ddlFolderDefault As System.Web.UI.WebControls.DropDownList
    Protected WithEvents Label4 As System.Web.UI.WebControls.Label
    Protected WithEvents txtbServer As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label5 As System.Web.UI.WebControls.Label
    Protected WithEvents ddlType As System.Web.UI.WebControls.DropDownList
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents txtbUserName As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label3 As System.Web.UI.WebControls.Label
    Protected WithEvents txtbPassword As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label6 As System.Web.UI.WebControls.Label
    Protected WithEvents txtbEmailAddress As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label10 As System.Web.UI.WebControls.Label
    Protected WithEvents txtbConfirm As System.Web.UI.WebControls.TextBox
    Protected WithEvents btnGrid As System.Web.UI.WebControls.Button
    Protected WithEvents btnCancel As System.Web.UI.WebControls.Button
    Protected WithEvents lblErrors As System.Web.UI.WebControls.Label
    Protected WithEvents Label7 As System.Web.UI.WebControls.Label
    Protected WithEvents lblAddlEmail As System.Web.UI.WebControls.Label
    Protected WithEvents lblFolder As System.Web.UI.WebControls.Label
    Protected WithEvents lblStartDate As System.Web.UI.WebControls.Label
    Protected WithEvents txtbStartDate As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtbAddlEmail As System.Web.UI.WebControls.TextBox
    Protected WithEvents ddlFolderSelected As System.Web.UI.WebControls.DropDownList
    Protected WithEvents lblEndDate As System.Web.UI.WebControls.Label
    Protected WithEvents txtbEndDate As System.Web.UI.WebControls.TextBox
    Protected WithEvents lblCache As System.Web.UI.WebControls.Label
    Protected WithEvents chbAllDates As System.Web.UI.WebControls.CheckBox
    Protected WithEvents rngStart As System.Web.UI.WebControls.RangeValidator
    Protected WithEvents rngEnd As System.Web.UI.WebControls.RangeValidator
    Protected WithEvents txtbCache As System.Web.UI.WebControls.TextBox
    Protected WithEvents lblCacheTime As System.Web.UI.WebControls.Label
    Protected WithEvents reqCache As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rngCache As System.Web.UI.WebControls.RangeValidator
    Protected WithEvents lblSelect As System.Web.UI.WebControls.Label
    Protected WithEvents lblCount As System.Web.UI.WebControls.Label
    Protected WithEvents lblPageSize As System.Web.UI.WebControls.Label
    Protected WithEvents txtbPageSize As System.Web.UI.WebControls.TextBox
    Protected WithEvents lblPageSize1 As System.Web.UI.WebControls.Label
    Protected WithEvents reqtxtbPageSize As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rngtxtbPageSize As System.Web.UI.WebControls.RangeValidator
    Protected WithEvents dgEmailList As System.Web.UI.WebControls.DataGrid
    Protected WithEvents dgPager As clsDataGridPager
    Protected WithEvents lblPage As System.Web.UI.WebControls.Label
    Protected WithEvents vsFilters As System.Web.UI.WebControls.ValidationSummary
    ''' <summary>
    ''' Holds the filter, sort, paging, folder and password state that the handlers read and write
    ''' across the page's methods. It is recreated on every request in Page_Load.
    ''' </summary>
    Public EmailActivities As clsEmails
    ''' <summary>
    ''' Set by SetSys in Page_Load and passed to every shared helper; its m_strErrors field is the
    ''' error channel checked after each server call.
    ''' </summary>
    Dim Sys As clsSystem
    Dim title As HtmlGenericControl
    ''' <summary>
    ''' SysRowID request value; it is carried into the toolbar, view and add URLs and used for the
    ''' return route.
    ''' </summary>
    Dim m_strSysRowID As String
    ''' <summary>
    ''' TableNumber request value; 64 and 65 choose which toolbar items are hidden and where the
    ''' return action redirects, and any other value uses the general route.
    ''' </summary>
    Dim m_lngEMLTableNumber As Long

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents lblPateSize1 As System.Web.UI.WebControls.Label

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' If SetSys fails or leaves no security object, the user is sent to the security results
        ' page and nothing else runs.
        If Not SetSys(Me, Sys) OrElse Sys.objSecurity Is Nothing Then Response.Redirect("Results.aspx?activity=security") : Exit Sub

        SetLicensingValues(Sys)
        Sys.BannerHTML = BannerString(Sys, Sys.BannerHeight, True)
        EmailActivities = New clsEmails
        EmailActivities.Sys = Sys
        ' The clsEmails instance shares the same Sys object, so this setting also holds for every
        ' later call made through Sys.
        EmailActivities.Sys.objCommonDB.ContinuousConnection = False

        If Not Request.Cookies("ScreenWidth") Is Nothing Then
            ' The screen width cookie is read only when it is present, so a first visit leaves
            ' ScreenWidth at its default.
            EmailActivities.ScreenWidth = CType(Request.Cookies("ScreenWidth").Value, Integer)
        End If
        lblErrors.Visible = False

        ltlHeader.Text = EmailActivities.Sys.BannerHTML
        'Build main menu links
        MainMenu.Text = SOLROTIAMainMenu(EmailActivities.Sys, True, "#DBEAF5", "#000080")
        ' Set cookie to show alert next time
        Response.Cookies("Message").Value = "Y"
        lblUser.Text = "Logged in user:  " & Sys.objSecurity.UserID
        m_lngEMLTableNumber = Utility.NC(GetCgiValue(Sys, "TableNumber"))
        m_strSysRowID = Utility.NC(GetCgiValue(Sys, "SysRowID"))
        ' A Folder request value overrides the folder on EmailActivities and later wins over the
        ' configured default in ConfigureFolders.
        If Utility.CC(GetCgiValue(Sys, "Folder")).Length > 0 Then EmailActivities.MailFolder = Utility.CC(GetCgiValue(Sys, "Folder"))
        Dim LoopStart As Integer = 0
        Dim LoopEnd As Integer = 0
        Dim Counter As Integer = 0
        ' Add links for contacts based on source page
        Select Case m_lngEMLTableNumber
            Case 64
                LoopStart = 3
                LoopEnd = 4
            Case 65
                LoopStart = 1
                LoopEnd = 2
            Case Else
                LoopStart = 1
                LoopEnd = 4
        End Select
        For Counter = LoopStart To LoopEnd
            ToolbarTop.Items(0).Items(Counter).Visible = False
        Next

        If Not Page.IsPostBack Then
            lblErrors.Visible = False
            pnlConfig.Visible = False
            Dim mstrEmailServer As String = ""
            Dim mstrEmailPassword As String = ""
            Dim mstrEmailAddress As String = ""
            Dim mstrEmailUserID As String = ""
            Dim mstrSMTPServer As String = ""
            Dim mstrDefaultFolder As String = "INBOX"
            Dim ServerType As String = ""
            Dim blnCached As Boolean
            Dim blnReturnValue As Boolean

            ' A False result is treated as no saved page state, so the defaults in the block below
            ' are applied.
            blnCached = BindControls()
            ' If config information is not completed let user know and display config panel
            blnReturnValue = GetConfigValues(Sys, mstrEmailServer, mstrEmailUserID, mstrEmailPassword, _
                                            ServerType, mstrEmailAddress, mstrDefaultFolder, mstrSMTPServer)
            ' When GetConfigValues reports missing settings, the form fields stay empty and only
            ' the message is shown. The code still goes on to fill the folders and the grid.
            If Not blnReturnValue Then
                lblErrors.Text = "Mail server information has not been configured or is incomplete. <BR>" _
                                & " Click Configure  to update values or see your System Administrator."
                lblErrors.Visible = True
            Else
                txtbServer.Text = mstrEmailServer
                Dim ddlSelect As ListItem = Nothing
                ' Selects the server type in ddlType by case-insensitive text match; if nothing
                ' matches, the current selection is kept.
                Me.GetSelectedIndex(ddlType, ServerType)
                txtbUserName.Text = mstrEmailUserID
                ' The password is kept on EmailActivities rather than in a text box. getEMailList
                ' and btnGrid_Click read it from there.
                EmailActivities.EmailPassword = mstrEmailPassword
                txtbEmailAddress.Text = mstrEmailAddress
                txtbSMTP.Text = mstrSMTPServer
            End If
            If Not blnCached Then
                ' The default date range runs from yesterday to today, and the page size defaults
                ' to 20 rows.
                txtbStartDate.Text = CType(Now.Date.AddDays(-1), String)
                txtbEndDate.Text = CType(Now.Date, String)
                txtbPageSize.Text = "20"
                If Utility.CC(GetCgiValue(Sys, "Folder")).Length > 0 Then
                    ConfigureFolders(ServerType, mstrEmailServer, mstrEmailUserID, EmailActivities.MailFolder, mstrEmailPassword)
                Else
                    ConfigureFolders(ServerType, mstrEmailServer, mstrEmailUserID, mstrDefaultFolder, mstrEmailPassword)
                End If
                ' If loading the folders set an error, the page stops here and skips the address
                ' prefill and the grid. The error label was already filled by ConfigureFolders.
                If Not IsNothing(Sys.m_strErrors) Then
                    Exit Sub
                End If

                If m_lngEMLTableNumber > 0 And m_strSysRowID.Length > 0 Then
                    Dim dtParentAddresses As New DataTable
                    dtParentAddresses = GetEmailAddresses(Sys, m_lngEMLTableNumber, m_strSysRowID)
                    ' Joins the parent record's addresses with a comma and a line break. For
                    ' example, two rows "first" and "second" give "first, " & vbCrLf & "second".
                    For intCtr As Integer = 0 To dtParentAddresses.Rows.Count - 1
                        txtbAddlEmail.Text &= IIf(txtbAddlEmail.Text.Length > 0, ", " & vbCrLf, "")
                        txtbAddlEmail.Text &= dtParentAddresses.Rows(intCtr).Item(0)
                    Next
                    dtParentAddresses.Dispose()
                Else
                    txtbAddlEmail.Text = ""
                End If
            End If
            ' FormatSearchCriteria also rebuilds the grid from the clause already stored, or
            ' resets paging if the address list is invalid, before it returns the new clause.
            EmailActivities.EmailWhereClause = FormatSearchCriteria()
            EmailActivities.EmailSortClause = " Received ASC"
            ' The sort clause starts ascending while the stored order is DESC, so the first header
            ' click in the sort handler switches to ASC.
            EmailActivities.EmailSortOrder = "DESC"
            Dim dtEmailList As DataTable = CType(Cache.Get("EmailCache" & Sys.objSecurity.UserID), DataTable)
            ' With no cached table for this user, mail is fetched only when CFG_AUTOLOADEMAIL is
            ' "Y"; otherwise paging is set up for zero rows and the grid stays empty.
            If IsNothing(dtEmailList) Then
                If Sys.Value("CFG_AUTOLOADEMAIL") = "Y" Then
                    getEMailList()
                    BuildEmailGrid(EmailActivities.EmailWhereClause, EmailActivities.EmailSortClause)
                Else
                    CalculatePaging(0)
                End If
            Else
                BuildEmailGrid(EmailActivities.EmailWhereClause, EmailActivities.EmailSortClause)
            End If
        Else
            ' On postback, the form values are copied into EmailActivities only when all
            ' validators pass. This happens during Load, so it runs before the control event
            ' handlers.
            Validate()
            If Me.IsValid Then
                EmailActivities.MailFolder = ddlFolderSelected.SelectedItem.Text
                EmailActivities.EMailPageSize = txtbPageSize.Text
                EmailActivities.EmailAddresses = txtbAddlEmail.Text
                EmailActivities.EmailStartDate = txtbStartDate.Text
                EmailActivities.EmailEndDate = txtbEndDate.Text
            End If
        End If

        BuildToolbarEvents()
        ' The ACTION value comes from the URL that the client toolbar script opens, so each
        ' toolbar button reloads the page with one of these three values.
        Select Case Utility.CC(GetCgiValue(Sys, "ACTION"))
            Case "RETURN"
                cmdContact_ServerClick()
            Case "CONFIGURE"
                btnConfig_ServerClick()
            Case "REFRESH"
                cmdRefresh_ServerClick()
        End Select

    End Sub
    ''' <summary>
    ''' Builds a client script with an onToolbarButtonClick(id) function. It reads the tag of the
    ''' clicked toolbar button and opens EmailList.aspx in the parent frame with a matching Action
    ''' value, plus the user, table and row values of this request.
    ''' </summary>
    Private Sub BuildToolbarEvents()
        Dim strEventCode As String = ""
        Dim RouteScript As String = "      window.open('"
        Dim ScriptClose As String = "','_parent');"
        Dim strRoute As String = ""
        strRoute = Sys.SWServerName & "EmailList.aspx?" _
                    & "UserString=" & Sys.objSecurity.UserString

        ' TableNumber is added only when it is positive and SysRowID only when it is not empty, so
        ' the reloaded page falls back to the general toolbar layout and return route when they
        ' are absent.
        If Utility.NC(m_lngEMLTableNumber) > 0 Then
            strRoute += "&TableNumber=" & m_lngEMLTableNumber
        End If

        If Utility.CC(m_strSysRowID).Length > 0 Then
            strRoute += "&SysRowID=" & HttpUtility.UrlEncode(m_strSysRowID)
        End If

        strEventCode &= " <script language='javascript'>" & _
        "  function onToolbarButtonClick(id) {" 'Begin Client Script
        strEventCode &= " var tag = __objToolbars_" & _
        ToolbarTop.ClientID & ".getElementById(id).tag;"
        strEventCode &= "if(tag == 'RETURN')" & _
            RouteScript & strRoute & _
            "&Action=RETURN" & _
            ScriptClose
        strEventCode &= "if(tag == 'CONFIGURE')" & _
            RouteScript & strRoute & _
            "&Action=CONFIGURE" & _
            ScriptClose
        strEventCode &= "if(tag == 'REFRESH')" & _
            RouteScript & strRoute & _
            "&Action=REFRESH" & _
            ScriptClose
        strEventCode &= "} </script>"
        ' The block is registered under a fixed key, so calling this more than once in one request
        ' still emits the script only once.
        ClientScript.RegisterClientScriptBlock(Me.Page.GetType(), "onToolbarEvents", strEventCode)
    End Sub
    ''' <summary>
    ''' Selects the first item whose text matches SelectedText after trimming both and ignoring
    ''' case, for example "imap4 " matches "IMAP4". If nothing matches, the selection is left
    ''' unchanged.
    ''' </summary>
    Private Sub GetSelectedIndex(ByRef ddlList As DropDownList, ByRef SelectedText As String)
        Dim i As Integer = 0
        For Each item As System.Web.UI.WebControls.ListItem In ddlList.Items
            If item.Text.ToUpper().Trim = SelectedText.ToUpper().Trim Then
                ddlList.SelectedIndex = i
                Exit For
            End If
            i += 1
        Next
    End Sub
    ''' <summary>
    ''' Only "IMAP4" loads the real folder list from the server. Any other type, or an IMAP error or
    ''' missing table, falls back to a single disabled INBOX entry.
    ''' </summary>
    Private Sub ConfigureFolders(ByVal Type As String, ByVal Server As String, ByVal User As String, ByVal Folder As String, ByVal Password As String)
        Dim dt As DataTable
        Dim iIndex As Integer
        If Type = "IMAP4" Then
            dt = New DataTable
            iIndex = 0
            ddlFolderSelected.Visible = True
            lblFolder.Visible = True
            ' GetIMAPFolders receives iIndex by reference and passes back the position to select.
            ' Both lists then get the same table and index, which
            ' ddlFolderDefault_SelectedIndexChanged relies on when it copies the index across.
            dt = GetIMAPFolders(Sys, Server, User, Password, Folder, iIndex)
            If Sys.m_strErrors Is Nothing And dt IsNot Nothing Then
                ddlFolderDefault.DataSource = dt
                ddlFolderDefault.DataBind()
                ddlFolderDefault.SelectedIndex = iIndex
                ddlFolderDefault.Enabled = True
                ddlFolderSelected.DataSource = dt
                ddlFolderSelected.DataBind()
                ddlFolderSelected.SelectedIndex = iIndex
                ddlFolderSelected.Enabled = True
                dt.Dispose()
            Else  ' If there is a error load only Inbox into the list
                lblErrors.Text = Sys.m_strErrors
                lblErrors.Visible = True
                CreateInboxDDL()
            End If
        Else    ' If type is not IMAP (in this version) load only Inbox into the list
            CreateInboxDDL()
        End If
    End Sub
    ''' <summary>
    ''' Makes sure both folder lists show INBOX and locks them. If a list already has items, INBOX
    ''' is selected by text; otherwise a single INBOX item with value 0 is added.
    ''' </summary>
    Private Sub CreateInboxDDL()
        Dim li As ListItem
        If ddlFolderDefault.Items.Count > 0 Then
            Me.GetSelectedIndex(ddlFolderDefault, "INBOX")
        Else
            li = New ListItem
            With li
                .Value = 0
                .Text = "INBOX"
                .Selected = True
            End With
            ddlFolderDefault.Items.Add(li)
        End If
        ' The list is disabled in both branches, so the user cannot change folders when IMAP is
        ' not in use.
        ddlFolderDefault.Enabled = False
        If ddlFolderSelected.Items.Count > 0 Then
            Me.GetSelectedIndex(ddlFolderSelected, "INBOX")
        Else
            li = New ListItem
            With li
                .Value = 0
                .Text = "INBOX"
                .Selected = True
            End With
            ddlFolderSelected.Items.Add(li)
        End If
        ddlFolderSelected.Enabled = False
    End Sub
    ''' <summary>
    ''' Page_Load uses the Boolean result to decide whether to apply default dates, page size and
    ''' folders. When the inner block runs, it copies any stored filter values back into the
    ''' controls; a zero page size is skipped.
    ''' </summary>
    Private Function BindControls() As Boolean
        If BindControls Then
            If EmailActivities.MailFolder IsNot Nothing Then Me.GetSelectedIndex(ddlFolderSelected, EmailActivities.MailFolder)
            If EmailActivities.EmailAddresses IsNot Nothing Then txtbAddlEmail.Text = EmailActivities.EmailAddresses
            If EmailActivities.EmailStartDate IsNot Nothing Then txtbStartDate.Text = EmailActivities.EmailStartDate
            If EmailActivities.EmailEndDate IsNot Nothing Then txtbEndDate.Text = EmailActivities.EmailEndDate
            If EmailActivities.EMailPageSize <> 0 Then txtbPageSize.Text = EmailActivities.EMailPageSize
        End If
    End Function

    Private Sub getEMailList()

        Dim dtMail As New DataTable

        'If the All Dates check box is checked then set the start/end date empty
        'This will bring all the emails in the folder
        EmailActivities.EmailStartDate = IIf(chbAllDates.Checked = True, "", txtbStartDate.Text)
        EmailActivities.EmailEndDate = IIf(chbAllDates.Checked = True, "", txtbEndDate.Text)

        ' Fetches mail using the current folder, login, stored password, server, type, dates and
        ' extra addresses. The result goes into the per-user cache and is not bound here; callers
        ' follow with BuildEmailGrid.
        dtMail = LoadEmails(Sys, ddlFolderSelected.SelectedItem.Text, txtbUserName.Text, EmailActivities.EmailPassword, txtbServer.Text, ddlType.SelectedItem.Text, EmailActivities.EmailStartDate, EmailActivities.EmailEndDate, txtbAddlEmail.Text)
        If Sys.m_strErrors Is Nothing Then
            lblErrors.Visible = False

            If Not dtMail Is Nothing Then
                ' The cache entry has a sliding expiration of the minutes typed in txtbCache. For
                ' example, 30 keeps the list while it is read at least every 30 minutes.
                Cache.Insert("EmailCache" & Sys.objSecurity.UserID, dtMail, Nothing, Caching.Cache.NoAbsoluteExpiration, TimeSpan.FromMinutes(CType(txtbCache.Text, Integer)))
                dtMail.Dispose()
            End If
        Else
            lblErrors.Text = Sys.m_strErrors
            lblErrors.Visible = True
        End If

    End Sub
    ''' <summary>
    ''' Returns the session value stored under SrchField, converted to String.
    ''' </summary>
    Function GetValue(ByVal SrchField As String) As String
        GetValue = CType(Session(SrchField), String)
    End Function
    ''' <summary>
    ''' Binds the grid to the default view of the cached table, sorted and filtered by the given
    ''' clauses. With no cache entry, or with an error already in Sys.m_strErrors, only the paging
    ''' controls are reset.
    ''' </summary>
    Private Sub BuildEmailGrid(ByVal strWhereClause As String, ByVal strSortClause As String)
        Dim dtMail As DataTable
        Dim intRecordCount As Integer
        Dim dvMail As New DataTable
        Dim dv As DataView = Nothing

        If IsNothing(Sys.m_strErrors) Then
            lblErrors.Visible = False
            dvMail = New DataTable
            intRecordCount = 0
            dtMail = CType(Cache.Get("EmailCache" & Sys.objSecurity.UserID), DataTable)
            If IsNothing(dtMail) Then
                CalculatePaging(CType(0, String))
                Exit Sub
            Else
                dvMail = dtMail
            End If

            If dvMail Is Nothing Then
                If Sys.m_strErrors Is Nothing Then
                    CalculatePaging(CType(intRecordCount, String))
                End If
                Exit Sub
            End If

            ' Sort and RowFilter take DataView expression syntax, which is the format
            ' FormatSearchCriteria builds.
            dvMail.DefaultView.Sort = strSortClause
            dvMail.DefaultView.RowFilter = strWhereClause
            intRecordCount = dvMail.DefaultView.Count()

            If intRecordCount = 0 Then
                CalculatePaging(CType(intRecordCount, String))
            Else
                ' Paging is calculated before binding so that PageSize and CurrentPageIndex are
                ' set when DataBind runs.
                CalculatePaging(CType(intRecordCount, String))
            End If

            dgEmailList.DataSource = dvMail.DefaultView
            dgEmailList.DataBind()

            ' The page label is 1-based. For example, CurrentPageIndex 0 with three pages shows
            ' "Page 1 of 3".
            If intRecordCount > 0 Then
                lblPage.Text = "Page&nbsp;" & (dgEmailList.CurrentPageIndex + 1) & "&nbsp;of&nbsp;" & dgEmailList.PageCount
            End If
        Else
            lblErrors.Text = Sys.m_strErrors
            lblErrors.Visible = True
            CalculatePaging(CType(0, String))
        End If
    End Sub
    ''' <summary>
    ''' Takes the record count as a string and sets up the paging controls. A positive count shows
    ''' the count, page size field and pager; zero hides them. It also resets the stored page when
    ''' that page would lie past the end.
    ''' </summary>
    Private Sub CalculatePaging(ByVal RecordCount As String)

        Dim x As Integer = 0
        Dim intPageSize As Integer

        If Page.IsPostBack Then
            EmailActivities.EmailCurrentPage = dgEmailList.CurrentPageIndex
        End If

        ' If the record set is > 0 calc pages else set not found message
        If CType(RecordCount, Double) > 0 Then
            lblCount.Text = "Messages Found:  " & RecordCount
            lblSelect.Visible = True
            lblPage.Visible = True
            intPageSize = CType(txtbPageSize.Text, Integer)
            dgEmailList.PageSize = intPageSize
            ' The pager is shown only when the rows do not fit on one page. x then comes from
            ' GetPageCount; otherwise x stays 0.
            If intPageSize < CType(RecordCount, Double) Then
                dgPager.Visible = True
                x = EmailActivities.GetPageCount(RecordCount, intPageSize)
            Else
                dgPager.Visible = False
            End If
            ' With x at 0 any stored page is reset to the first page. For example, 15 rows with a
            ' page size of 20 always shows page 1, and a stored page at or past the page count
            ' also goes back to page 1.
            If EmailActivities.EmailCurrentPage >= x Then
                EmailActivities.EmailCurrentPage = 0
                dgEmailList.CurrentPageIndex = 0
            Else
                dgEmailList.CurrentPageIndex = EmailActivities.EmailCurrentPage
            End If
            dgEmailList.Visible = True

            lblPageSize.Visible = True
            lblPageSize1.Visible = True
            txtbPageSize.Visible = True
        Else
            ' The "no messages match" text is shown only when a cached list exists, so an empty
            ' cache leaves the count label as it was.
            If Not IsNothing(Cache.Get("EmailCache" & Sys.objSecurity.UserID)) Then
                lblCount.Text = "<font color=red><b>No downloaded messages meet this search criteria." & _
                                "<br>Refine your search or click <i>Refresh</i> to update the message cache.</b></font>"
                dgEmailList.Visible = False
            End If
            lblPageSize.Visible = False
            lblPageSize1.Visible = False
            txtbPageSize.Visible = False
            lblSelect.Visible = False
            lblPage.Visible = False
            dgPager.Visible = False
            EmailActivities.EmailCurrentPage = 0
        End If

    End Sub
    ''' <summary>
    ''' Runs through the REFRESH action. It fetches mail again into the cache and rebuilds the grid
    ''' with the stored filter and sort, but only when validation passes.
    ''' </summary>
    Private Sub cmdRefresh_ServerClick()
        Validate()
        If Me.IsValid Then
            lblErrors.Visible = False
            getEMailList()
            BuildEmailGrid(EmailActivities.EmailWhereClause, EmailActivities.EmailSortClause)
        End If
    End Sub
    Private Sub btnConfig_ServerClick()
        pnlConfig.Visible = True
    End Sub
    ''' <summary>
    ''' Saves the configuration panel. A blank password keeps the stored one; a non-blank password
    ''' must match the confirmation, or nothing is saved.
    ''' </summary>
    Private Sub btnGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGrid.Click
        Validate()
        If Me.IsValid Then
            If txtbPassword.Text.Length > 0 Then
                If txtbPassword.Text <> txtbConfirm.Text Then
                    lblErrors.Text = "Password and password confirmation do not match. Changes were not saved."
                    lblErrors.Visible = True
                    Exit Sub
                Else
                    EmailActivities.EmailPassword = txtbPassword.Text
                End If
            End If
            ' The server type is passed by its item Value, while other calls in this page use the
            ' item Text.
            ApplyEmailConfigChanges(Sys, txtbServer.Text, txtbUserName.Text, EmailActivities.EmailPassword, _
                                    ddlType.SelectedItem.Value, txtbEmailAddress.Text, ddlFolderDefault.SelectedItem.Text, txtbSMTP.Text)
            If Sys.m_strErrors IsNot Nothing Then
                lblErrors.Text = Sys.m_strErrors
                lblErrors.Visible = True
                Exit Sub
            End If
            ' With no grid rows, the page labels and pager stay hidden after the panel closes.
            If dgEmailList.Items.Count <= 0 Then
                lblSelect.Visible = False
                lblPage.Visible = False
                dgPager.Visible = False
            End If
            lblErrors.Visible = False
            pnlConfig.Visible = False
        End If
    End Sub
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        pnlConfig.Visible = False

    End Sub
    ''' <summary>
    ''' Leaves the page through the RETURN action. It expires the message cookie, calls Cleanup for
    ''' the current server type, clears the session keys named by EmailActivities.GetProperties, and
    ''' redirects to a route chosen by the table number.
    ''' </summary>
    Private Sub cmdContact_ServerClick()
        ' Set cookie to hide alert next time
        Response.Cookies("Message").Expires = Now
        Response.Cookies("Message").Value = Nothing

        ' Clean up SMTP server connection
        Cleanup(ddlType.SelectedItem.Text)
        Dim strRoute As String = ""
        Select Case m_lngEMLTableNumber
            Case 64
                strRoute = CustomMenus(Sys, "", 1, m_strSysRowID, "") & "&UDFTab=" & Sys.Value("CFG_DEFAULTCONTACTTAB")
            Case 65
                ' For table 65 the route is built from the parent ID returned by GetParentID,
                ' which goes into both the WhereClause and the NDFContactID values.
                Dim lngContactID As Long = GetParentID(Sys, 65, m_strSysRowID)
                strRoute = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & 65 _
                           & "&SysRowID=" & m_strSysRowID _
                           & "&WhereClause=Results_ContactAssociates.ContactID=" & lngContactID _
                           & "&UserString=" & Sys.objSecurity.UserString _
                           & "&NDFContactID=" & lngContactID
            Case Else
                strRoute = Sys.SWServerName & "WAMActivities.aspx?" _
                           & "UserString=" & Sys.objSecurity.UserString
        End Select

        Dim i As Integer = 1
        Dim y As Integer = 0
        Dim prop As Collection = EmailActivities.GetProperties()
        Dim Count As Integer = prop.Count
        Dim cnt As Integer
        ' CLEAR THE SESSION OF ANY VALUES LEFT IN IT FROM THE HISTORY LINKS
        For cnt = i To Count
            For y = 0 To (Session.Count - 1)
                If Session.Keys(y) = prop(cnt) Then
                    Session.Remove(Session.Keys(y))
                    Exit For
                End If
            Next
        Next

        Response.Redirect(strRoute)
    End Sub
    ''' <summary>
    ''' Handles the grid's Search command. The search controls are found in the row that raised the
    ''' command, the criteria are passed to SearchForRecord, and the grid is rebuilt only when it
    ''' returns True.
    ''' </summary>
    Public Sub ManageRecords(ByVal sender As Object, ByVal e As DataGridCommandEventArgs) Handles dgEmailList.ItemCommand
        Dim strWhereClause As String

        If e.CommandName = "Search" Then
            Validate()
            If Me.IsValid Then
                Dim blnStatus As Boolean
                strWhereClause = ""
                Dim ddlSrchEMLAttachment As DropDownList = CType(e.Item.FindControl("ddlSrchEMLAttachment"), System.Web.UI.WebControls.DropDownList)
                Dim txtbSrchEMLFrom As TextBox = CType(e.Item.FindControl("txtbSrchEMLFrom"), System.Web.UI.WebControls.TextBox)
                Dim txtbSrchEMLReceived As TextBox = CType(e.Item.FindControl("txtbSrchEMLReceived"), System.Web.UI.WebControls.TextBox)
                Dim txtbSrchEMLSubject As TextBox = CType(e.Item.FindControl("txtbSrchEMLSubject"), System.Web.UI.WebControls.TextBox)
                Dim txtbSrchEMLTo As TextBox = CType(e.Item.FindControl("txtbSrchEMLTo"), System.Web.UI.WebControls.TextBox)
                Dim txtbSrchEMLFolder As TextBox = CType(e.Item.FindControl("txtbSrchEMLFolder"), System.Web.UI.WebControls.TextBox)
                blnStatus = EmailActivities.SearchForRecord(ddlSrchEMLAttachment.SelectedValue, txtbSrchEMLFrom.Text.Trim, txtbSrchEMLReceived.Text.Trim, txtbSrchEMLSubject.Text.Trim, txtbSrchEMLTo.Text.Trim, txtbSrchEMLFolder.Text.Trim)
                If blnStatus Then
                    strWhereClause &= FormatSearchCriteria()
                    EmailActivities.EmailWhereClause = strWhereClause
                    ' Falls back to "Received ASC" when no sort clause has been stored.
                    Dim strEmailSortClause As String = IIf(EmailActivities.EmailSortClause <> "", EmailActivities.EmailSortClause, "Received ASC")
                    BuildEmailGrid(strWhereClause, strEmailSortClause)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the link for viewing one message in a popup. SysRowID and the folder are URL-encoded,
    ''' while fldval is added as it is.
    ''' </summary>
    Public Function GetViewURL(ByRef fldval As String) As String
        GetViewURL = Sys.SWServerName & "ViewEmail.aspx?" _
                    & "MsgID=" & fldval _
                    & "&TableNumber=" & m_lngEMLTableNumber _
                    & "&SysRowID=" & HttpUtility.UrlEncode(m_strSysRowID) _
                    & "&UserString=" & Sys.objSecurity.UserString _
                    & "&Folder=" & HttpUtility.UrlEncode(ddlFolderSelected.SelectedItem.Text)
    End Function
    ''' <summary>
    ''' Builds the link that opens a new record form for table 57 with the message ID, tab 5, the
    ''' row, folder and server type.
    ''' </summary>
    Public Function GetAddURL(ByRef fldval As String) As String
        GetAddURL = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & 57 _
                    & "&Activity=NEW&FormOnly=Y&MsgID=" & fldval _
                    & "&UDFTab=5" _
                    & "&SysRowID=" & HttpUtility.UrlEncode(m_strSysRowID) _
                    & "&UserString=" & Sys.objSecurity.UserString _
                    & "&Folder=" & HttpUtility.UrlEncode(ddlFolderSelected.SelectedItem.Text) _
                    & "&MType=" & ddlType.SelectedItem.Text
    End Function
    ''' <summary>
    ''' Public way to rebuild the grid with the stored filter and sort clauses.
    ''' </summary>
    Public Sub BindDataGrid()
        BuildEmailGrid(EmailActivities.EmailWhereClause, EmailActivities.EmailSortClause)
    End Sub
    Private Sub EmailItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgEmailList.ItemCreated
        ' DataItem is set only while the grid is being data-bound, so the popup scripts are added
        ' only on requests that bind the grid, and only to normal and alternating rows.
        If Not IsNothing(e.Item.DataItem) Then
            If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
                Dim ibAdd As ImageButton = CType(e.Item.FindControl("ibAdd"), System.Web.UI.WebControls.ImageButton)
                ' Ending the script with "return false" stops the image button from posting back
                ' after it opens the popup.
                ibAdd.Attributes.Add("onclick", "window.open('" & _
                    GetAddURL(e.Item.DataItem("EmailID")) & "','AddActivity','height=560,width=750,status=yes,toolbar=no,menubar=no,location=no,scrollbars=yes,resizable=yes,top=25,left=25,dependent=yes');return false;")
                Dim ibView As ImageButton = CType(e.Item.FindControl("ibView"), System.Web.UI.WebControls.ImageButton)
                ibView.Attributes.Add("onclick", "window.open('" & _
                    GetViewURL(e.Item.DataItem("EmailID")) & "','ViewMessage','height=560,width=750,status=yes,toolbar=no,menubar=no,location=no,scrollbars=yes,resizable=yes,top=25,left=25,dependent=yes');return false;")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each sort click flips the stored order whatever the column. For example, with order DESC,
    ''' clicking "From" stores " From ASC"; the next click on any column gives DESC.
    ''' </summary>
    Private Sub dgReportList_SortEventHandler(ByVal sender As Object, ByVal e As DataGridSortCommandEventArgs) Handles dgEmailList.SortCommand
        Dim strSortClause As String
        Dim strSortOrder As String
        Dim strWhereClause As String

        'Required for dg sorting
        Validate()
        If Me.IsValid Then
            strWhereClause = EmailActivities.EmailWhereClause
            If EmailActivities.EmailSortOrder = "DESC" Then
                EmailActivities.EmailSortOrder = "ASC"
                strSortOrder = " ASC"
            Else
                EmailActivities.EmailSortOrder = "DESC"
                strSortOrder = " DESC"
            End If
            strSortClause = " " & e.SortExpression & strSortOrder
            EmailActivities.EmailSortClause = strSortClause
            BuildEmailGrid(strWhereClause, strSortClause)
        End If
    End Sub
    ''' <summary>
    ''' Shared handler for the date, all-dates, page size and address fields. It updates the stored
    ''' values, rebuilds the filter through FormatWhereClause and then rebuilds the grid, or shows
    ''' the address error.
    ''' </summary>
    Private Sub ValuesChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbAllDates.CheckedChanged, txtbPageSize.TextChanged, txtbEndDate.TextChanged, txtbStartDate.TextChanged, txtbAddlEmail.TextChanged
        Validate()
        If Me.IsValid Then
            EmailActivities.EMailPageSize = CType(txtbPageSize.Text, Integer)
            EmailActivities.EmailAddresses = txtbAddlEmail.Text
            ' Checking all dates clears and locks both date fields. Unchecking it refills an empty
            ' start with yesterday and an empty end with one day after the start.
            If chbAllDates.Checked Then
                txtbStartDate.Text = ""
                txtbEndDate.Text = ""
                txtbStartDate.Enabled = False
                txtbEndDate.Enabled = False
            Else
                If txtbStartDate.Text = "" Then txtbStartDate.Text = CType(Now.Date.AddDays(-1), String)
                If txtbEndDate.Text = "" Then txtbEndDate.Text = CType(CType(txtbStartDate.Text, DateTime).AddDays(1), String)
                txtbStartDate.Enabled = True
                txtbEndDate.Enabled = True
            End If
            EmailActivities.EmailStartDate = IIf(chbAllDates.Checked = True, "", txtbStartDate.Text)
            EmailActivities.EmailEndDate = IIf(chbAllDates.Checked = True, "", txtbEndDate.Text)
            EmailActivities.EmailWhereClause = EmailActivities.FormatWhereClause(txtbAddlEmail.Text, ddlFolderSelected.SelectedItem.Text, txtbStartDate.Text, txtbEndDate.Text)
            ' FormatWhereClause returns the text "InvalidEmail" when the address list fails its
            ' check; that text is cleared and never used as a filter.
            If EmailActivities.EmailWhereClause = "InvalidEmail" Then
                EmailActivities.EmailWhereClause = ""
                lblErrors.Text = "You have entered an invalid Email address."
                lblErrors.Visible = True
                CalculatePaging(CType(0, String))
            Else
                lblErrors.Visible = False
                BuildEmailGrid(EmailActivities.EmailWhereClause, EmailActivities.EmailSortClause)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Changing the folder always fetches mail again, because the cache holds a single list per
    ''' user and not one list per folder.
    ''' </summary>
    Private Sub SelectedFolderChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlFolderSelected.SelectedIndexChanged
        Validate()
        If Me.IsValid Then
            EmailActivities.MailFolder = ddlFolderSelected.SelectedItem.Text
            getEMailList()
            BuildEmailGrid(EmailActivities.EmailWhereClause, EmailActivities.EmailSortClause)
        End If

    End Sub
    ''' <summary>
    ''' Builds a DataView RowFilter expression. It starts from FormatWhereClause on the address,
    ''' folder and dates, then appends the grid search criteria stored on EmailActivities, each
    ''' joined with AND only when the clause is not empty.
    ''' </summary>
    Private Function FormatSearchCriteria() As String
        Dim strWhereClause As String
        Dim strValue As String
        strWhereClause = ""

        strWhereClause = EmailActivities.FormatWhereClause(txtbAddlEmail.Text, ddlFolderSelected.SelectedItem.Text, txtbStartDate.Text, txtbEndDate.Text)
        If strWhereClause = "InvalidEmail" Then
            strWhereClause = ""
            EmailActivities.EmailWhereClause = ""
            lblErrors.Text = "You have entered an invalid Email address."
            lblErrors.Visible = True
            CalculatePaging(CType(0, String))
        Else
            lblErrors.Visible = False
            ' Before returning, this also rebuilds the grid using the clause already stored on
            ' EmailActivities, not the one being built here.
            BuildEmailGrid(EmailActivities.EmailWhereClause, EmailActivities.EmailSortClause)
        End If

        If EmailActivities.ddlSrchEMLAttachment <> Nothing Then
            strValue = CType(EmailActivities.ddlSrchEMLAttachment, String)
            ' Attachment search value 1 adds "Attachment = 1" and 2 adds "Attachment = 0"; any
            ' other value adds nothing.
            Select Case strValue
                Case 1
                    strWhereClause &= IIf(strWhereClause.Length = 0, "", " AND ") & "Attachment = 1"
                Case 2
                    strWhereClause &= IIf(strWhereClause.Length = 0, "", " AND ") & "Attachment = 0"
                Case Else
            End Select
        End If

        If EmailActivities.txtbSrchEMLFrom <> Nothing Then
            If EmailActivities.txtbSrchEMLFrom <> "" Then
                ' Single quotes are doubled so the value stays inside the quoted LIKE pattern. For
                ' example, O'Neil gives '%O''Neil%'.
                strValue = "'%" & Replace(EmailActivities.txtbSrchEMLFrom, "'", "''") & "%'"
                strWhereClause &= IIf(strWhereClause.Length = 0, "", " AND ") & "From LIKE (" & strValue & ") "
            End If
        End If

        If EmailActivities.txtbSrchEMLReceived <> Nothing Then
            If EmailActivities.txtbSrchEMLReceived <> "" Then
                strValue = EmailActivities.txtbSrchEMLReceived
                ' Any # characters are removed from the date, since the DataView expression puts
                ' dates between # signs.
                strWhereClause &= IIf(strWhereClause.Length = 0, "", " AND ") & "Received = #" & Replace(strValue, "#", "") & "#"
            End If
        End If

        If EmailActivities.txtbSrchEMLSubject <> Nothing Then
            If EmailActivities.txtbSrchEMLSubject <> "" Then
                strValue = "'%" & Replace(EmailActivities.txtbSrchEMLSubject, "'", "''") & "%'"
                strWhereClause &= IIf(strWhereClause.Length = 0, "", " AND ") & "Subject LIKE (" & strValue & ") "
            End If
        End If

        If EmailActivities.txtbSrchEMLTo <> Nothing Then
            If EmailActivities.txtbSrchEMLTo <> "" Then
                strValue = "'%" & Replace(EmailActivities.txtbSrchEMLTo, "'", "''") & "%'"
                strWhereClause &= IIf(strWhereClause.Length = 0, "", " AND ") & "To LIKE (" & strValue & ") "
            End If
        End If

        If EmailActivities.txtbSrchEMLFolder <> Nothing Then
            If EmailActivities.txtbSrchEMLFolder <> "" Then
                strValue = "'%" & Replace(EmailActivities.txtbSrchEMLFolder, "'", "''") & "%'"
                strWhereClause &= IIf(strWhereClause.Length = 0, "", " AND ") & "Folder LIKE (" & strValue & ") "
            End If
        End If

        ' The clause is always at least an empty string when returned.
        If strWhereClause Is Nothing Then strWhereClause = ""
        Return strWhereClause

    End Function
    ''' <summary>
    ''' Loads the folders again for the newly chosen server type, using a newly typed password if
    ''' one was entered and the current default folder as the one to select.
    ''' </summary>
    Private Sub ddlType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlType.SelectedIndexChanged
        Validate()
        If Me.IsValid Then
            If txtbPassword.Text <> "" Then EmailActivities.EmailPassword = txtbPassword.Text
            ConfigureFolders(ddlType.SelectedItem.Text, txtbServer.Text, txtbUserName.Text, ddlFolderDefault.SelectedItem.Text, EmailActivities.EmailPassword)
        End If
    End Sub
    ''' <summary>
    ''' Copies the default folder's position onto the selected folder list; both lists are filled
    ''' from the same source, so the positions line up.
    ''' </summary>
    Private Sub ddlFolderDefault_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlFolderDefault.SelectedIndexChanged
        Validate()
        If Me.IsValid Then
            ddlFolderSelected.SelectedIndex = ddlFolderDefault.SelectedIndex
        End If
    End Sub
End Class
