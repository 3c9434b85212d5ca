' Lists mail-merge letter documents in a sortable, paged grid and sends each row action to a
' document editor, a preview page or a delete. Page_Load checks security, builds the banner and
' menu, creates a clsMailMerge, copies query-string context into it (table number, row id,
' project, contact, associate and invoice ids), and on first load sets defaults, toolbar
' visibility and the filter before LoadLetters binds the grid. Filter, sort and paging values are
' kept on the MailMerge object. Each refilter path rebuilds DocsWhereClause from FormatWhereClause
' plus FormatSearchCriteria before calling LoadLetters. Row commands either redirect to a URL from
' GetURL or delete and rebind, while BuildToolbarEvents emits client script whose links carry the
' same context.
Imports System
Imports System.Data
Imports System.Web.UI.WebControls


Public Class SWLetters
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Every handler reads and writes filter, sort and paging values through this object, so
    ''' Page_Load must create it before any grid or header event runs later in the request.
    ''' </summary>
    Public MailMerge As ElriVia.WebActivities.clsMailMerge
    ''' <summary>
    ''' Filled by SetSys at the start of Page_Load and handed to MailMerge.Sys; its SWServerName,
    ''' security UserString and DBType feed every URL and SQL fragment built here.
    ''' </summary>
    Public Sys As CommonSystem.clsSystem

    Dim title As System.Web.UI.HtmlControls.HtmlGenericControl
    ''' <summary>
    ''' Value from MailMerge.GetFlags, passed unchanged to MailMerge.LoadData on every reload.
    ''' </summary>
    Dim m_strFlags As String
    ''' <summary>
    ''' Parsed from the TableNumber request value on each load; it picks which toolbar buttons show,
    ''' which table LoadLetters reads and which restriction BuildToolbarEvents adds.
    ''' </summary>
    Dim m_lngSWLetterTableNumber As Long

    ''' <summary>
    ''' SysRowID from the request, passed through unchanged into every toolbar and document URL.
    ''' </summary>
    Private m_strSysRow As String

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()


    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Without a system object or security object nothing below can run, so the user is sent to
        ' the results page with activity=security.
        If Not SetSys(Me, Sys) Or Sys.objSecurity Is Nothing Then
            Response.Redirect("Results.aspx?activity=security")
            Exit Sub
        End If

        SetLicensingValues(Sys)

        Sys.BannerHTML = BannerString(Sys, Sys.BannerHeight, True)
        ltlHeader.Text = Sys.BannerHTML
        If Not ApplyChildWindowSettings(Sys, False, False) Then
            MainMenu.Text = SOLROTIAMainMenu(Sys, True, "#DBEAF5", "#000080")
        End If

        MailMerge = New ElriVia.WebActivities.clsMailMerge
        'Master DB Connection
        MailMerge.Sys = Sys
        MailMerge.Sys.objCommonDB.ContinuousConnection() = False

        lblUser.Text = "Logged in user:  " & MailMerge.Sys.objSecurity.UserID


        ' If the ValidUser check for 361 fails, loading stops here: the banner and user label
        ' show, but the grid is never bound and no toolbar script is registered.
        If Not MailMerge.Sys.objSecurity.ValidUser(361, False) Then
            Exit Sub
        End If

        ' The ScreenWidth cookie is optional; MailMerge keeps its current value when the cookie is
        ' absent.
        If Request.Cookies("ScreenWidth") IsNot Nothing Then
            MailMerge.ScreenWidth = Request.Cookies("ScreenWidth").Value
        End If

        ' On a fresh visit, session entries named after MailMerge's properties are removed before
        ' any context or defaults are applied.
        If Not Page.IsPostBack Then
            cmdContact_ServerClick()
        End If

        m_lngSWLetterTableNumber = ConvertToCS(NC(UtilityWeb.GetCgiValue(Sys, "TableNumber")))
        m_strSysRow = NC(UtilityWeb.GetCgiValue(Sys, "SysRowID"))

        m_strFlags = MailMerge.GetFlags()

        ' Each context value is copied only when non-blank after trimming, so an absent parameter
        ' leaves what MailMerge already holds.
        If Len(Trim(UtilityWeb.GetCgiValue(Sys, "ProjectCode"))) > 0 Then
            MailMerge.LettersProjectCode = Trim(UtilityWeb.GetCgiValue(Sys, "ProjectCode"))
        End If
        If Len(Trim(UtilityWeb.GetCgiValue(Sys, "ContactID"))) > 0 Then
            MailMerge.LettersContactID = Trim(UtilityWeb.GetCgiValue(Sys, "ContactID"))
        End If
        If Len(Trim(UtilityWeb.GetCgiValue(Sys, "AssociateID"))) > 0 Then
            MailMerge.LettersAssociateID = Trim(UtilityWeb.GetCgiValue(Sys, "AssociateID"))
        End If
        If Len(Trim(UtilityWeb.GetCgiValue(Sys, "InvoiceID"))) > 0 Then
            MailMerge.LettersInvoiceID = Trim(UtilityWeb.GetCgiValue(Sys, "InvoiceID"))
        End If
        If Len(Trim(UtilityWeb.GetCgiValue(Sys, "FormOnly"))) > 0 Then
            MailMerge.LettersFormOnly = Trim(UtilityWeb.GetCgiValue(Sys, "FormOnly"))
        End If

        If Not Page.IsPostBack Then
            MailMerge.LettersSortOrder = "ASC"
            MailMerge.LettersSortField = "LetterName"

            ' Return=Y restores the web-only flag, document type and page size held on MailMerge.
            ' The fallbacks are checked, index 0 and 20 rows. rblDocTypes values must match their
            ' indexes, because HeaderChanged stores SelectedValue but this line restores
            ' SelectedIndex.
            If Request.QueryString("Return") = "Y" Then
                cbWebOnly.Checked = IIf(CC(MailMerge.WebOnly) Is Nothing, True, MailMerge.WebOnly)
                rblDocTypes.SelectedIndex = IIf(NC(MailMerge.Template) = 0, 0, MailMerge.Template)
                txtbPageSize.Text = IIf(NC(MailMerge.LettersPageSize) = 0, 20, MailMerge.LettersPageSize)
            Else
                MailMerge.WebOnly = True
                MailMerge.Template = 0
                MailMerge.LettersPageSize = 20
            End If

            ' Items 1 to 8 of the first toolbar group are hidden first; the Select then narrows
            ' the loop to a pair, for example items 5 and 6 for table 57.
            Dim iStartToolbar As Integer = 8
            Dim iEndToolbar As Integer = 1

            For ToolbarBtnCount As Integer = iEndToolbar To iStartToolbar
                ToolbarTop.Items(0).Items(ToolbarBtnCount).Visible = False
            Next
            'Enable toolbar items based on table number
            Select Case ConvertToWeb(m_lngSWLetterTableNumber)
                Case 64
                    iEndToolbar = 1
                    iStartToolbar = 2
                Case 65 ' Contact associates
                    iEndToolbar = 3
                    iStartToolbar = 4
                Case 57 ' Activities
                    iEndToolbar = 5
                    iStartToolbar = 6
                Case 61 ' Payments
                    iEndToolbar = 7
                    iStartToolbar = 8
            End Select

            ' For a table number outside the four cases the bounds stay 1 and 8, so this loop
            ' shows all eight items again.
            For ToolbarBtnCount As Integer = iEndToolbar To iStartToolbar
                ToolbarTop.Items(0).Items(ToolbarBtnCount).Visible = True
            Next


            ' First-load filter: document type and web-only flag from the controls, followed by
            ' any AND clauses from the stored search values.
            MailMerge.DocsWhereClause = MailMerge.FormatWhereClause(rblDocTypes.SelectedValue, cbWebOnly.Checked)
            MailMerge.DocsWhereClause &= FormatSearchCriteria()

            LoadLetters()

        End If

        ' Runs on every load that passed the permission check, so the toolbar script is registered
        ' on each request, postbacks included.
        BuildToolbarEvents()
        ' RETURN clears the cached properties again. NEW redirects to a blank document, which is
        ' how the toolbar's NEW link is acted on.
        Select Case CC(UtilityWeb.GetCgiValue(Sys, "ACTION"))
            Case "RETURN"
                cmdContact_ServerClick()
            Case "NEW"
                cmdNew_ServerClick()
        End Select

    End Sub
    Private Sub BuildToolbarEvents()

        Dim strOnToolbarButtonClick As String = ""
        Dim strWindowOpen As String = "      window.open("""
        Dim windowSpecifier As String = """,""_parent"");"
        Dim cmdNewLink As String = ""
        Dim LetterIDLink As String = ""

        Dim strTableNumber As String = ConvertToWeb(m_lngSWLetterTableNumber)
        ' Link back to this page with the same table and row context; the toolbar uses it for both
        ' NEW and REFRESH.
        cmdNewLink = Sys.SWServerName & "SWLetters.aspx?TableNumber=" & strTableNumber & "&SysRowID=" & m_strSysRow _
            & "&UserString=" & Sys.objSecurity.UserString

        ' Target for the toolbar's RETURN button, which is Sys.WebForm carrying the same context
        ' plus one filter chosen below.
        LetterIDLink = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & strTableNumber & "&SysRowID=" & m_strSysRow _
           & "&UserString=" & Sys.objSecurity.UserString

        ' Only the first non-blank value among project code, contact, associate, invoice and
        ' form-only is used. A WHERECLAUSE is added only for the table numbers tested in that
        ' branch. For example, contact 42 on table 65 adds NDFCONTACTID=42 and a restriction built
        ' around Results_ContactAssociates.ContactID=42.
        If Utility.CC(MailMerge.LettersProjectCode).Length > 0 Then
            LetterIDLink &= "&NDFCATEGORYCODE=" & MailMerge.LettersProjectCode
            If strTableNumber = 57 Then
                ' The project code is quoted text, so single quotes are doubled. The numeric ids
                ' in the other branches are appended without quotes.
                LetterIDLink &= "&WHERECLAUSE=" & SecurityHTML.GetRecordRestrictions(Sys, CLng(strTableNumber), "", "Results_Activities.CategoryCode='" & Replace(MailMerge.LettersProjectCode, "'", "''") _
                                    & "'", "")
            End If
        ElseIf Utility.CC(MailMerge.LettersContactID).Length > 0 Then
            LetterIDLink &= "&NDFCONTACTID=" & MailMerge.LettersContactID
            Select Case strTableNumber
                Case 57
                    LetterIDLink &= "&WHERECLAUSE=" & SecurityHTML.GetRecordRestrictions(Sys, CLng(strTableNumber), "", "Results_Activities.ContactID=" & MailMerge.LettersContactID, "")
                Case 65
                    LetterIDLink &= "&WHERECLAUSE=" & SecurityHTML.GetRecordRestrictions(Sys, CLng(strTableNumber), "", "Results_ContactAssociates.ContactID=" & MailMerge.LettersContactID, "")
                Case 61
                    LetterIDLink &= "&WHERECLAUSE=" & SecurityHTML.GetRecordRestrictions(Sys, CLng(strTableNumber), "", "Results_Payments.ContactID=" & MailMerge.LettersContactID, "")
            End Select
        ElseIf Utility.CC(MailMerge.LettersAssociateID).Length > 0 Then
            LetterIDLink &= "&NDFASSOCIATEID=" & MailMerge.LettersAssociateID
            If strTableNumber = 57 Then
                LetterIDLink &= "&WHERECLAUSE=" & SecurityHTML.GetRecordRestrictions(Sys, CLng(strTableNumber), "", "Results_Activities.AssociateID=" & MailMerge.LettersAssociateID, "")
            End If
        ElseIf Utility.CC(MailMerge.LettersInvoiceID).Length > 0 Then
            LetterIDLink &= "&NDFINVOICEID=" & MailMerge.LettersInvoiceID
            If strTableNumber = 61 Then
                LetterIDLink &= "&WHERECLAUSE=" & SecurityHTML.GetRecordRestrictions(Sys, CLng(strTableNumber), "", "Results_Payments.InvoiceID=" & MailMerge.LettersInvoiceID, "")
            ElseIf strTableNumber = 57 Then
                LetterIDLink &= "&WHERECLAUSE=" & SecurityHTML.GetRecordRestrictions(Sys, CLng(strTableNumber), "", "Results_Activities.BilledInvoiceID=" & MailMerge.LettersInvoiceID, "")
            End If
        ElseIf Utility.CC(MailMerge.LettersFormOnly).Length > 0 Then
            LetterIDLink &= "&FormOnly=" & MailMerge.LettersFormOnly
        End If
        ' Only spaces are encoded here; every other character of the link goes into the script as
        ' it stands.
        LetterIDLink = Replace(LetterIDLink, " ", "%20")

        ' The generated onToolbarButtonClick(id) reads the clicked item's tag from the toolbar's
        ' client object and opens the matching link in the _parent window.
        strOnToolbarButtonClick &= " <script language='javascript'> " & _
            " function onToolbarButtonClick(id) {"

        strOnToolbarButtonClick &= " var tag = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id).tag;"

        ' Each URL is JavaScript-string-encoded before it is placed inside the double-quoted
        ' window.open literal. RETURN opens LetterIDLink, NEW opens cmdNewLink plus Action=NEW,
        ' and REFRESH opens cmdNewLink alone.
        strOnToolbarButtonClick &= "if(tag == 'RETURN')" & _
                                strWindowOpen & System.Web.HttpUtility.JavaScriptStringEncode(LetterIDLink) & windowSpecifier & _
                "if(tag == 'NEW')" & _
                                strWindowOpen & System.Web.HttpUtility.JavaScriptStringEncode(cmdNewLink & "&Action=NEW") & windowSpecifier & _
                "if(tag == 'REFRESH')" & _
                                strWindowOpen & System.Web.HttpUtility.JavaScriptStringEncode(cmdNewLink) & windowSpecifier
        strOnToolbarButtonClick &= "} </script>"
        ' The fixed key "onToolbarEvents" means the block is emitted once per page even if this
        ' method ran twice.
        ClientScript.RegisterClientScriptBlock(Page.GetType, "onToolbarEvents", strOnToolbarButtonClick)

    End Sub

    ''' <summary>
    ''' Builds zero or more " AND ..." fragments from the search values stored on MailMerge. It
    ''' returns an empty string when none are set, so appending it to FormatWhereClause's result is
    ''' always allowed.
    ''' </summary>
    Private Function FormatSearchCriteria() As String

        Dim DateCriteria As String = ""
        ' A date matches the whole day, from midnight of day D up to but not including midnight of
        ' D+1. CDate throws if the stored text does not parse, so this value must already be a
        ' valid date.
        If MailMerge.txtbSrchCreatedDate <> "" Then
            Dim dtDate As Date = CDate(MailMerge.txtbSrchCreatedDate)
            Dim dtDatePlusOneDay As Date = dtDate.AddDays(1)
            Dim strDate As String = SQLDate(MailMerge.Sys.DBtype, dtDate, Nothing)
            Dim strDatePlusOneDay As String = SQLDate(MailMerge.Sys.DBtype, dtDatePlusOneDay, Nothing)

            DateCriteria &= " AND (SWLetters.CreatedDate >= " & strDate & " AND SWLetters.CreatedDate < " & strDatePlusOneDay & ") "
        End If

        If MailMerge.txtbSrchSOLROTIACode <> "" Then
            ' Text searches are substring matches. Single quotes are doubled first, so a'b becomes
            ' LIKE '%a''b%'.
            DateCriteria &= " AND SWLetters.SOLROTIACode LIKE '%" & Replace(MailMerge.txtbSrchSOLROTIACode, "'", "''") & "%' "
        End If

        If MailMerge.txtbSrchLastModifiedDate <> "" Then
            Dim dtDate As Date = CDate(MailMerge.txtbSrchLastModifiedDate)
            Dim dtDatePlusOneDay As Date = dtDate.AddDays(1)
            Dim strDate As String = SQLDate(MailMerge.Sys.DBtype, dtDate, Nothing)
            Dim strDatePlusOneDay As String = SQLDate(MailMerge.Sys.DBtype, dtDatePlusOneDay, Nothing)

            DateCriteria &= " AND (SWLetters.LastModifiedDate >= " & strDate & " AND SWLetters.LastModifiedDate < " & strDatePlusOneDay & ") "
        End If


        If MailMerge.txtbSrchLetterName <> "" Then
            DateCriteria &= " AND SWLetters.LetterName LIKE '%" & Replace(MailMerge.txtbSrchLetterName, "'", "''") & "%' "
        End If

        If MailMerge.txtbSrchOwner <> "" Then
            DateCriteria &= " AND SWLetters.Owner LIKE '%" & Replace(MailMerge.txtbSrchOwner, "'", "''") & "%' "
        End If

        ' Index 0 applies no filter, 1 means not private and 2 means private. The SQL DB type gets
        ' the words False/True, any other type gets 0/1.
        Select Case MailMerge.ddlSrchPrivate
            Case 0
            Case 1
                DateCriteria &= " AND SWLetters.Private=" & IIf(Sys.DBType = CommonSystem.clsSystem.DBTypeType.SQL, "False", "0")
            Case 2
                DateCriteria &= " AND SWLetters.Private=" & IIf(Sys.DBType = CommonSystem.clsSystem.DBTypeType.SQL, "True", "1")
        End Select

        ' For Template the order is reversed compared with Private: index 1 filters for true and
        ' index 2 for false.
        Select Case MailMerge.ddlSrchTemplate
            Case 0
            Case 1 'True
                DateCriteria &= " AND SWLetters.Template=" & IIf(Sys.DBType = CommonSystem.clsSystem.DBTypeType.SQL, "True", "1")
            Case 2 'False
                DateCriteria &= " AND SWLetters.Template=" & IIf(Sys.DBType = CommonSystem.clsSystem.DBTypeType.SQL, "False", "0")
        End Select

        Return DateCriteria

    End Function

    ''' <summary>
    ''' Public entry point that simply rebinds the grid through LoadLetters.
    ''' </summary>
    Public Sub BindDataGrid()
        LoadLetters()
    End Sub

    ''' <summary>
    ''' Uses the same test as Clickable. Records with WinRec 0 or WebRec above 0 get a
    ''' SWDocument.aspx URL, or a SWPreview.aspx URL when Page is True, plus an Action parameter
    ''' when one is given. Other records get a URL only for EDIT, carrying their WinRec as Win. For
    ''' example, WinRec 3, WebRec 0 and PRINT return an empty string.
    ''' </summary>
    Function GetURL(ByRef LetterID As String, ByRef WinRec As Integer, ByRef WebRec As Integer, ByRef Page As Boolean, ByRef Action As String) As String

        Dim strURL As String

        If WinRec = 0 Or WebRec > 0 Then 'web only or win and web
            If Page = False Then
                strURL = Sys.SWServerName & "SWDocument.aspx?LetterID=" & LetterID & "&UserString=" & Sys.objSecurity.UserString _
                & "&TableNumber=" & m_lngSWLetterTableNumber & "&SysRowID=" & m_strSysRow & "&Win=" & 0 & MailMerge.GetParentID(ConvertToWeb(m_lngSWLetterTableNumber))
            Else
                strURL = Sys.SWServerName & "SWPreview.aspx?LetterID=" & LetterID _
                & "&TableNumber=" & m_lngSWLetterTableNumber & "&LettersWhereClause=" & CC(UtilityWeb.GetCgiValue(Sys, "LettersWhereClause")) _
                & "&UserString=" & Sys.objSecurity.UserString & "&SysRowID=" & m_strSysRow & MailMerge.GetParentID(ConvertToWeb(m_lngSWLetterTableNumber))
            End If
            ' OPEN additionally requests a merge through Merge=Y.
            strURL &= IIf(Action.Length = 0, "", "&Action=" & Action)
            If Action = "OPEN" Then
                strURL &= "&Merge=Y"
            End If
        Else
            If Action = "EDIT" Then
                strURL = Sys.SWServerName & "SWDocument.aspx?LetterID=" & LetterID & "&UserString=" & Sys.objSecurity.UserString _
                    & "&TableNumber=" & m_lngSWLetterTableNumber & "&SysRowID=" & m_strSysRow & "&Win=" & WinRec & "&Action=EDIT" & MailMerge.GetParentID(ConvertToWeb(m_lngSWLetterTableNumber))
            Else
                strURL = ""
            End If

        End If

        strURL = Replace(strURL, " ", "%20")

        Return strURL

    End Function


    ''' <summary>
    ''' Table 65 reads the same letter data as table 64. Every other table number is passed to
    ''' LoadData as it stands.
    ''' </summary>
    Sub LoadLetters()

        Dim LetterDataTable As DataTable
        If ConvertToWeb(m_lngSWLetterTableNumber) = 65 Then
            LetterDataTable = MailMerge.LoadData(ConvertToCS(64), m_strFlags)
        Else
            LetterDataTable = MailMerge.LoadData(m_lngSWLetterTableNumber, m_strFlags)
        End If

        Dim lRowCount As Integer
        lRowCount = LetterDataTable.Rows.Count

        ' Paging must be set before DataBind so that PageSize and CurrentPageIndex apply to this
        ' binding.
        CalculatePaging(lRowCount)

        Dim dvSort As DataView
        dvSort = New DataView(LetterDataTable)
        ' The sort field comes from the grid's SortExpression, so it must name a column of the
        ' loaded table or the DataView will reject it.
        dvSort.Sort = MailMerge.LettersSortField & " " & MailMerge.LettersSortOrder
        dgSWLetters.DataSource = dvSort
        dgSWLetters.DataBind()

        lblPage.Text = "Page&nbsp;" & dgSWLetters.CurrentPageIndex + 1 & "&nbsp;of&nbsp;" & dgSWLetters.PageCount

    End Sub
    ''' <summary>
    ''' The order toggles whichever column is clicked. With LetterName ascending, clicking another
    ''' column first sorts that column descending.
    ''' </summary>
    Public Sub dgSWLettersSortCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) _
        Handles dgSWLetters.SortCommand

        If MailMerge.LettersSortOrder = "DESC" Then
            MailMerge.LettersSortOrder = "ASC"
        Else
            MailMerge.LettersSortOrder = "DESC"
        End If

        MailMerge.LettersSortField = e.SortExpression
        LoadLetters()

    End Sub
    ''' <summary>
    ''' True exactly when GetURL builds a URL for every action. When False, only EDIT gets one.
    ''' </summary>
    Public Function Clickable(ByVal Win As Integer, ByVal Web As Integer) As Boolean
        If Win = 0 Or Web > 0 Then
            Clickable = True
        Else
            Clickable = False
        End If
    End Function
    ''' <summary>
    ''' Returns the session entry with that name, or Nothing when the key is absent.
    ''' </summary>
    Public Function GetValue(ByVal SrchField As String) As String
        Dim temp As String = Session(SrchField)
        Return temp
    End Function
    ''' <summary>
    ''' On postback, the grid's current page is saved to MailMerge first, then checked against the
    ''' new result size.
    ''' </summary>
    Private Sub CalculatePaging(ByVal RecordCount As String)

        Dim intPageCount As Integer = 0

        If Page.IsPostBack Then
            MailMerge.LettersCurrentPage = dgSWLetters.CurrentPageIndex
        End If

        If RecordCount > 0 Then

            Me.lblCount.Text = RecordCount & " Documents Found:"
            Me.lblPage.Visible = True

            Dim intPageSize As Integer
            intPageSize = CInt(txtbPageSize.Text)
            Me.dgSWLetters.PageSize = intPageSize

            ' When all records fit on one page the page count stays 0, so the check below always
            ' resets to page 0.
            If intPageSize < RecordCount Then
                Me.dgPager.Visible = True
                intPageCount = MailMerge.GetPageCount(RecordCount, intPageSize)
            Else
                Me.dgPager.Visible = False

            End If

            ' A stored page beyond the new count, for example after a search shrinks the results,
            ' falls back to the first page.
            If MailMerge.LettersCurrentPage >= intPageCount Then
                MailMerge.LettersCurrentPage = 0
                dgSWLetters.CurrentPageIndex = 0
            Else
                dgSWLetters.CurrentPageIndex = MailMerge.LettersCurrentPage
            End If
            Me.dgSWLetters.Visible = True
        Else

            Me.lblCount.Text = "<font color=red><b>No documents meet this search criteria.</b></font>"
            Me.lblPage.Visible = False
            Me.dgPager.Visible = False

            MailMerge.LettersCurrentPage = 0

        End If

    End Sub

    ''' <summary>
    ''' Handles both the footer Search command and the per-row commands. Other item types with other
    ''' commands are ignored.
    ''' </summary>
    Public Sub ManageRecords(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) _
        Handles dgSWLetters.ItemCommand

        If e.CommandName = "Search" Then
            Page.Validate()
            If IsValid Then
                Dim txtbSrchLetterName As TextBox = e.Item.FindControl("txtbSrchLetterName")
                Dim txtbSrchOwner As TextBox = e.Item.FindControl("txtbSrchOwner")
                Dim txtbSrchCreatedDate As TextBox = e.Item.FindControl("txtbSrchCreatedDate")
                Dim txtbSrchSOLROTIACode As TextBox = e.Item.FindControl("txtbSrchSOLROTIACode")
                Dim txtbSrchLastModifiedDate As TextBox = e.Item.FindControl("txtbSrchLastModifiedDate")
                Dim ddlSrchTemplate As DropDownList = e.Item.FindControl("ddlSrchTemplate")
                Dim ddlSrchPrivate As DropDownList = e.Item.FindControl("ddlSrchPrivate")


                Dim bSuccess As Boolean = MailMerge.SearchForRecord(txtbSrchLetterName.Text.Trim, txtbSrchOwner.Text.Trim, txtbSrchCreatedDate.Text.Trim, txtbSrchSOLROTIACode.Text.Trim, txtbSrchLastModifiedDate.Text.Trim, _
                    ddlSrchTemplate.SelectedIndex, ddlSrchPrivate.SelectedIndex)
                If bSuccess Then
                    ' The filter uses the document type and web-only values stored on MailMerge,
                    ' not the header controls' current state.
                    MailMerge.DocsWhereClause = MailMerge.FormatWhereClause(MailMerge.Template, MailMerge.WebOnly) & FormatSearchCriteria()
                    LoadLetters()
                End If
            End If
            Exit Sub
        End If

        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then

            Dim LetterID As String = ""
            Dim WinRec As Integer = 0
            Dim WebRec As Integer = 0
            Dim strURL As String = ""

            ' CommandArgument carries "LetterID,Win,Web". For example, "17,0,1" gives LetterID 17,
            ' WinRec 0 and WebRec 1, which takes GetURL's web branch. Fewer than three parts
            ' raises an index error.
            Dim sSplitResults() As String = Split(e.CommandArgument, ",")
            LetterID = sSplitResults(0)
            WinRec = CInt(sSplitResults(1))
            WebRec = CInt(sSplitResults(2))

            Select Case e.CommandName

                Case "DELETE"
                    Dim bSuccess As Boolean = MailMerge.DeleteDocument(LetterID)
                    If bSuccess Then
                        LoadLetters()
                    Else
                        Me.lblErrors.Text = "Could not delete record. Please try again."
                    End If
                    Exit Sub

                Case "COPY"
                    strURL = GetURL(LetterID, WinRec, WebRec, False, "COPY")
                Case "EDIT"
                    strURL = GetURL(LetterID, WinRec, WebRec, False, "EDIT")
                Case "OPEN"
                    strURL = GetURL(LetterID, WinRec, WebRec, False, "OPEN")
                Case "PRINT"
                    ' PRINT and EMAIL pass Page=True, so they go to SWPreview.aspx rather than
                    ' SWDocument.aspx.
                    strURL = GetURL(LetterID, WinRec, WebRec, True, "PRINT")
                Case "EMAIL"
                    strURL = GetURL(LetterID, WinRec, WebRec, True, "EMAIL")
            End Select

            Response.Redirect(strURL)

        End If

    End Sub

    ''' <summary>
    ''' LetterID 0 with WinRec 0 takes GetURL's web branch, giving SWDocument.aspx with Win=0 and
    ''' Action=NEW.
    ''' </summary>
    Private Sub cmdNew_ServerClick()
        Dim strUrl As String
        strUrl = GetURL("0", 0, 1, False, "NEW")
        Response.Redirect(strUrl)

    End Sub
    ''' <summary>
    ''' For each property name from MailMerge.GetProperties (a 1-based Collection), the session keys
    ''' are scanned. The first match is removed, and the scan stops straight away so the key list is
    ''' not read after it changes.
    ''' </summary>
    Private Sub cmdContact_ServerClick()
        Dim PropertyEnum As Integer = 1
        'Clear out each cached Property
        Dim Properties As Collection
        Dim KeyIndex As Integer = 0
        Properties = MailMerge.GetProperties
        Dim PropertyCount As Integer = Properties.Count
        For PropertyEnum = 1 To PropertyCount
            For KeyIndex = 0 To Session.Count - 1
                If Session.Keys(KeyIndex) = Properties(PropertyEnum) Then
                    Session.Remove(Session.Keys(KeyIndex))
                    Exit For
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Shared by the document-type list, page-size box and web-only checkbox. After validation it
    ''' stores all three values, rebuilds the filter with the current search criteria and reloads.
    ''' </summary>
    Private Sub HeaderChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles rblDocTypes.SelectedIndexChanged, txtbPageSize.TextChanged, _
        cbWebOnly.CheckedChanged

        Page.Validate()
        If Page.IsValid() Then
            MailMerge.WebOnly = cbWebOnly.Checked
            MailMerge.Template = CInt(rblDocTypes.SelectedValue)
            MailMerge.LettersPageSize = CInt(txtbPageSize.Text)

            MailMerge.DocsWhereClause = MailMerge.FormatWhereClause(MailMerge.Template, MailMerge.WebOnly) & FormatSearchCriteria()

            LoadLetters()
        End If

    End Sub

    Private Sub SWLettersItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) _
        Handles dgSWLetters.ItemCreated

        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            Dim imbSWDelete As Web.UI.WebControls.ImageButton
            'attach a client-side OnClick event to the imagebutton
            imbSWDelete = CType(e.Item.Cells(3).Controls(5), ImageButton)
            imbSWDelete.Attributes.Add("onclick", "return confirm('Are you sure you want to delete this record?');")
        End If
        If e.Item.ItemType = ListItemType.Footer Then
            Dim iRowCount As Integer
            If sender.datasource Is Nothing Then
                iRowCount = 4
            ElseIf sender.datasource.table.rows.count > sender.pagesize Then
                iRowCount = sender.pagesize + 3
            Else
                iRowCount = sender.datasource.table.rows.count + 3
            End If
            ' Inserted inside getElementById('...'), this becomes a client expression that strips
            ' the text after the last underscore of the field's id and appends bSearch. For
            ' example, dgSWLetters_ctl23_txtbSrchOwner gives dgSWLetters_ctl23_bSearch. Pressing
            ' Enter in any footer field therefore clicks that row's search button, and returning
            ' false stops the default form submit.
            Dim sButtonName As String = "' + this.id.replace(/[^_]*$/, '') + 'bSearch"

            Dim txtbSrchLetterName As TextBox = e.Item.FindControl("txtbSrchLetterName")
            txtbSrchLetterName.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {document.getElementById('" & sButtonName & "').click();return false;}} else {return true}; ")

            Dim txtbSrchOwner As TextBox = e.Item.FindControl("txtbSrchOwner")
            txtbSrchOwner.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {document.getElementById('" & sButtonName & "').click();return false;}} else {return true}; ")

            Dim txtbSrchCreatedDate As TextBox = e.Item.FindControl("txtbSrchCreatedDate")
            txtbSrchCreatedDate.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {document.getElementById('" & sButtonName & "').click();return false;}} else {return true}; ")

            Dim txtbSrchSOLROTIACode As TextBox = e.Item.FindControl("txtbSrchSOLROTIACode")
            txtbSrchSOLROTIACode.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {document.getElementById('" & sButtonName & "').click();return false;}} else {return true}; ")

            Dim txtbSrchLastModifiedDate As TextBox = e.Item.FindControl("txtbSrchLastModifiedDate")
            txtbSrchLastModifiedDate.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {document.getElementById('" & sButtonName & "').click();return false;}} else {return true}; ")

            Dim ddlSrchTemplate As DropDownList = e.Item.FindControl("ddlSrchTemplate")
            ddlSrchTemplate.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {document.getElementById('" & sButtonName & "').click();return false;}} else {return true}; ")

            Dim ddlSrchPrivate As DropDownList = e.Item.FindControl("ddlSrchPrivate")
            ddlSrchPrivate.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {document.getElementById('" & sButtonName & "').click();return false;}} else {return true}; ")

        End If
    End Sub
End Class
