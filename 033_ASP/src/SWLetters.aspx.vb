' Lists mail-merge letter documents in a paged, sortable grid and sends the user to other pages to
' create, edit, copy, open, print, email or delete them. Page_Load checks the session's system
' object through SetSys, builds a clsMailMerge that shares that object, and copies the table
' number, row id and any parent ids from the query string into it. On the first request it sets
' the filter defaults and the where clause, then binds the grid and registers the toolbar script.
' Later postbacks arrive through the grid's sort, item-command and item-created handlers and the
' header-control handler. Each filter change rebuilds DocsWhereClause as FormatWhereClause plus
' FormatSearchCriteria before LoadLetters binds the data, and GetURL composes every document link
' the grid redirects to. GetLinkNew and CustomMenusNew turn menu row numbers into page links,
' applying permission and module checks.
Imports System.Web.UI.WebControls

Partial Class SWLetters
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

#Region "Page Objects and Varibales"

    ''' <summary>
    ''' Casts the request's profile to the default profile type so members of this page can use it
    ''' with its typed members.
    ''' </summary>
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    ''' <summary>
    ''' Gives typed access to the running application object by casting it to the site's global
    ''' application class.
    ''' </summary>
    Protected ReadOnly Property ApplicationInstance() As ASP.global_asax
        Get
            Return CType(Context.ApplicationInstance, ASP.global_asax)
        End Get
    End Property

    ''' <summary>
    ''' A new instance is created in every Page_Load and given the same Sys object, so every read of
    ''' its sort, paging and filter properties during a request goes through that fresh instance.
    ''' </summary>
    Public MailMerge As clsMailMerge
    ''' <summary>
    ''' Set by SetSys at the start of Page_Load; the same object is also handed to MailMerge, so
    ''' settings changed through either reference affect both.
    ''' </summary>
    Public Sys As CommonSystem.clsSystem

    ''' <summary>
    ''' Flags returned by MailMerge.GetFlags, passed unchanged to every LoadData call in
    ''' LoadLetters.
    ''' </summary>
    Private m_strFlags As String
    ''' <summary>
    ''' Holds the TableNumber query value after ConvertToCS. It is converted back with ConvertToWeb
    ''' wherever it is compared to a number or put into the toolbar URLs.
    ''' </summary>
    Private m_lngSWLetterTableNumber As Long
    ''' <summary>
    ''' SysRowID from the query string; it is carried into every URL this page builds so the target
    ''' pages keep the same row context.
    ''' </summary>
    Private m_strSysRow As String
#End Region

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    'NOTE: The following procedure is required by the Web Form Designer
    'It can be modified using the Web Form Designer.  
    'Do not modify it using the code editor.
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

#Region "Page and Control Events"

    ''' <summary>
    ''' The order of steps matters: the security check runs first, then MailMerge is created. The
    ''' table number, row id and parent ids are read before LoadLetters and BuildToolbarEvents use
    ''' them, and the ACTION switch runs last because it may redirect away.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strPopup As String = ""
        Dim strScript As String
        Dim strAction As String

        ' When SetSys fails or no security object exists, the user goes to the security results
        ' page and none of the rest of the load runs.
        If Not SetSys(Me, Sys) Or Sys.objSecurity Is Nothing Then

            XRedirect("Results.aspx?activity=security", True)

        Else

            Call SetLicensingValues(Sys)
            Sys.BannerHTML = BannerString(Sys, Sys.BannerHeight, True)

            ' The comparison ignores case. Every request except one whose URL contains Action=New
            ' stores its full URL as the session's currentLink, so the stored link never points at
            ' the request that creates a new document.
            If InStr(UCase(MainWeb.SysSWServerHost + Sys.WebParent.request.rawURL), UCase("Action=New")) > 0 Then
            Else
                Session("currentLink") = MainWeb.SysSWServerHost + Sys.WebParent.request.rawURL
            End If
            lblUser.Text = "Logged in user:  " & Sys.objSecurity.UserID
            ' Only a non-blank PopupMessage produces an alert. Otherwise strPopup stays empty and
            ' the script below defines an empty function.
            If Len(Trim(CStr(XSession.Value("PopupMessage")))) > 0 Then

                strPopup = "alert(""" & XSession.Value("PopupMessage") & """);"

                'This causes the popup to keep reoccuring until dismissed
                XSession.Value("PopupMessage") = ""
            End If
            ' Defines a client-side function named Page_Load whose body is the optional alert. It
            ' is registered under the key Startup only if nothing else has registered that key
            ' during this request.
            strScript = "<script language=JavaScript>" & "function Page_Load(){" & strPopup & "}" & "</script>"
            If Not Page.ClientScript.IsStartupScriptRegistered("Startup") Then _
                Page.ClientScript.RegisterStartupScript(GetType(Page), "Startup", strScript)

            MailMerge = New clsMailMerge()
            MailMerge.Sys = Sys
            ' Switches off continuous connection on the shared database object for the mail-merge
            ' work in this request.
            MailMerge.Sys.objCommonDB.ContinuousConnection = False

            lblUser.Text = "Logged in user:  " & MailMerge.Sys.objSecurity.UserID

            ' The ScreenWidth cookie is optional; when it is present, its value must parse as an
            ' integer or CInt throws.
            If Request.Cookies("ScreenWidth") IsNot Nothing Then
                MailMerge.ScreenWidth = CInt(Request.Cookies("ScreenWidth").Value)
            End If

            ' On the first request, cmdContact_ServerClick removes session entries whose values
            ' match the mail-merge property names, so the list starts without values left over
            ' from earlier use.
            If Not Page.IsPostBack Then cmdContact_ServerClick()
            ' Both values are read on every request, postbacks included. GetURL, LoadLetters and
            ' BuildToolbarEvents all depend on them.
            m_lngSWLetterTableNumber = ConvertToCS(CInt(NC(GetCgiValue(Sys, "TableNumber"))))
            m_strSysRow = NC(GetCgiValue(Sys, "SysRowID"))

            m_strFlags = MailMerge.GetFlags()

            ' Each parent id is copied only when its query value is non-blank, so an empty
            ' parameter leaves the property as the new MailMerge instance has it.
            ' BuildToolbarEvents later checks these in order: project, contact, associate, then
            ' invoice.
            If Len(Trim(GetCgiValue(Sys, "ProjectCode"))) > 0 Then
                MailMerge.LettersProjectCode = Trim(GetCgiValue(Sys, "ProjectCode"))
            End If
            If Len(Trim(GetCgiValue(Sys, "ContactID"))) > 0 Then
                MailMerge.LettersContactID = Trim(GetCgiValue(Sys, "ContactID"))
            End If
            If Len(Trim(GetCgiValue(Sys, "AssociateID"))) > 0 Then
                MailMerge.LettersAssociateID = Trim(GetCgiValue(Sys, "AssociateID"))
            End If
            If Len(Trim(GetCgiValue(Sys, "InvoiceID"))) > 0 Then
                MailMerge.LettersInvoiceID = Trim(GetCgiValue(Sys, "InvoiceID"))
            End If
            If Len(Trim(GetCgiValue(Sys, "FormOnly"))) > 0 Then
                MailMerge.LettersFormOnly = Trim(GetCgiValue(Sys, "FormOnly"))
            End If

            ' First-load setup: sort by LetterName ascending, then choose the header settings. A
            ' return visit restores them and a fresh visit resets them.
            If Not Page.IsPostBack Then
                MailMerge.LettersSortOrder = "ASC"
                MailMerge.LettersSortField = "LetterName"

                ' Return=Y restores the previous header settings, with zero values falling back to
                ' defaults. For example, a stored page size of 0 shows 20, and a stored Template
                ' of 0 selects index 0.
                If Request.QueryString("Return") = "Y" Then
                    cbWebOnly.Checked = IIf(CC(MailMerge.WebOnly) Is Nothing, True, MailMerge.WebOnly)
                    rblDocTypes.SelectedIndex = IIf(NC(MailMerge.Template) = 0, 0, MailMerge.Template)
                    txtbPageSize.Text = IIf(NC(MailMerge.LettersPageSize) = 0, 20, MailMerge.LettersPageSize)

                Else
                    ' A fresh visit starts with web-only documents, template selection 0 and 20
                    ' rows per page. These match the controls' values used in the where clause
                    ' just below.
                    MailMerge.WebOnly = True
                    MailMerge.Template = 0
                    MailMerge.LettersPageSize = 20

                End If

                'Create and Format the Where Clause 
                MailMerge.DocsWhereClause = MailMerge.FormatWhereClause(rblDocTypes.SelectedValue, cbWebOnly.Checked)
                ' FormatSearchCriteria returns either nothing or clauses that each begin with AND,
                ' so it can be appended straight onto the base clause.
                MailMerge.DocsWhereClause &= FormatSearchCriteria()

                'Load the DataGrid with Letters
                LoadLetters()
            End If

            ' The toolbar script is built only on the first request, after the parent ids have
            ' been read, because the return URL depends on them.
            If Not Page.IsPostBack Then BuildToolbarEvents()

            ' ACTION=RETURN clears the matching session entries again. ACTION=NEW redirects
            ' straight to a new document through cmdNew_ServerClick. Any other value does nothing.
            strAction = CC(GetCgiValue(Sys, "ACTION"))

            Select Case strAction
                Case "RETURN"
                    cmdContact_ServerClick()
                Case "NEW"
                    cmdNew_ServerClick()
            End Select

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Builds four URLs and emits a client function onToolbarButtonClick. The function reads the
    ''' clicked button's tag and opens the matching URL in the parent frame: RETURN, NEW, REFRESH or
    ''' CONFIGURE.
    ''' </summary>
    Private Sub BuildToolbarEvents()

        Dim strMsg As String = ""
        Dim strReturnURL As String = "      window.open("""
        Dim strReturnEnd As String = """,""_parent"");"
        Dim strNewURL As String = ""
        Dim strCfgURL As String
        Dim strTblNum As String
        Dim strReturnTarget As String = ""

        strCfgURL = ""
        ' strTblNum is a string, but the comparisons below with 57, 61 and 65 still work because
        ' Visual Basic converts it to a number when comparing.
        strTblNum = ConvertToWeb(m_lngSWLetterTableNumber)

        ' NEW and REFRESH both reload this page with the same table and row. NEW only adds
        ' Action=NEW, which Page_Load then turns into a redirect to a new document.
        strNewURL = Sys.SWServerName & "SWLetters.aspx?TableNumber=" & strTblNum &
                    "&SysRowID=" & m_strSysRow &
                    "&UserString=" & Sys.objSecurity.UserString & XFormsParameters()

        strCfgURL = Sys.SWServerName & "EmailList.aspx?TableNumber=" & strTblNum &
                    "&SysRowId=" & m_strSysRow &
                    "&UserString=" & Sys.objSecurity.UserString & XFormsParameters()

        ' The return target goes back to the form named by Sys.WebForm. At most one parent id is
        ' added, the first non-blank one in this ElseIf chain, along with a WHERECLAUSE for table
        ' numbers that have a matching filter.
        strReturnTarget = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & strTblNum &
                          "&SysRowID=" & m_strSysRow & "&UserString=" & Sys.objSecurity.UserString

        If CC(MailMerge.LettersProjectCode).Length > 0 Then
            ' The project code is the only string filter here, so its single quotes are doubled
            ' before it goes into the restriction text.
            strReturnTarget &= "&NDFCATEGORYCODE=" & MailMerge.LettersProjectCode

            If strTblNum = 57 Then
                strReturnTarget &= "&WHERECLAUSE=" & GetRecordRestrictions(Sys, strTblNum, "", "Results_Activities.CategoryCode='" & Replace(MailMerge.LettersProjectCode, "'", "''") & "'")
            End If

        ElseIf CC(MailMerge.LettersContactID).Length > 0 Then
            strReturnTarget &= "&NDFCONTACTID=" & MailMerge.LettersContactID
            Select Case strTblNum
                Case 57
                    ' Example: with ContactID 42 and table number 65, the target gains
                    ' NDFCONTACTID=42 plus the WHERECLAUSE that GetRecordRestrictions returns for
                    ' Results_ContactAssociates.ContactID=42. Table numbers not listed get only
                    ' the NDFCONTACTID part.
                    strReturnTarget &= "&WHERECLAUSE=" & GetRecordRestrictions(Sys, strTblNum, "", "Results_Activities.ContactID=" & MailMerge.LettersContactID)
                Case 65
                    strReturnTarget &= "&WHERECLAUSE=" & GetRecordRestrictions(Sys, strTblNum, "", "Results_ContactAssociates.ContactID=" & MailMerge.LettersContactID)
                Case 61
                    strReturnTarget &= "&WHERECLAUSE=" & GetRecordRestrictions(Sys, strTblNum, "", "Results_Payments.ContactID=" & MailMerge.LettersContactID)
            End Select

        ElseIf CC(MailMerge.LettersAssociateID).Length > 0 Then
            strReturnTarget &= "&NDFASSOCIATEID=" & MailMerge.LettersAssociateID
            If strTblNum = 57 Then
                strReturnTarget &= "&WHERECLAUSE=" & GetRecordRestrictions(Sys, strTblNum, "", "Results_Activities.AssociateID=" & MailMerge.LettersAssociateID)
            End If

        ElseIf CC(MailMerge.LettersInvoiceID).Length > 0 Then
            strReturnTarget &= "&NDFINVOICEID=" & MailMerge.LettersInvoiceID
            ' An invoice id filters on the payment InvoiceID for table 61 and on the activity
            ' BilledInvoiceID for table 57; for other tables only NDFINVOICEID is passed.
            If strTblNum = 61 Then
                strReturnTarget &= "&WHERECLAUSE=" & GetRecordRestrictions(Sys, strTblNum, "", "Results_Payments.InvoiceID=" & MailMerge.LettersInvoiceID)
            ElseIf strTblNum = 57 Then
                strReturnTarget &= "&WHERECLAUSE=" & GetRecordRestrictions(Sys, strTblNum, "", "Results_Activities.BilledInvoiceID=" & MailMerge.LettersInvoiceID)
            End If

        End If

        If CC(MailMerge.LettersFormOnly).Length > 0 Then strReturnTarget &= "&FormOnly=" & MailMerge.LettersFormOnly

        strReturnTarget = strReturnTarget & XFormsParameters()

        ' Only spaces are encoded; every other character in the target is left as built.
        strReturnTarget = Replace(strReturnTarget, " ", "%20")

        'Build the script
        strMsg = strMsg & " <script language='javascript'>  function onToolbarButtonClick(id) {"
        ' The toolbar's client object is named from ToolbarTop.ClientID, so the script depends on
        ' the prefix that object is registered with. The tag is read from the button with the
        ' given id.
        strMsg = strMsg & " var tag = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id).tag;"
        ' JavaScriptStringEncode escapes each URL so that quotes or backslashes in it cannot end
        ' the JavaScript string literal it is placed in.
        strMsg = strMsg & "if(tag == 'RETURN')" & strReturnURL & System.Web.HttpUtility.JavaScriptStringEncode(strReturnTarget) & strReturnEnd
        strMsg = strMsg & "if(tag == 'NEW')" & strReturnURL & System.Web.HttpUtility.JavaScriptStringEncode(strNewURL & "&Action=NEW") & strReturnEnd
        strMsg = strMsg & "if(tag == 'REFRESH')" & strReturnURL & System.Web.HttpUtility.JavaScriptStringEncode(strNewURL) & strReturnEnd
        strMsg = strMsg & "if(tag=='CONFIGURE')" & strReturnURL & System.Web.HttpUtility.JavaScriptStringEncode(strCfgURL) & strReturnEnd
        strMsg = strMsg & "} </script>"

        'emit the script back to the browser
        ClientScript.RegisterClientScriptBlock(Page.GetType(), "onToolbarEvents", strMsg)

    End Sub

    ''' <summary>
    ''' Turns the search values stored on MailMerge into SQL fragments. Each non-blank field adds
    ''' one clause beginning with AND, so the result is empty or ready to append to the base where
    ''' clause.
    ''' </summary>
    Private Function FormatSearchCriteria() As String

        Dim strSearch As String = ""

        'Add the Search Criteria to the Where Clause
        If MailMerge.txtbSrchCreatedDate <> "" Then
            ' A date search matches the whole day: rows from the entered day at midnight up to,
            ' but not including, midnight of the next day. SQLDate formats both bounds for the
            ' database type. Input that cannot be read as a date makes CDate throw.
            Dim dtSrchCreatedDate As DateTime = CDate(MailMerge.txtbSrchCreatedDate)
            Dim dtSrchCreatedDateNextDay As DateTime = dtSrchCreatedDate.AddDays(+1)
            Dim strSrchCreatedDate As String = SQLDate(MailMerge.Sys.DBType, dtSrchCreatedDate, Nothing)
            Dim strSrchCreatedDateNextDay As String = SQLDate(MailMerge.Sys.DBType, dtSrchCreatedDateNextDay, Nothing)

            strSearch = strSearch & " AND (SWLetters.CreatedDate >= " & strSrchCreatedDate & " AND SWLetters.CreatedDate < " & strSrchCreatedDateNextDay & ") "
        End If

        If MailMerge.txtbSrchDPSCode <> "" Then
            ' Text searches are substring matches through LIKE with wildcards on both sides.
            ' Single quotes are doubled so a name such as O'Brien stays inside the SQL literal.
            strSearch = strSearch & " AND SWLetters.DPSCode LIKE '%" & Replace(MailMerge.txtbSrchDPSCode, "'", "''") & "%' "
        End If

        If MailMerge.txtbSrchLastModifiedDate <> "" Then
            Dim dtSrchLastModifiedDate As DateTime = CDate(MailMerge.txtbSrchLastModifiedDate)
            Dim dtSrchLastModifiedDateNextDay As DateTime = dtSrchLastModifiedDate.AddDays(+1)
            Dim strSrchLastModifiedDate As String = SQLDate(MailMerge.Sys.DBType, dtSrchLastModifiedDate, Nothing)
            Dim strSrchLastModifiedDateNextDay As String = SQLDate(MailMerge.Sys.DBType, dtSrchLastModifiedDateNextDay, Nothing)

            strSearch = strSearch & " AND (SWLetters.LastModifiedDate >= " & strSrchLastModifiedDate & " AND SWLetters.LastModifiedDate < " & strSrchLastModifiedDateNextDay & ") "
        End If

        If MailMerge.txtbSrchLetterName <> "" Then
            strSearch = strSearch & " AND SWLetters.LetterName LIKE '%" & Replace(MailMerge.txtbSrchLetterName, "'", "''") & "%' "
        End If

        If MailMerge.txtbSrchOwner <> "" Then
            strSearch = strSearch & " AND SWLetters.Owner LIKE '%" & Replace(MailMerge.txtbSrchOwner, "'", "''") & "%' "
        End If

        Select Case MailMerge.ddlSrchPrivate
            ' The dropdown index selects the clause: 0 adds nothing, 1 public only, 2 private
            ' only. DBType 0 writes True/False literals, and any other type writes 1/0.
            Case 0  '--- "" ---
            Case 1  '--- This will list all the Letters that are public. --- 
                strSearch = strSearch & " AND SWLetters.Private=" & IIf(Sys.DBType = 0, "False", "0")
            Case 2  '--- This will list all the Letters that are private. ---
                strSearch = strSearch & " AND SWLetters.Private=" & IIf(Sys.DBType = 0, "True", "1")
        End Select

        Select Case MailMerge.ddlSrchTemplate
            Case 0  '--- "" ---
            ' Index 1 keeps only templates and index 2 keeps only work product; the boolean
            ' literals follow the same DBType rule as the private filter.
            Case 1  '--- This will list all the Letters that are templates. ---
                strSearch = strSearch & " AND SWLetters.Template=" & IIf(Sys.DBType = 0, "True", "1")
            Case 2  '--- This will list all the Letters that are work product. ---
                strSearch = strSearch & " AND SWLetters.Template=" & IIf(Sys.DBType = 0, "False", "0")
        End Select

        Return strSearch

    End Function

    ''' <summary>
    ''' Public entry point that rebinds the grid using the current where clause, sort and paging.
    ''' </summary>
    Public Sub BindDataGrid()

        LoadLetters()

    End Sub

    ''' <summary>
    ''' Returns the page a grid action should open. Rows with WinRec 0 or WebRec above 0 go to
    ''' SWDocument (Page False) or SWPreview (Page True) with the action appended. Other rows get a
    ''' URL only for EDIT, which passes their Win value. Every other case returns an empty string.
    ''' The Page parameter hides the page's own Page property inside this method.
    ''' </summary>
    Public Function GetURL(ByRef LetterID As String, ByRef WinRec As Integer, ByRef WebRec As Integer,
                           ByRef Page As Boolean, ByRef Action As String) As String

        Dim URL As String

        If WinRec = 0 Or WebRec > 0 Then
            ' The editor link always sends Win=0 and adds the XForms parameters. The preview link
            ' sends neither. Both add the parent id text from GetParentID.
            If Page = False Then
                URL = Sys.SWServerName & "SWDocument.aspx?LetterID=" & LetterID &
                      "&UserString=" & Sys.objSecurity.UserString &
                      "&TableNumber=" & m_lngSWLetterTableNumber &
                      "&SysRowID=" & m_strSysRow &
                      "&Win=" & 0 &
                      MailMerge.GetParentID(ConvertToWeb(m_lngSWLetterTableNumber)) & XFormsParameters()
            Else
                URL = Sys.SWServerName & "SWPreview.aspx?LetterID=" & LetterID &
                      "&TableNumber=" & m_lngSWLetterTableNumber &
                      "&UserString=" & Sys.objSecurity.UserString &
                      "&SysRowID=" & m_strSysRow &
                      MailMerge.GetParentID(ConvertToWeb(m_lngSWLetterTableNumber))
            End If

            ' An empty Action adds no parameter. OPEN also gets Merge=Y. For example, LetterID 12
            ' with OPEN gives SWDocument.aspx?LetterID=12&...&Win=0...&Action=OPEN&Merge=Y.
            URL &= IIf(Action.Length = 0, "", "&Action=" & Action)
            If Action = "OPEN" Then URL &= "&Merge=Y"

        ElseIf Action = "EDIT" Then

            ' Reached only for rows with WinRec above 0 and WebRec 0. The real Win value is passed
            ' so the editor receives it.
            URL = Sys.SWServerName & "SWDocument.aspx?LetterID=" & LetterID &
                  "&UserString=" & Sys.objSecurity.UserString &
                  "&TableNumber=" & m_lngSWLetterTableNumber &
                  "&SysRowID=" & m_strSysRow &
                  "&Win=" & WinRec &
                  "&Action=" & Action &
                  MailMerge.GetParentID(ConvertToWeb(m_lngSWLetterTableNumber))

        Else
            URL = ""
        End If

        URL = Replace(URL, " ", "%20")

        Return URL

    End Function

    ''' <summary>
    ''' Loads the letters for the current table and flags, sets up paging from the row count, sorts
    ''' through a DataView and binds the grid. When the web table number is 65, the data is loaded
    ''' for table 64, converted with ConvertToCS, instead.
    ''' </summary>
    Public Sub LoadLetters()

        Dim dtView As DataView
        Dim dtTable As System.Data.DataTable
        Dim lngRecCount As Integer

        If ConvertToWeb(m_lngSWLetterTableNumber) = 65 Then
            dtTable = MailMerge.LoadData(ConvertToCS(64), m_strFlags)
        Else
            dtTable = MailMerge.LoadData(m_lngSWLetterTableNumber, m_strFlags)
        End If

        lngRecCount = dtTable.Rows.Count
        ' Paging must be set before DataBind so the grid binds with the right page size and page
        ' index.
        CalculatePaging(lngRecCount)

        dtView = New DataView(dtTable)
        ' The sort string is built from the stored field and direction, for example "LetterName
        ' ASC" on the first load.
        dtView.Sort = MailMerge.LettersSortField & " " & MailMerge.LettersSortOrder

        dgSWLetters.DataSource = dtView
        dgSWLetters.DataBind()

        ' Shows the 1-based page number, so a CurrentPageIndex of 0 reads "Page 1 of N".
        lblPage.Text = "Page&nbsp;" & dgSWLetters.CurrentPageIndex + 1 & "&nbsp;of&nbsp;" & dgSWLetters.PageCount

    End Sub
    Public Sub dgSWLettersSortCommand(ByVal sender As Object,
                                      ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) _
    Handles dgSWLetters.SortCommand

        ' Any header click flips the direction, even on a different column. After ASC on
        ' LetterName, clicking Owner sorts Owner DESC.
        If MailMerge.LettersSortOrder = "DESC" Then
            MailMerge.LettersSortOrder = "ASC"
        Else
            MailMerge.LettersSortOrder = "DESC"
        End If
        MailMerge.LettersSortField = e.SortExpression
        LoadLetters()

    End Sub

    ''' <summary>
    ''' Uses the same test as GetURL's first branch: a row counts as clickable when WinRec is 0 or
    ''' WebRec is above 0.
    ''' </summary>
    Public Function Clickable(ByVal Win As Integer, ByVal Web As Integer) As Boolean
        Clickable = (Win = 0 Or Web > 0)
    End Function

    Public Function GetValue(ByVal SrchField As String) As String
        Dim strSrch As String

        ' Returns the session entry for the given search field as a string, for use by the grid
        ' markup.
        strSrch = CStr(XSession.Value(SrchField))

        GetValue = strSrch

    End Function

    ''' <summary>
    ''' Sets the record label, the page size and the current page index. On a postback, the grid's
    ''' current page index is first copied into MailMerge.LettersCurrentPage.
    ''' </summary>
    Private Sub CalculatePaging(ByVal RecordCount As String)

        Dim intPageCount As Integer = 0

        If Page.IsPostBack Then
            MailMerge.LettersCurrentPage = dgSWLetters.CurrentPageIndex
        End If

        'If there are records display the record count and totals
        If CDbl(RecordCount) > 0 Then
            lblCount.Text = RecordCount & " Documents Found:"
            lblPage.Visible = True

            'Set the page size
            Dim intPageSize As Integer = CInt(txtbPageSize.Text)
            ' txtbPageSize must hold an integer here, or CInt throws.
            dgSWLetters.PageSize = intPageSize

            If intPageSize < CDbl(RecordCount) Then
                ' The pager is shown only when records exceed one page. For example, 45 records at
                ' 20 per page use GetPageCount, while 15 records leave intPageCount at 0.
                dgPager.Visible = True

                'Get the page count for display on the datagrid pager
                intPageCount = MailMerge.GetPageCount(CDec(RecordCount), CDec(intPageSize))

            Else
                dgPager.Visible = False

            End If

            'This does not allow the current page to increment when you click the next page link
            'if the current page is greater than the number of pages than reset to 0.
            If MailMerge.LettersCurrentPage >= intPageCount Then
                ' When intPageCount stays 0 (everything fits on one page), the index is always
                ' reset to 0. Otherwise, if GetPageCount returns 3, a stored index of 3 or more
                ' falls back to 0 and indexes 0 to 2 are kept.
                MailMerge.LettersCurrentPage = 0
                dgSWLetters.CurrentPageIndex = 0
            Else
                dgSWLetters.CurrentPageIndex = MailMerge.LettersCurrentPage
            End If

            dgSWLetters.Visible = True

        Else
            'there are no records so set the paging anmd records fields to false and display
            'no records meet the search criteria.
            lblCount.Text = "<font color=red><b>No documents meet this search criteria.</b></font>"
            ' With no rows, the page label and pager are hidden and the stored page goes back to
            ' 0. The grid's own index is not touched in this branch.
            lblPage.Visible = False
            dgPager.Visible = False

            'Set the current page of the paging to 0
            MailMerge.LettersCurrentPage = 0

        End If

    End Sub

    ''' <summary>
    ''' Handles both the footer Search command and per-row commands. The row commands carry
    ''' CommandArgument as "LetterID,Win,Web", for example "12,0,1".
    ''' </summary>
    Public Sub ManageRecords(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) _
    Handles dgSWLetters.ItemCommand

        'Figure out the record to find from the command argument

        If e.CommandName = "Search" Then
            'Validate Page Data
            Page.Validate()

            ' Search runs only when the page validators pass. The footer text boxes and dropdowns
            ' are read from the command's own item.
            If IsValid Then

                'Call Search Method to Set Public Search Variables
                Dim txtbSrchLetterName As TextBox = CType(e.Item.FindControl("txtbSrchLetterName"), TextBox)
                Dim txtbSrchOwner As TextBox = CType(e.Item.FindControl("txtbSrchOwner"), TextBox)
                Dim txtbSrchCreatedDate As TextBox = CType(e.Item.FindControl("txtbSrchCreatedDate"), TextBox)
                Dim txtbSrchDPSCode As TextBox = CType(e.Item.FindControl("txtbSrchDPSCode"), TextBox)
                Dim txtbSrchLastModifiedDate As TextBox = CType(e.Item.FindControl("txtbSrchLastModifiedDate"), TextBox)
                Dim ddlSrchTemplate As DropDownList = CType(e.Item.FindControl("ddlSrchTemplate"), DropDownList)
                Dim ddlSrchPrivate As DropDownList = CType(e.Item.FindControl("ddlSrchPrivate"), DropDownList)

                ' SearchForRecord receives the trimmed texts and dropdown indexes. Only a True
                ' result rebuilds the where clause and reloads, using the stored Template and
                ' WebOnly values rather than the current controls.
                Dim blnSrch As Boolean = MailMerge.SearchForRecord(txtbSrchLetterName.Text.Trim(),
                                                                   txtbSrchOwner.Text.Trim(),
                                                                   txtbSrchCreatedDate.Text.Trim(),
                                                                   txtbSrchDPSCode.Text.Trim(),
                                                                   txtbSrchLastModifiedDate.Text.Trim(),
                                                                   ddlSrchTemplate.SelectedIndex,
                                                                   ddlSrchPrivate.SelectedIndex)

                'Reload the DataGrid with public search varibales
                If blnSrch = True Then
                    MailMerge.DocsWhereClause = MailMerge.FormatWhereClause(MailMerge.Template, MailMerge.WebOnly) &
                                                FormatSearchCriteria()
                    LoadLetters()
                End If

            End If

        ElseIf e.Item.ItemType = ListItemType.Item OrElse
               e.Item.ItemType = ListItemType.AlternatingItem Then

            Dim parms As String
            Dim LetterID As String = ""
            Dim intWin As Integer = 0
            Dim intWeb As Integer = 0
            Dim URL As String = ""
            Dim ID() As String

            ' Split gives three parts, and the Win and Web parts must be integers or CInt throws.
            parms = CStr(e.CommandArgument)
            ID = Split(parms, ",")
            LetterID = ID(0)
            intWin = CInt(ID(1))
            intWeb = CInt(ID(2))

            Select Case e.CommandName

                ' Delete reloads the grid on success or shows an error. It exits early so it never
                ' reaches the redirect below.
                Case "DELETE"
                    'Lets Delete this Letter and reload the DataGrid
                    If MailMerge.DeleteDocument(LetterID) Then
                        LoadLetters()
                    Else
                        lblErrors.Text = "Could not delete record. Please try again."
                    End If
                    Exit Sub

                Case "COPY"
                    ' COPY, EDIT and OPEN use the editor form of GetURL; PRINT and EMAIL use the
                    ' preview form.
                    URL = GetURL(LetterID, intWin, intWeb, False, "COPY")

                Case "EDIT"
                    URL = GetURL(LetterID, intWin, intWeb, False, "EDIT")

                Case "OPEN"
                    URL = GetURL(LetterID, intWin, intWeb, False, "OPEN")

                Case "PRINT"
                    URL = GetURL(LetterID, intWin, intWeb, True, "PRINT")

                Case "EMAIL"
                    URL = GetURL(LetterID, intWin, intWeb, True, "EMAIL")

            End Select

            ' A command name not listed above leaves URL as an empty string before this redirect.
            XRedirect(URL, True)

        End If

    End Sub

    ''' <summary>
    ''' Goes straight to a new document: LetterID "0" with WinRec 0 and WebRec 1 takes GetURL's
    ''' editor branch, giving SWDocument.aspx?LetterID=0...&amp;Action=NEW.
    ''' </summary>
    Private Sub cmdNew_ServerClick()
        Dim URL As String

        URL = GetURL("0", 0, 1, False, "NEW")

        XRedirect(URL, True)

    End Sub

    ''' <summary>
    ''' For each property name returned by GetProperties, scans the session collection (1-based) and
    ''' removes the first entry whose value equals that name. The inner loop stops right after a
    ''' removal, so it never continues over a collection that has just shrunk.
    ''' </summary>
    Private Sub cmdContact_ServerClick()
        Dim intCounter As Integer = 0
        Dim intPropCount As Integer = 0
        Dim intX As Integer
        Dim strPropValue As String
        Dim strProp As String = ""
        Dim colProps As Collection
        Dim lngEmailTable As Integer = 0

        strPropValue = ""

        colProps = MailMerge.GetProperties()
        intPropCount = colProps.Count
        For intX = 1 To intPropCount
            For intCounter = 1 To XSession.m_colSession.Count
                If XSession.m_colSession(intCounter).Value = colProps(intX) Then
                    XSession.Remove(CStr(XSession.m_colSession(intCounter).Value))
                    Exit For
                End If
            Next intCounter

        Next intX

    End Sub

    ''' <summary>
    ''' One handler serves the web-only checkbox, the document-type list and the page-size box. When
    ''' validation passes, it saves all three settings, rebuilds the where clause and reloads the
    ''' grid.
    ''' </summary>
    Private Sub HeaderChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cbWebOnly.CheckedChanged, rblDocTypes.SelectedIndexChanged, txtbPageSize.TextChanged

        Page.Validate()

        If IsValid Then
            MailMerge.WebOnly = cbWebOnly.Checked
            ' Template is taken from the list's SelectedValue here. Page_Load, by contrast,
            ' restores the list by SelectedIndex from the same property.
            MailMerge.Template = rblDocTypes.SelectedValue
            MailMerge.LettersPageSize = CInt(txtbPageSize.Text)

            Dim strWhereClause As String = ""

            MailMerge.DocsWhereClause = MailMerge.FormatWhereClause(MailMerge.Template, MailMerge.WebOnly) &
                                        FormatSearchCriteria()

            LoadLetters()

        End If

    End Sub

    ''' <summary>
    ''' Adds a delete confirmation to each data row. On the footer, it wires the Enter key in every
    ''' search field to click the footer's search button.
    ''' </summary>
    Private Sub SWLettersItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) _
    Handles dgSWLetters.ItemCreated

        If e.Item.ItemType = ListItemType.Item OrElse
           e.Item.ItemType = ListItemType.AlternatingItem Then
            ' Relies on the template layout: the delete button must be control 5 in cell 3 of each
            ' row, or the cast fails.
            Dim btnDelete As ImageButton = CType(e.Item.Cells(3).Controls(5), ImageButton)
            btnDelete.Attributes.Add("onclick", "return confirm('Are you sure you want to delete this record?');")
        End If

        '--- This If then Else will set the default button to the Search button in the Footer.
        If e.Item.ItemType = ListItemType.Footer Then
            Dim strDefaultButtonID As String
            Dim ddlSrchTemplate As DropDownList
            Dim intRecCount As Integer

            ' sender is used late-bound. With no data source the count is 4; otherwise it is the
            ' row count capped at the page size, plus 3. For example, 30 rows at 20 per page give
            ' 23, and 5 rows give 8.
            If sender.datasource Is Nothing Then
                intRecCount = 4
            Else
                If sender.datasource.table.rows.count > sender.pagesize Then
                    intRecCount = sender.pagesize + 3
                Else
                    intRecCount = sender.datasource.table.rows.count + 3
                End If
            End If

            'Sets the default search button for each text box.
            strDefaultButtonID = "' + this.id.replace(/[^_]*$/, '') + 'bSearch"

            ' strDefaultButtonID is a JavaScript expression, not a fixed id. At key time it strips
            ' the text after the field's last underscore and adds bSearch, so
            ' dgSWLetters_ctl23_txtbSrchOwner targets dgSWLetters_ctl23_bSearch.
            Dim txtbSrchLetterName As TextBox = CType(e.Item.FindControl("txtbSrchLetterName"), TextBox)
            ' Enter (key code 13) clicks the search button and returns false so the browser does
            ' not submit the form its own way. Other keys return nothing from the inner block, so
            ' typing is not blocked.
            txtbSrchLetterName.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {document.getElementById('" & _
                                                strDefaultButtonID & "').click();return false;}} else {return true}; ")
            Dim txtbSrchOwner As TextBox = CType(e.Item.FindControl("txtbSrchOwner"), TextBox)
            txtbSrchOwner.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {document.getElementById('" & _
                                            strDefaultButtonID & "').click();return false;}} else {return true}; ")
            Dim txtbSrchCreatedDate As TextBox = CType(e.Item.FindControl("txtbSrchCreatedDate"), TextBox)
            txtbSrchCreatedDate.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {document.getElementById('" & _
                                                strDefaultButtonID & "').click();return false;}} else {return true}; ")
            Dim txtbSrchDPSCode As TextBox = CType(e.Item.FindControl("txtbSrchDPSCode"), TextBox)
            txtbSrchDPSCode.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {document.getElementById('" & _
                                            strDefaultButtonID & "').click();return false;}} else {return true}; ")
            Dim txtbSrchLastModifiedDate As TextBox = CType(e.Item.FindControl("txtbSrchLastModifiedDate"), TextBox)
            txtbSrchLastModifiedDate.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {document.getElementById('" & _
                                                strDefaultButtonID & "').click();return false;}} else {return true}; ")

            ddlSrchTemplate = CType(e.Item.FindControl("ddlSrchTemplate"), DropDownList)
            ddlSrchTemplate.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {document.getElementById('" & _
                                           strDefaultButtonID & "').click();return false;}} else {return true}; ")

            ' The ddlSrchTemplate variable is reused to hold the private dropdown, which gets the
            ' same Enter handler.
            ddlSrchTemplate = CType(e.Item.FindControl("ddlSrchPrivate"), DropDownList)
            ddlSrchTemplate.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {document.getElementById('" & _
                               strDefaultButtonID & "').click();return false;}} else {return true}; ")
        End If

    End Sub

    ''' <summary>
    ''' Builds a menu link for a menu row. A custom link from CustomMenusNew wins. Otherwise
    ''' screenLink is used with the user string and row id added. Links that are not absolute get
    ''' the server name prefix, and view-only users are either blocked on certain rows or get
    ''' ViewOnly=Y.
    ''' </summary>
    Private Function GetLinkNew(ByRef Sys As CommonSystem.clsSystem, ByVal RowID As Integer, ByVal screenLink As String,
                                ByVal field6 As Integer) As String

        Dim NewLink As String
        Dim blnViewOnly As Boolean = False
        ' CustomMenusNew is called with only Sys and RowID, so no SysRowID is appended. Any result
        ' containing the lowercase word javascript is replaced by the module-required alert below.
        Dim HotKeyHandler As String = CustomMenusNew(Sys, RowID)

        blnViewOnly = False
        If HotKeyHandler.IndexOf("javascript") < 0 Then
            ' this line checks the permissions known to this object
            ' for the activity being enquired in the "field6" variable
            If field6 = 0 OrElse Sys.objSecurity.ValidUser(field6, blnViewOnly) Then
                ' A non-empty custom link takes only MenuRowID. The later view-only step can still
                ' replace it or add ViewOnly=Y.
                If Len(HotKeyHandler) > 0 Then
                    NewLink = HotKeyHandler & "&MenuRowID=" & Convert.ToString(RowID)
                Else

                    ' These five field6 values also need the PRO module; without it, the link
                    ' becomes the module-required alert.
                    If field6 = 550 Or field6 = 555 Or field6 = 445 Or field6 = 565 Or field6 = 455 Then
                        If IsModuleInstalled(Sys, "PRO", False) = False Then
                            NewLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                        Else
                            NewLink = Trim(screenLink)

                            ' Adds ? or & depending on whether the link already has a query. For
                            ' example, Page.aspx becomes Page.aspx?UserString=...&MenuRowID=7,
                            ' while Page.aspx?a=1 gets & before UserString.
                            If Len(NewLink) > 0 Then
                                If InStr(NewLink, "?") > 0 Then
                                    NewLink = NewLink & "&"
                                Else
                                    NewLink = NewLink & "?"
                                End If
                                NewLink = NewLink & "UserString=" & Sys.objSecurity.UserString & "&MenuRowID=" & Convert.ToString(RowID)
                            End If
                        End If
                    Else
                        NewLink = Trim(screenLink)

                        If Len(NewLink) > 0 Then
                            If InStr(NewLink, "?") > 0 Then
                                NewLink = NewLink & "&"
                            Else
                                NewLink = NewLink & "?"
                            End If
                            NewLink = NewLink & "UserString=" & Sys.objSecurity.UserString & "&MenuRowID=" & Convert.ToString(RowID)
                        End If
                    End If
                End If
                ' Only links that start with neither HTTP (case-insensitive) nor contain
                ' javascript get a prefix. Rows 10, 15 and 23 are replaced outright by the Results
                ' page with the user string.
                If ((UCase(Left(NewLink, 4)) <> "HTTP") And NewLink.IndexOf("javascript") < 0) Then
                    ' For Results and related activities, hlink starts with "~/"
                    If RowID = 10 Or RowID = 15 Or RowID = 23 Then
                        NewLink = Sys.SWServerName & "Results.aspx?UserString=" & Sys.objSecurity.UserString
                    Else
                        NewLink = Sys.SWServerName & NewLink
                    End If
                End If

                ' View-only users are blocked entirely on the listed rows. On any other row they
                ' get the link with ViewOnly=Y appended.
                If (blnViewOnly And (RowID = 7 Or RowID = 15 Or RowID = 16 Or RowID = 23 Or RowID = 45 Or RowID = 46 Or RowID = 48 Or RowID = 51)) Then
                    NewLink = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                ElseIf (blnViewOnly) Then
                    NewLink = NewLink & "&ViewOnly=Y"
                End If
            Else
                NewLink = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
            End If

        Else
            NewLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
        End If

        Return NewLink

    End Function

    ''' <summary>
    ''' Maps a menu row number to a page URL. Some rows need the PRO module and otherwise return the
    ''' module-required alert, and several take their table number from the application settings.
    ''' Row numbers not listed return an empty string, and a non-empty SysRowID is added at the end
    ''' in every case.
    ''' </summary>
    Function CustomMenusNew(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngRowID As Long, Optional ByVal v_strSysRowID As String = "",
                            Optional ByVal v_strParentID As String = "", Optional ByVal v_intUDFTab As Integer = 0) As String

        Dim sCustomMenu As String = ""

        Dim iParentTableNum As Long = 0

        Select Case v_lngRowID
            Case 0, 66
                ' Row ids 0 and 66 go to the home page with ActType=Clear and Activity=MENU added.
                sCustomMenu = Sys.SWServerName & "ResultsHome.aspx?UserString=" & Sys.objSecurity.UserString
                iParentTableNum = 0
                sCustomMenu &= "&ActType=Clear&Activity=MENU"

            Case 1  'CONTACTS
                sCustomMenu = Sys.SWServerName & "RENVAREL_Contacts.aspx?UserString=" & Sys.objSecurity.UserString
                iParentTableNum = 64

            Case 2, 70
                ' Row ids 2 and 70 go to the security page without a user string. A yyyyMMddHHmmss
                ' time stamp is appended, so the URL changes from one second to the next.
                sCustomMenu = Sys.SWServerName & "Results.aspx?Activity=Security"
                sCustomMenu = sCustomMenu & "&ActType=Clear&TimeString=" & Format(Now(), "yyyyMMddHHmmss")


            Case 3  'INVOICES
                ' The module check is repeated for each gated row. Without the PRO module, the
                ' alert string is returned in place of a URL.
                If IsModuleInstalled(Sys, "PRO", True) = True Then
                    sCustomMenu = Sys.SWServerName & "RENVAREL_Invoices.aspx?UserString=" & Sys.objSecurity.UserString
                    iParentTableNum = 62
                Else
                    sCustomMenu = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 4  'PAYMENTS
                If IsModuleInstalled(Sys, "PRO", True) = True Then
                    sCustomMenu = Sys.SWServerName & "RENVAREL_Payments.aspx?UserString=" & Sys.objSecurity.UserString
                    iParentTableNum = 61
                Else
                    sCustomMenu = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 5  'PRODUCTS
                If IsModuleInstalled(Sys, "PRO", True) = True Then
                    sCustomMenu = Sys.SWServerName & "RENVAREL_Products.aspx?UserString=" & Sys.objSecurity.UserString
                    iParentTableNum = 60
                Else
                    sCustomMenu = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 6  'EXPENSES
                If IsModuleInstalled(Sys, "PRO", True) = True Then
                    sCustomMenu = Sys.SWServerName & "RENVAREL_Expenses.aspx?UserString=" & Sys.objSecurity.UserString
                    iParentTableNum = 59
                Else
                    sCustomMenu = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 7
                ' The table number comes from the Contacts application setting, and the link opens
                ' a new record in form-only mode. Rows 15, 16, 23, 45, 46, 48 and 51 follow the
                ' same pattern with their own settings.
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=" & System.Configuration.ConfigurationManager.AppSettings("Contacts").ToString() & _
                              "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                iParentTableNum = 64

            Case 12 'COMPANIES
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=" & 73 & _
                    "&UserString=" & Sys.objSecurity.UserString
                iParentTableNum = 73

            Case 13 'CONTACT COMPANIES
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=33&UserString=" & Sys.objSecurity.UserString
                iParentTableNum = 33

            Case 14 'ASSOCIATE CONTACTS
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=14&UserString=" & Sys.objSecurity.UserString
                iParentTableNum = 14

            Case 15
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=" & System.Configuration.ConfigurationManager.AppSettings("Activities") & _
                              "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"

            Case 16
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=" & System.Configuration.ConfigurationManager.AppSettings("Quotes") & _
                              "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"

            Case 17 'LAWSUIT
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=16&UserString=" & Sys.objSecurity.UserString
                iParentTableNum = 16

            Case 18 'WITNESS
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=17&UserString=" & Sys.objSecurity.UserString
                iParentTableNum = 17

            Case 19 'GOVERNMENT AGENCY
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=18&UserString=" & Sys.objSecurity.UserString
                iParentTableNum = 18

            Case 20 'USERS
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=11&UserString=" & Sys.objSecurity.UserString
                iParentTableNum = 11

            Case 21 'USER GROUPS
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=12&UserString=" & Sys.objSecurity.UserString
                iParentTableNum = 12

            Case 22 'GROUPS
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=10&UserString=" & Sys.objSecurity.UserString
                iParentTableNum = 10

            Case 23 'INVOICES
                If IsModuleInstalled(Sys, "PRO", True) = True Then
                    sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=" & System.Configuration.ConfigurationManager.AppSettings("Invoices").ToString() & _
                                  "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                    iParentTableNum = 62
                Else
                    sCustomMenu = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 24 'CATEGORIES
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=29&UserString=" & Sys.objSecurity.UserString
                iParentTableNum = 29

            Case 25 'STATES
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=" & "23" & "&UserString=" & Sys.objSecurity.UserString
                iParentTableNum = 23

            Case 26 'COUNTIES
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=9&UserString=" & Sys.objSecurity.UserString
                iParentTableNum = 9

            Case 27 'CITIES
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=8&UserString=" & Sys.objSecurity.UserString
                iParentTableNum = 8

            Case 28 'ZIPS
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=15&UserString=" & Sys.objSecurity.UserString
                iParentTableNum = 15

            Case 29 'LOCATIONS
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=4&UserString=" & Sys.objSecurity.UserString
                iParentTableNum = 4

            Case 30 'SK
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=5&UserString=" & Sys.objSecurity.UserString
                iParentTableNum = 5

            Case 31 'SK Badge Type
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=25&UserString=" & Sys.objSecurity.UserString
                iParentTableNum = 25

            Case 32 'USERS
                ' The user security menu string comes directly from SecurityHTML.SecurityUsers
                ' rather than from a built URL.
                sCustomMenu = SecurityHTML.SecurityUsers(Sys, False)

            Case 33 'TIME TRACKING
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=" & 1 & _
                    "&UserString=" & Sys.objSecurity.UserString
                iParentTableNum = 1

            Case 45 'Sales Opportunities
                sCustomMenu = Sys.SWServerName & "Results.aspx?tablenumber=" & System.Configuration.ConfigurationManager.AppSettings("SaleOpportunities").ToString() & _
                              "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"

            Case 46 'Expenses
                If IsModuleInstalled(Sys, "PRO", True) = True Then
                    sCustomMenu = Sys.SWServerName & "Results.aspx?tablenumber=" & System.Configuration.ConfigurationManager.AppSettings("Expense").ToString() & _
                                  "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                    iParentTableNum = 59
                Else
                    sCustomMenu = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 61 'CALENDAR
                sCustomMenu = Sys.SWServerName & "Calendar.aspx?UserString=" & Sys.objSecurity.UserString

            Case 47 'ACTIVITIES
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=" & 57 & _
                    "&UserString=" & Sys.objSecurity.UserString

                ' A UDF tab of 0 falls back to the CFG_DEFAULTACTIVITYTAB system value; any other
                ' number is passed through as given.
                If v_intUDFTab = 0 Then
                    sCustomMenu = sCustomMenu & "&UDFTab=" & Sys.Value("CFG_DEFAULTACTIVITYTAB")
                Else
                    sCustomMenu = sCustomMenu & "&UDFTab=" & v_intUDFTab
                End If

                iParentTableNum = 57

            Case 48 'ServiceOrders
                sCustomMenu = Sys.SWServerName & "Results.aspx?tablenumber=" & System.Configuration.ConfigurationManager.AppSettings("ServiceOrders").ToString() & _
                              "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                iParentTableNum = 63

            Case 49 ' PROJECTS
                sCustomMenu = Sys.SWServerName & "RENVAREL_Projects.aspx?UserString=" & Sys.objSecurity.UserString

            Case 100, 68
                ' Row ids 100 and 68 open the help file named by the HelpFile application setting
                ' under WebHelp.
                sCustomMenu = Sys.SWServerName & "WebHelp/" & System.Configuration.ConfigurationManager.AppSettings("HelpFile").ToString() & "?UserString=" & Sys.objSecurity.UserString

            Case 51 ' PROJECTS
                sCustomMenu = Sys.SWServerName & "Results.aspx?tablenumber=" & System.Configuration.ConfigurationManager.AppSettings("Project").ToString() & _
                              "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"

            Case 52 'ACCOUNT RECIEVABLE
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=" & "78" & "&UserString=" & Sys.objSecurity.UserString


            Case 53 'DATA ENTRY
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=" & "80" & "&UserString=" & Sys.objSecurity.UserString

            Case 54 'CASE INFORMATION
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=" & "79" & "&UserString=" & Sys.objSecurity.UserString

            Case 56 'BANK ACCOUNT TABLES
                sCustomMenu = Sys.SWServerName & "Results.aspx?TableNumber=" & 120 & _
                          "&UserString=" & Sys.objSecurity.UserString

            Case 58, 79 'TIMESHEET
                sCustomMenu = Sys.SWServerName & "Timesheet.aspx?UserString=" & Sys.objSecurity.UserString

            Case 60 'ACTIVITES summary tracking
                sCustomMenu = Sys.SWServerName & "RENVAREL_Activities.aspx?UserString=" & Sys.objSecurity.UserString

            Case 62
                sCustomMenu = Sys.SWServerName & "results.aspx?TableNumber=119" & "&UserString=" & Sys.objSecurity.UserString

            Case 65
                sCustomMenu = Sys.SWServerName & "results.aspx?TableNumber=116" & "&UserString=" & Sys.objSecurity.UserString

            Case 67
                sCustomMenu = Sys.SWServerName & "results.aspx?TableNumber=103" & "&UserString=" & Sys.objSecurity.UserString

            Case 69
                sCustomMenu = Sys.SWServerName & "results.aspx?TableNumber=92" & "&UserString=" & Sys.objSecurity.UserString

            Case 73
                sCustomMenu = Sys.SWServerName & "results.aspx?TableNumber=93" & "&UserString=" & Sys.objSecurity.UserString

            Case 75 ' Quotes (table 81)
                sCustomMenu = Sys.SWServerName & "RENVAREL_Quotes.aspx?UserString=" & Sys.objSecurity.UserString

            Case 76 ' Sales Opps (table 85)
                sCustomMenu = Sys.SWServerName & "RENVAREL_SalesOpps.aspx?UserString=" & Sys.objSecurity.UserString

            Case 77 ' Proposals (table 88)
                sCustomMenu = Sys.SWServerName & "RENVAREL_Quotes.aspx?UserString=" & Sys.objSecurity.UserString

            Case 80 ' Expenses
                sCustomMenu = Sys.SWServerName & "RENVAREL_Expenses.aspx?UserString=" & Sys.objSecurity.UserString

            Case 81 ' Service Orders
                sCustomMenu = Sys.SWServerName & "RENVAREL_ServiceOrders.aspx?UserString=" & Sys.objSecurity.UserString

            Case 71, 82
                sCustomMenu = Sys.SWServerName & "WAMActivities.aspx?UserString=" & Sys.objSecurity.UserString

            Case 83 'REQUEST APPROVALS
                sCustomMenu = Sys.SWServerName & "results.aspx?TableNumber=96" & "&UserString=" & Sys.objSecurity.UserString

        End Select

        ' A non-empty SysRowID is appended to whatever string the Select produced, including the
        ' alert strings.
        If v_strSysRowID.Length > 0 Then sCustomMenu &= "&SysRowID=" & v_strSysRowID

        Return sCustomMenu

    End Function

End Class
