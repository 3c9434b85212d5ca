' Lists saved report definitions for one reports module in a pageable, sortable, searchable grid,
' and opens a chosen report in a new browser window. Page_Load first resolves the module and
' record context from the query string into ReportModule. It then picks a table number, stores a
' Crystal selection formula in session, builds the filters and, on first load only, fills the
' grid. Grid commands in ManageRecords set flags that Page_PreRender reads later in the same
' request to emit a window.open script. LoadReports and CalculatePaging are shared by the search,
' sort and page-size handlers, which read their where and sort clauses back from ReportModule.
Option Strict Off
Option Explicit On 

Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.IO
Imports System.Math
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports System.Web.HttpApplicationState
Partial Class Reports
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Set by SetSys in Page_Load. It is then handed to ReportModule, so both share one system
    ''' object for the request.
    ''' </summary>
    Dim Sys As CommonSystem.clsSystem
    ''' <summary>
    ''' Holds the module, record context, search fields, sort and paging state. Later postbacks read
    ''' their clauses back from here rather than from local variables.
    ''' </summary>
    Public ReportModule As WebActivities.clsReports
    ''' <summary>
    ''' Set in ManageRecords when a PREVIEW, PRINT or EXPORT command finds a report name.
    ''' Page_PreRender reads it afterwards in the same request to decide whether to open a window.
    ''' </summary>
    Dim m_blnShowReport As Boolean = False
    Dim m_strReportName As String = ""
    ''' <summary>
    ''' Chooses between the CRPreview.aspx URL and CRError.htm in Page_PreRender.
    ''' </summary>
    Dim m_blnCrystal As Boolean = False
    Dim title As HtmlGenericControl
    Public ReportsModule As String = ""
    ''' <summary>
    ''' Chosen by the Select Case on ReportsModule. If no case matches, it keeps its default of 0.
    ''' It keys the session filters, the record restrictions and the toolbar URLs.
    ''' </summary>
    Private M_lngTableNumber As Long
    Private m_lngSysRowID As Long
    Private m_strReportFilter As String
    ''' <summary>
    ''' Crystal selection formula passed to CRPreview.aspx as the SF parameter.
    ''' </summary>
    Private m_strReportFilterCrystal As String
    Private m_strReportFrom As String
    Dim m_strBackURL As String = ""

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Order matters here: the system object must be set before ReportModule is created, and the
    ''' context values must be resolved before the module switch, the filters and the toolbar script
    ''' that depend on them.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim i, intPageSize, j As Integer
        Dim strQueryString, strWhere As String
        Dim strParentID As String

        ' If SetSys fails, the request is redirected and none of the page state below is built.
        If Not SetSys(Me, Sys) Then
            Response.Redirect("Results.aspx?activity=security")
        Else

            Call SetLicensingValues(Sys)

            Sys.BannerHTML = BannerString(Sys, Sys.BannerHeight, True)

            ReportModule = New WebActivities.clsReports
            ReportModule.Sys = Sys
            ' The connection is set to non-continuous on the shared system object, so every
            ' database call made through ReportModule in this request uses that setting.
            ReportModule.Sys.objCommonDB.ContinuousConnection = False

            lblErrors.Visible = False

            ltlHeader.Text = Sys.BannerHTML

            ' The main menu is built only when ApplyChildWindowSettings returns False.
            If Not ApplyChildWindowSettings(Sys, False, False) Then
                MainMenu.Text = DPSMainMenu(Sys, True, "#DBEAF5", "#000080")
            End If

            lblUser.Text = "Logged in user:  " & Sys.objSecurity.UserID

            ' The cookie is optional; without it ReportModule.ScreenWidth is left unchanged.
            If Not Request.Cookies("ScreenWidth") Is Nothing Then
                ReportModule.ScreenWidth = Request.Cookies("ScreenWidth").Value
            End If

            If Not Page.IsPostBack Then
                ' A PRINT query value marks the print field for the row derived from SysRowID.
                ' This happens before session cleanup and only on first load.
                If CC(GetCgiValue(Sys, "PRINT")).Length > 0 Then
                    Call UpdatePrintField(Sys, GetInvoicesRowID(Sys, CC(GetCgiValue(Sys, "SysRowID"))))
                End If
                ' Clears session entries named after ReportModule's properties, so a fresh visit
                ' does not inherit values left in those keys.
                Call cmdContact_ServerClick()
            End If

            ' A module given in the query string wins and is upper-cased to match the Case labels.
            ' Otherwise the value already held on ReportModule is reused, so postbacks without the
            ' parameter keep their module.
            If Len(Trim(GetCgiValue(Sys, "ReportsModule"))) > 0 Then
                ReportsModule = UCase(Trim(GetCgiValue(Sys, "ReportsModule")))
                ReportModule.ReportsModule = ReportsModule
            Else
                ReportsModule = ReportModule.ReportsModule
            End If

            ' The existing value wins here: SysRowID from the query string is used only when
            ' ReportModule holds no row yet.
            If CC(ReportModule.ReportsSysRow).Length = 0 Then
                ReportModule.ReportsSysRow = CC(GetCgiValue(Sys, "SysRowID"))
            Else
            End If

            ' Each of these context values follows the same rule: the query string fills it only
            ' when it is non-blank and ReportModule holds nothing yet.
            If Len(Trim(GetCgiValue(Sys, "ProjectCode"))) > 0 And CC(ReportModule.ReportsProjectCode).Length = 0 Then
                ReportModule.ReportsProjectCode = Trim(GetCgiValue(Sys, "ProjectCode"))
            End If

            If Len(Trim(GetCgiValue(Sys, "ContactID"))) > 0 And CC(ReportModule.ReportsContactID).Length = 0 Then
                ReportModule.ReportsContactID = Trim(GetCgiValue(Sys, "ContactID"))
            End If

            If Len(Trim(GetCgiValue(Sys, "InvoiceID"))) > 0 And CC(ReportModule.ReportsInvoiceID).Length = 0 Then
                ReportModule.ReportsInvoiceID = Trim(GetCgiValue(Sys, "InvoiceID"))
            End If

            If Len(Trim(GetCgiValue(Sys, "AssociateID"))) > 0 And CC(ReportModule.ReportsAssociateID).Length = 0 Then
                ReportModule.ReportsAssociateID = Trim(GetCgiValue(Sys, "AssociateID"))
            End If

            If Len(Trim(GetCgiValue(Sys, "FormOnly"))) > 0 And CC(ReportModule.ReportsFormOnly).Length = 0 Then
                ReportModule.ReportsFormOnly = Trim(GetCgiValue(Sys, "FormOnly"))
            End If

            strQueryString = Sys.WebParent.Request.ServerVariables("Query_String")

            ' Toolbar items 5 through 22 are hidden first, then items 21 and 22 are shown again.
            ' Each module case below narrows i and intPageSize to the pair of items that are
            ' re-shown at the end when a record row is present.
            intPageSize = 22
            i = 5
            For j = i To intPageSize
                ToolbarTop.Items(0).Items(j).Visible = False
            Next
            ToolbarTop.Items(0).Items(21).Visible = True
            ToolbarTop.Items(0).Items(22).Visible = True
            strWhere = ""
            strParentID = ""

            ' Each case sets the title and table number. With a record row, it also sets the back
            ' URL, an optional SQL where fragment, the toolbar item range, and a Crystal formula
            ' under a session key derived from the table number.
            Select Case ReportsModule

                Case "CONTACTS"
                    lblTitle.Text = "Select Contacts Reports"
                    M_lngTableNumber = 64
                    If ReportModule.ReportsSysRow.Length > 0 Then
                        m_strBackURL = CustomMenus(Sys, "", 1, ReportModule.ReportsSysRow, "")
                        i = 5
                        intPageSize = 6
                        ' The three contact cases share this formula key, so they overwrite each
                        ' other's stored selection.
                        Sys.WebParent.Session("QBWhereCrystal" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_Contacts.ContactID}=" & ReportModule.ReportsSysRow
                    End If

                Case "CONTACTS-LABELS"
                    lblTitle.Text = "Select Contacts Labels"
                    M_lngTableNumber = 64
                    If ReportModule.ReportsSysRow.Length > 0 Then
                        m_strBackURL = CustomMenus(Sys, "", 1, ReportModule.ReportsSysRow, "")
                        i = 5
                        intPageSize = 6
                        Sys.WebParent.Session("QBWhereCrystal" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_Contacts.ContactID}=" & ReportModule.ReportsSysRow
                    End If

                Case "CONTACTS-DUPLICATES"
                    lblTitle.Text = "Select Potential Duplicates Reports"
                    M_lngTableNumber = 64
                    If ReportModule.ReportsSysRow.Length > 0 Then
                        m_strBackURL = CustomMenus(Sys, "", 1, ReportModule.ReportsSysRow, "")
                        i = 5
                        intPageSize = 6
                        Sys.WebParent.Session("QBWhereCrystal" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_Contacts.ContactID}=" & ReportModule.ReportsSysRow
                    End If

                Case "ACTIVITIES"
                    lblTitle.Text = "Select Activities/Calendar Reports"
                    M_lngTableNumber = 57
                    If ReportModule.ReportsSysRow.Length > 0 Then
                        strParentID = GetParentID(Sys, M_lngTableNumber, ReportModule.ReportsSysRow)
                        m_strBackURL = CustomMenus(Sys, "", 47, ReportModule.ReportsSysRow, strParentID)

                        ' Example: project P1 and contact 7 give
                        ' Results_Activities.CATEGORYCODE=N'P1' AND
                        ' Results_Activities.ContactID=N'7'. The AND is added only when a project
                        ' condition already exists.
                        Dim strProjectCode As String = CC(ReportModule.ReportsProjectCode)
                        Dim strContactID As String = CC(ReportModule.ReportsContactID)
                        If strProjectCode.Length > 0 Then
                            strWhere = "Results_Activities.CATEGORYCODE=N'" & strProjectCode & "'"
                        End If
                        If strContactID.Length > 0 Then
                            strWhere &= IIf(strWhere.Length > 0, " AND ", "") & "Results_Activities.ContactID=N'" & strContactID & "'"
                        End If
                        i = 7
                        intPageSize = 8
                        Sys.WebParent.Session("QBWhereCrystal" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_Activities.ActivityID}=" & ReportModule.ReportsSysRow
                    End If

                Case "ORDERS-INVOICES"
                    lblTitle.Text = "Select Orders Reports"
                    M_lngTableNumber = 62
                    If ReportModule.ReportsSysRow.Length > 0 Then
                        strParentID = GetParentID(Sys, 62, ReportModule.ReportsSysRow)
                        m_strBackURL = CustomMenus(Sys, "", 3, ReportModule.ReportsSysRow, strParentID)

                        i = 9
                        intPageSize = 10
                        Sys.WebParent.Session("QBWhereCrystal" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_Orders.InvoiceID}=" & ReportModule.ReportsSysRow
                    End If

                Case "ORDERS"
                    lblTitle.Text = "Select Orders Reports"
                    M_lngTableNumber = 62
                    If ReportModule.ReportsSysRow.Length > 0 Then
                        strParentID = GetParentID(Sys, 62, ReportModule.ReportsSysRow)
                        m_strBackURL = CustomMenus(Sys, "", 3, ReportModule.ReportsSysRow, strParentID)

                        i = 9
                        intPageSize = 10
                        Sys.WebParent.Session("QBWhereCrystal" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_Orders.InvoiceID}=" & ReportModule.ReportsSysRow
                    End If

                Case "ORDERSDETAIL"
                    lblTitle.Text = "Select Orders Detail Reports"
                    M_lngTableNumber = 63
                    If ReportModule.ReportsSysRow.Length > 0 Then
                        strParentID = GetParentID(Sys, 63, ReportModule.ReportsSysRow)
                        m_strBackURL = CustomMenus(Sys, "", 48, ReportModule.ReportsSysRow, strParentID)

                        ' The where fragment uses the parent ID from GetParentID, not the detail
                        ' row itself. The Crystal formula, by contrast, pins the single detail
                        ' row.
                        strWhere = "Results_OrdersDetail.InvoiceID=" & strParentID
                        i = 11
                        intPageSize = 12
                        Sys.WebParent.Session("QBWhereCrystal" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_OrdersDetail.OrdersDetailID}=" & ReportModule.ReportsSysRow
                    End If

                Case "PAYMENTS"
                    lblTitle.Text = "Select Payments Reports"
                    M_lngTableNumber = 61
                    If ReportModule.ReportsSysRow.Length > 0 Then
                        strParentID = GetParentID(Sys, 61, ReportModule.ReportsSysRow)
                        m_strBackURL = CustomMenus(Sys, "", 4, ReportModule.ReportsSysRow, strParentID)

                        i = 13
                        intPageSize = 14
                        Sys.WebParent.Session("QBWhereCrystal" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_Payments.PaymentID}=" & ReportModule.ReportsSysRow
                    End If

                Case "PRODUCTS"
                    lblTitle.Text = "Select Products Reports"
                    M_lngTableNumber = 60
                    If ReportModule.ReportsSysRow.Length > 0 Then
                        strParentID = GetParentID(Sys, 60, ReportModule.ReportsSysRow)
                        m_strBackURL = CustomMenus(Sys, "", 5, ReportModule.ReportsSysRow, strParentID)

                        strWhere = "Results_Products.ContactID=" & strParentID
                        i = 15
                        intPageSize = 16
                        ' Product codes are quoted in the formula, unlike the numeric IDs in the
                        ' other cases. The projects case below does the same with project codes.
                        Sys.WebParent.Session("QBWhereCrystal" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_Products.ProductCode}='" & ReportModule.ReportsSysRow & "'"
                    End If

                Case "EXPENSES"
                    lblTitle.Text = "Select Expenses Reports"
                    M_lngTableNumber = 59
                    If ReportModule.ReportsSysRow.Length > 0 Then
                        strParentID = GetParentID(Sys, 59, ReportModule.ReportsSysRow)
                        m_strBackURL = CustomMenus(Sys, "", 6, ReportModule.ReportsSysRow, strParentID)

                        strWhere = "Results_Expenses.ContactID=" & strParentID
                        i = 17
                        intPageSize = 18
                        Sys.WebParent.Session("QBWhereCrystal" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_Expenses.ExpenseID}=" & ReportModule.ReportsSysRow
                    End If

                Case "PROJECTS"
                    lblTitle.Text = "Select Projects Reports"
                    M_lngTableNumber = 81
                    If ReportModule.ReportsSysRow.Length > 0 Then
                        i = 19
                        intPageSize = 20
                        strParentID = GetParentID(Sys, 81, ReportModule.ReportsSysRow)
                        m_strBackURL = CustomMenus(Sys, "", 49, ReportModule.ReportsSysRow, strParentID)

                        Sys.WebParent.Session("QBWhereCrystal" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_Projects.Code}='" & ReportModule.ReportsSysRow & "'"
                    End If


                ' With an unknown module, i and intPageSize become 0. With a record row present,
                ' the final loop then shows only toolbar item 0.
                Case Else
                    i = 0
                    intPageSize = 0
            End Select

            ' Record restrictions are merged into the where fragment. Any non-empty result is
            ' appended to the back URL with spaces turned into %20.
            strWhere = GetRecordRestrictions(Sys, M_lngTableNumber, strParentID, strWhere, "")
            If strWhere.Length > 0 Then
                m_strBackURL += "&WHERECLAUSE=" & strWhere
                m_strBackURL = Replace(m_strBackURL, " ", "%20")
            End If

            ' A MenuRowID in the query string empties the stored Crystal formula for this table.
            ' The restrictions below are then built without a single-record selection.
            If CC(GetCgiValue(Sys, "MenuRowID")).Length > 0 Then
                Sys.WebParent.Session("QBWhereCrystal" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = ""
            End If
            m_strReportFrom = Trim(Sys.WebParent.Session("QBFrom"))
            m_strReportFilterCrystal = GetRecordRestrictionsCrystal(Sys, M_lngTableNumber, Sys.WebParent.Session("QBWhereCrystal" & ReportModule.ConvertTableNumber(M_lngTableNumber)))

            ' When no formula is stored, the matching QBID session entry is cleared as well.
            If CC(Sys.WebParent.Session("QBWhereCrystal" & ReportModule.ConvertTableNumber(M_lngTableNumber))).Length = 0 Then
                Sys.WebParent.Session("QBID" & ConvertToCS(M_lngTableNumber)) = Nothing
            End If

            ' The SQL-style filter starts from the record restrictions. It then adds the session
            ' QBWhere value for the table, joined with AND only when both parts are non-blank.
            m_strReportFilter = GetRecordRestrictions(Sys, M_lngTableNumber, "", "", "")
            If Len(Trim(Sys.WebParent.Session("QBWhere" & ReportModule.ConvertTableNumber(M_lngTableNumber)))) > 0 Then
                m_strReportFilter = m_strReportFilter & _
                                     (IIf(Len(Trim(m_strReportFilter)) > 0, " AND ", "") & _
                                     Trim(Sys.WebParent.Session("QBWhere" & ReportModule.ConvertTableNumber(M_lngTableNumber))))
            End If

            lblSelectionCriteria.Text = ReportModule.ShowFilterCondition(m_strReportFilterCrystal)

            ' Sort, paging and search defaults are set only on first load, because later postbacks
            ' depend on the values saved on ReportModule.
            If Not Page.IsPostBack Then
                ReportModule.ReportsPageSize = 20
                ReportModule.ReportsSortOrder = "ASC"
                ReportModule.ReportsSortField = "ReportName"
                ReportModule.txtbSrchRptModule = ""
                ReportModule.txtbSrchRptName = ""
                ReportModule.txtbSrchRptDesc = ""
                ReportModule.txtbSrchRptLayout = ""
                ReportModule.txtbSrchRptSort = ""
                ReportModule.txtbSrchRptFilter = ""

                ReportModule.ReportsSortClause = " Results_Reports.ReportModule, Results_Reports.ReportName"
                ReportModule.ReportsCurrentPage = 0
                ' All search fields were just emptied, so this clause is empty on first load.
                ReportModule.ReportsWhereClause = FormatSearchCriteria()

                LoadReports(ReportModule.ReportsWhereClause, ReportModule.ReportsSortClause)
            End If

            ' The toolbar script is rebuilt on every request, so it always reflects the current
            ' table and context.
            Call BuildToolbarEvents()

            ' Example: CONTACTS with a row gives i=5 and intPageSize=6, so toolbar items 5 and 6
            ' become visible.
            If ReportModule.ReportsSysRow.Length > 0 Then
                For j = i To intPageSize
                    ToolbarTop.Items(0).Items(j).Visible = True
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes a client function onToolbarButtonClick that reads the clicked button's tag. RETURN
    ''' opens the reports URL, ADVSEARCH opens the advanced search, and FILTER opens
    ''' NamedSearch.aspx in a small popup.
    ''' </summary>
    Private Sub BuildToolbarEvents()
        Dim strScript As String = ""
        Dim strURLStart As String = "      window.open("""
        Dim strURLEnd As String = """,""_parent"");"
        Dim strReportsURL As String = ""
        Dim strSearchURL As String = ""
        Dim strFilterURL As String = ""

        strReportsURL = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & M_lngTableNumber & "&SysRowID=" & HttpUtility.UrlEncode(CC(ReportModule.ReportsSysRow)) & "&UserString=" & Sys.objSecurity.UserString
        ' Only the first non-empty context value is used, in this order: project code, contact,
        ' associate, invoice, then form-only. Table numbers without a matching case get the NDF
        ' parameter but no WHERECLAUSE.
        If CC(ReportModule.ReportsProjectCode).Length > 0 Then
            strReportsURL &= "&NDFCATEGORYCODE=" & HttpUtility.UrlEncode(ReportModule.ReportsProjectCode)

            If M_lngTableNumber = 57 Then
                strReportsURL &= "&WHERECLAUSE=" & GetRecordRestrictions(Sys, M_lngTableNumber, "", "Results_Activities.CategoryCode='" & HttpUtility.UrlEncode(ReportModule.ReportsProjectCode) & "'", "")
            End If
        ElseIf CC(ReportModule.ReportsContactID).Length > 0 Then
            strReportsURL &= "&NDFCONTACTID=" & ReportModule.ReportsContactID
            Select Case M_lngTableNumber
                Case 61
                    strReportsURL &= "&WHERECLAUSE=" & GetRecordRestrictions(Sys, M_lngTableNumber, "", "Results_Payments.ContactID=" & ReportModule.ReportsContactID, "")
                Case 57
                    strReportsURL &= "&WHERECLAUSE=" & GetRecordRestrictions(Sys, M_lngTableNumber, "", "Results_Activities.ContactID=" & ReportModule.ReportsContactID, "")
                Case 62
                    strReportsURL &= "&WHERECLAUSE=" & GetRecordRestrictions(Sys, M_lngTableNumber, "", "Results_Orders.ContactID=" & ReportModule.ReportsContactID, "")
                Case 63
                    strReportsURL &= "&WHERECLAUSE=" & GetRecordRestrictions(Sys, M_lngTableNumber, "", "Results_OrdersDetail.ContactID=" & ReportModule.ReportsContactID, "")
                Case 81
                    strReportsURL &= "&WHERECLAUSE=" & GetRecordRestrictions(Sys, M_lngTableNumber, "", "Results_Projects.ContactID=" & ReportModule.ReportsContactID, "")
                Case 59
                    strReportsURL &= "&WHERECLAUSE=" & GetRecordRestrictions(Sys, M_lngTableNumber, "", "Results_Expenses.ContactID=" & ReportModule.ReportsContactID, "")
                Case 60
                    strReportsURL &= "&WHERECLAUSE=" & GetRecordRestrictions(Sys, M_lngTableNumber, "", "Results_Products.ContactID=" & ReportModule.ReportsContactID, "")
            End Select
        ElseIf CC(ReportModule.ReportsAssociateID).Length > 0 Then
            strReportsURL &= "&NDFASSOCIATEID=" & ReportModule.ReportsAssociateID
            If M_lngTableNumber = 57 Then
                strReportsURL &= "&WHERECLAUSE=" & GetRecordRestrictions(Sys, M_lngTableNumber, "", "Results_Activities.AssociateID=" & ReportModule.ReportsAssociateID, "")
            End If
        ElseIf CC(ReportModule.ReportsInvoiceID).Length > 0 Then
            strReportsURL &= "&NDFINVOICEID=" & ReportModule.ReportsInvoiceID
            Select Case M_lngTableNumber
                Case 61
                    strReportsURL &= "&WHERECLAUSE=" & GetRecordRestrictions(Sys, M_lngTableNumber, "", "Results_Payments.InvoiceID=" & ReportModule.ReportsInvoiceID, "")
                Case 57
                    strReportsURL &= "&WHERECLAUSE=" & GetRecordRestrictions(Sys, M_lngTableNumber, "", "Results_Activities.BilledInvoiceID=" & ReportModule.ReportsInvoiceID, "")
                Case 63
                    strReportsURL &= "&WHERECLAUSE=" & GetRecordRestrictions(Sys, M_lngTableNumber, "", "Results_OrdersDetail.InvoiceID=" & ReportModule.ReportsInvoiceID, "")
            End Select
        ElseIf CC(ReportModule.ReportsFormOnly).Length > 0 Then
            strReportsURL &= "&FormOnly=" & ReportModule.ReportsFormOnly
        End If

        strSearchURL = Sys.SWServerName & Sys.WebForm & "?Activity=ADVSEARCH&ActType=SHOW&TableNumber=" & M_lngTableNumber & "&UserString=" & Sys.objSecurity.UserString
        strFilterURL = Sys.SWServerName & "NamedSearch.aspx?TableNumber=" & ConvertToCS(M_lngTableNumber) _
                     & "&UserString=" & Sys.objSecurity.UserString
        ' Closes the window.open call with an empty window name and popup size options. For this
        ' reason the FILTER line below omits strURLEnd.
        strFilterURL &= """,""" & """,""width=500,height=200,status=1"");"
        ' Points the filter page back at Reports.aspx with the current module, and sets its title,
        ' through session.
        Session("QBRedirect") = Sys.SWServerName & "Reports.aspx?ReportsModule=" & ReportsModule
        Session("QBTitle") = "Reports Filter"

        strScript &= " <script language='javascript'>" & _
                     "  function onToolbarButtonClick(id) {"
        ' The toolbar's client object name is built from its ClientID, so the script works when
        ' the control is nested.
        strScript &= " var tag = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id).tag;"
        strScript &= "if(tag == 'RETURN')" & strURLStart & strReportsURL & strURLEnd
        strScript &= "if(tag == 'ADVSEARCH')" & strURLStart & strSearchURL & strURLEnd
        strScript &= "if(tag == 'FILTER')" & strURLStart & strFilterURL
        strScript &= "} </script>"

        ' The fixed key registers the block at most once per page request.
        ClientScript.RegisterClientScriptBlock(Page.GetType, "onToolbarEvents", strScript)
    End Sub

    Function Clickable() As Boolean
        Clickable = True
    End Function

    ''' <summary>
    ''' Runs after the postback events, so it sees the flags ManageRecords set. A script block is
    ''' registered even when no report is shown; it is then empty.
    ''' </summary>
    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.PreRender
        Dim strScript As String = ""
        Dim strURL As String = ""
        Dim strtring As System.IO.StringWriter = Nothing
        If m_blnShowReport Then
            If m_blnCrystal Then
                strtring = New System.IO.StringWriter
                ' The report name is URL-encoded through a StringWriter before it goes into the
                ' query string.
                Server.UrlEncode(m_strReportName, strtring)
                'Replace all instances of '%' with '*'; the report filter uses '*' as the wildcard character.
                strURL = Sys.SWServerName & "CRPreview.aspx?REPORTNAME=" & strtring.ToString & "&SF=" & HttpUtility.UrlEncode(m_strReportFilterCrystal.Replace("%", "*")) & "&UserString=" & Sys.objSecurity.UserString
            Else
                ' When m_blnCrystal is False, the window opens CRError.htm instead of a preview.
                strURL = Sys.SWServerName & "CRError.htm"
            End If
            ' Any spaces still left in the URL are replaced with %20 before the URL is placed in
            ' the script.
            strURL = Replace(strURL, " ", "%20")
            strScript = "window.open(""" & strURL & """,""_blank"");"
        End If

        strScript = "<script language=JavaScript>" & strScript & "</script>"
        ClientScript.RegisterClientScriptBlock(Page.GetType, "Startup", strScript)
    End Sub

    ''' <summary>
    ''' Handles two kinds of grid command: Search from the footer row, and per-row commands from
    ''' data and alternating rows. Header and footer rows with other commands are ignored.
    ''' </summary>
    Public Sub ManageRecords(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgReportList.ItemCommand
        Dim blnFound As Boolean
        Dim strKey As String

        If e.CommandName = "Search" Then
            Page.Validate()
            If Page.IsValid Then
                strKey = ""
                Dim txtbSrchName, txtbSrchDescription, txtbSrchModule, txtbSrchLayout, txtbSrchSort, txtbSrchFilter As TextBox

                ' The search boxes are looked up inside the footer item that raised the command.
                txtbSrchName = e.Item.FindControl("txtbSrchRptName")
                txtbSrchModule = e.Item.FindControl("txtbSrchRptModule")
                txtbSrchDescription = e.Item.FindControl("txtbSrchRptDesc")
                txtbSrchLayout = e.Item.FindControl("txtbSrchRptLayout")
                txtbSrchSort = e.Item.FindControl("txtbSrchRptSort")
                txtbSrchFilter = e.Item.FindControl("txtbSrchRptFilter")

                blnFound = ReportModule.SearchForRecord(txtbSrchName.Text.Trim(),
                                                     txtbSrchModule.Text.Trim(),
                                                     txtbSrchDescription.Text.Trim(),
                                                     txtbSrchLayout.Text.Trim(),
                                                     txtbSrchFilter.Text.Trim(),
                                                     txtbSrchSort.Text.Trim())

                ' The where clause is rebuilt by FormatSearchCriteria from the search values held
                ' on ReportModule, not from these text boxes directly, and is saved for later
                ' sorting and paging.
                If blnFound Then
                    strKey &= FormatSearchCriteria()
                    ReportModule.ReportsWhereClause = strKey

                    ' Falls back to ReportName ASC when no sort clause is stored.
                    Dim strSortClause As String = IIf(ReportModule.ReportsSortClause <> "", ReportModule.ReportsSortClause, "ReportName ASC")
                    LoadReports(strKey, strSortClause)
                End If
            End If
        ElseIf (e.Item.ItemType = ListItemType.Item OrElse e.Item.ItemType = ListItemType.AlternatingItem) Then
            Dim strRowKey, strCommandName As String

            ' The command argument is the row key used to look up the report format.
            strRowKey = e.CommandArgument
            strCommandName = e.CommandName
            If strCommandName = "FILTER" Then
                '
                '--- do nothing
                '
            ElseIf strCommandName = "PREVIEW" OrElse strCommandName = "PRINT" OrElse _
                    strCommandName = "EXPORT" Then
                ' PREVIEW, PRINT and EXPORT all take the same path. They only set flags, and the
                ' window is opened later in Page_PreRender.
                Dim blnCancel As Boolean = False

                m_blnShowReport = False
                'get report name and path
                m_strReportName = ReportModule.GetReportFormat(strRowKey)
                ' An empty report name leaves m_blnShowReport False, so nothing opens.
                If m_strReportName.Length > 0 Then
                    'Crystal or Microsoft Report
                    If System.IO.File.Exists("C:\Program Files\Common Files\Business Objects\3.0\managed\CrystalDecisions.Web.dll") Then
                        m_blnCrystal = True
                    Else
                        m_blnCrystal = False
                    End If
                    m_blnShowReport = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fetches the rows through ReportModule, sets paging on the grid before DataBind so the page
    ''' index and size apply, then writes the page label.
    ''' </summary>
    Private Sub LoadReports(ByRef strWhereClause As String, ByRef strSortClause As String)
        Dim dtTableEntity As New DataTable
        Dim intRecordCount As Integer

        intRecordCount = 0
        dtTableEntity = ReportModule.LoadReports(strWhereClause, strSortClause)

        intRecordCount = dtTableEntity.Rows.Count

        ' Must run before DataBind, since it sets PageSize and CurrentPageIndex.
        Call CalculatePaging(intRecordCount)

        '--- set Grid Source and bind
        dgReportList.DataSource = dtTableEntity
        dgReportList.DataBind()
        lblPage.Text = "Page&nbsp;" & (dgReportList.CurrentPageIndex + 1) & "&nbsp;of&nbsp;" & dgReportList.PageCount
    End Sub

    ''' <summary>
    ''' Syncs the current page from the grid on postback, applies the page size from txtbPageSize,
    ''' and shows or hides the count, page labels and pager. RecordCount arrives as a string and is
    ''' compared numerically through Option Strict Off conversion.
    ''' </summary>
    Private Sub CalculatePaging(ByVal RecordCount As String)
        Dim intPageCount As Integer = 0
        Dim intPageSize As Integer

        If Page.IsPostBack Then ReportModule.ReportsCurrentPage = dgReportList.CurrentPageIndex

        If RecordCount > 0 Then
            lblCount.Text = "Reports Found: " & " " & RecordCount
            lblSelect.Visible = True
            lblPage.Visible = True

            ' The page size comes from the text box on every load, not from
            ' ReportModule.ReportsPageSize.
            intPageSize = txtbPageSize.Text
            dgReportList.PageSize = intPageSize

            ' Example: 45 records with a page size of 20 show the pager and ask GetPageCount for
            ' the page count. With 20 or fewer records, intPageCount stays 0.
            If intPageSize < RecordCount Then
                dgPager.Visible = True
                'determine number of pages to display
                intPageCount = ReportModule.GetPageCount(RecordCount, intPageSize)
            Else
                dgPager.Visible = False
            End If
            'make sure the record after a delete occurs is within range
            If ReportModule.ReportsCurrentPage >= intPageCount Then
                ReportModule.ReportsCurrentPage = 0
                dgReportList.CurrentPageIndex = 0
            Else
                dgReportList.CurrentPageIndex = ReportModule.ReportsCurrentPage
            End If

            dgReportList.Visible = True
        Else
            lblCount.Text = "<font color=red><b>No reports meet this search criteria.</b></font>"
            lblSelect.Visible = False
            lblPage.Visible = False
            dgPager.Visible = False

            ' With no rows, the stored page index is reset so the next non-empty load starts on
            ' the first page.
            ReportModule.ReportsCurrentPage = 0
        End If

    End Sub

    ''' <summary>
    ''' Returns the session value stored under the given key.
    ''' </summary>
    Public Function GetValue(ByVal SrchField As String) As String
        Dim strReturn As String
        strReturn = Session(SrchField)
        Return strReturn
    End Function

    ''' <summary>
    ''' Each sort click flips the stored direction, whichever column is clicked. Example: after
    ''' first load (ASC), clicking ReportName sorts by " ReportName DESC".
    ''' </summary>
    Private Sub dgReportList_SortEventHandler(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles dgReportList.SortCommand
        Page.Validate()
        If Not IsValid Then Exit Sub

        Dim strSortOrder, strSortExp, strWhereClause As String

        ' The saved where clause is reused, so sorting keeps the current search.
        strWhereClause = ReportModule.ReportsWhereClause
        strSortOrder = ""
        If ReportModule.ReportsSortOrder = "DESC" Then
            ReportModule.ReportsSortOrder = "ASC"
            strSortOrder = " ASC"
        Else
            ReportModule.ReportsSortOrder = "DESC"
            strSortOrder = " DESC"
        End If

        strSortExp = " " & e.SortExpression & strSortOrder
        'save sort expression to class level
        ReportModule.ReportsSortClause = strSortExp

        'reload data grid
        LoadReports(strWhereClause, strSortExp)
    End Sub

    ''' <summary>
    ''' Stores the new page size on ReportModule and reloads with the saved where and sort clauses.
    ''' Invalid input stops the handler before anything changes.
    ''' </summary>
    Private Sub ValuesChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtbPageSize.TextChanged
        Page.Validate()
        If Not Page.IsValid Then Exit Sub

        ReportModule.ReportsPageSize = txtbPageSize.Text()

        LoadReports(ReportModule.ReportsWhereClause, ReportModule.ReportsSortClause)
    End Sub

    ''' <summary>
    ''' Builds a LIKE condition for each non-empty search field, each starting with AND. The result
    ''' is therefore only usable appended to another condition, and an empty string means no search
    ''' filter.
    ''' </summary>
    Private Function FormatSearchCriteria() As String
        Dim strQuotedValue, strWhere As String

        strWhere = ""
        strQuotedValue = ""
        If ReportModule.txtbSrchRptModule <> "" Then
            ' Single quotes are doubled and the value is wrapped in %. Example: Client's list
            ' becomes LIKE ('%Client''s list%').
            strQuotedValue = "'%" & Replace(ReportModule.txtbSrchRptModule, "'", "''") & "%'"
            strWhere = " AND Results_Reports.ReportModule LIKE (" & strQuotedValue & ") "
        End If

        If ReportModule.txtbSrchRptName <> "" Then
            strQuotedValue = "'%" & Replace(ReportModule.txtbSrchRptName, "'", "''") & "%'"
            strWhere &= " AND Results_Reports.ReportName LIKE (" & strQuotedValue & ") "
        End If

        If ReportModule.txtbSrchRptDesc <> "" Then
            strQuotedValue = "'%" & Replace(ReportModule.txtbSrchRptDesc, "'", "''") & "%'"
            strWhere &= " AND Results_Reports.ReportDescription LIKE (" & strQuotedValue & ") "
        End If

        If ReportModule.txtbSrchRptFilter <> "" Then
            strQuotedValue = "'%" & Replace(ReportModule.txtbSrchRptFilter, "'", "''") & "%'"
            strWhere &= " AND Results_Reports.ReportFilter LIKE (" & strQuotedValue & ") "
        End If

        If ReportModule.txtbSrchRptSort <> "" Then
            strQuotedValue = "'%" & Replace(ReportModule.txtbSrchRptSort, "'", "''") & "%'"
            strWhere &= " AND Results_Reports.ReportSort LIKE (" & strQuotedValue & ") "
        End If

        If ReportModule.txtbSrchRptLayout <> "" Then
            strQuotedValue = "'%" & Replace(ReportModule.txtbSrchRptLayout, "'", "''") & "%'"
            strWhere &= " AND Results_Reports.ReportLayout LIKE (" & strQuotedValue & ") "
        End If

        Return strWhere

    End Function

    ''' <summary>
    ''' Reloads the grid with the where and sort clauses saved on ReportModule.
    ''' </summary>
    Public Sub BindDataGrid()
        LoadReports(ReportModule.ReportsWhereClause, ReportModule.ReportsSortClause)
    End Sub

    ''' <summary>
    ''' For each property name from ReportModule.GetProperties (a 1-based Collection), the scan
    ''' finds at most one matching session key and removes it.
    ''' </summary>
    Private Sub cmdContact_ServerClick()
        Dim i, intSessionID As Integer
        Dim lstProperties As Collection

        intSessionID = 0
        lstProperties = ReportModule.GetProperties
        For i = 1 To lstProperties.Count
            For intSessionID = 0 To Session.Count - 1
                If Session.Keys(intSessionID) = lstProperties(i) Then
                    Session.Remove(Session.Keys(intSessionID))
                    ' Leaving the inner loop right after Remove matters: the key collection
                    ' shifts, and continuing with the old index would skip or pass the end.
                    Exit For
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Only the footer row is wired. Pressing Enter in any search box clicks the footer's search
    ''' button instead of submitting the form through its default button.
    ''' </summary>
    Private Sub ReportsItemCreated(ByVal sender As Object, ByVal e As DataGridItemEventArgs) Handles dgReportList.ItemCreated
        If e.Item.ItemType = ListItemType.Footer Then
            Dim strButtonName As String
            Dim intIndex As Integer
            Dim txtbTextBox As TextBox

            If sender.datasource Is Nothing Then
                intIndex = 4
            ElseIf (sender.datasource.rows.count > sender.pagesize) Then
                intIndex = sender.pagesize + 3
            Else
                intIndex = sender.datasource.rows.count + 3
            End If

            ' Client expression built from the text box's own id. It strips everything after the
            ' last underscore and appends bSearch. Example: dgReportList_ctl23_txtbSrchRptName
            ' becomes dgReportList_ctl23_bSearch.
            strButtonName = "' + this.id.replace(/[^_]*$/, '') + 'bSearch"

            'set the onkeydown event for each of the search filter text boxes
            'when the key pressed is enter, it will click the search button in the footer of the datagrid
            txtbTextBox = e.Item.FindControl("txtbSrchRptModule")
            ' On key 13 (Enter), the script clicks the search button and returns false to cancel
            ' the key's default action.
            txtbTextBox.Attributes.Add("onkeydown", "if(event.which || event.keyCode){" & _
                                                    "if ((event.which == 13) || (event.keyCode == 13)) " & _
                                                    "{document.getElementById('" & strButtonName & "').click();return false;}} " & _
                                                    "else {return true}; ")
            txtbTextBox = e.Item.FindControl("txtbSrchRptName")
            txtbTextBox.Attributes.Add("onkeydown", "if(event.which || event.keyCode){" & _
                                                    "if ((event.which == 13) || (event.keyCode == 13)) " & _
                                                    "{document.getElementById('" & strButtonName & "').click();return false;}} " & _
                                                    "else {return true}; ")
            txtbTextBox = e.Item.FindControl("txtbSrchRptDesc")
            txtbTextBox.Attributes.Add("onkeydown", "if(event.which || event.keyCode){" & _
                                                    "if ((event.which == 13) || (event.keyCode == 13)) " & _
                                                    "{document.getElementById('" & strButtonName & "').click();return false;}} " & _
                                                    "else {return true}; ")

            txtbTextBox = e.Item.FindControl("txtbSrchRptLayout")
            txtbTextBox.Attributes.Add("onkeydown", "if(event.which || event.keyCode){" & _
                                                    "if ((event.which == 13) || (event.keyCode == 13)) " & _
                                                    "{document.getElementById('" & strButtonName & "').click();return false;}} " & _
                                                    "else {return true}; ")
            txtbTextBox = e.Item.FindControl("txtbSrchRptFilter")
            txtbTextBox.Attributes.Add("onkeydown", "if(event.which || event.keyCode){" & _
                                                     "if ((event.which == 13) || (event.keyCode == 13)) " & _
                                                     "{document.getElementById('" & strButtonName & "').click();return false;}} " & _
                                                     "else {return true}; ")
            txtbTextBox = e.Item.FindControl("txtbSrchRptSort")
            txtbTextBox.Attributes.Add("onkeydown", "if(event.which || event.keyCode){" & _
                                                     "if ((event.which == 13) || (event.keyCode == 13)) " & _
                                                     "{document.getElementById('" & strButtonName & "').click();return false;}} " & _
                                                     "else {return true}; ")
        End If
    End Sub

End Class
