' Lists report definitions in a paged, searchable grid and opens the chosen report filtered to the
' current record context. Page_Load checks the session through SetSys, builds a clsReports helper
' and copies query values such as module, SysRowID, project and contact into it, keeping any
' already stored ones. It then picks a table number for the module and writes a
' "{Table.Field}=value" formula into XSession under a key built from ConvertTableNumber. That
' formula is merged with record restrictions or a named search into m_strReportFilterCrystal. The
' grid is bound on first load only; later postbacks rebind it from the search, sort and page-size
' handlers. A grid command sets m_blnShowReport and m_blnCrystal, and Page_PreRender reads them to
' emit a window.open script for the preview page.
Imports System.Web.UI.Page
Imports System
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Telerik.Web.UI
Imports Solberix.Components.Web
Imports System.Text
Imports System.IO
Imports System.Drawing
Imports System.Reflection
Imports System.Configuration
Imports CommonSystem
Imports Teltabex.Results

Partial Public Class Reports
    Inherits XForm
    ''' <summary>
    ''' Filled by SetSys at the start of Page_Load and used by nearly every member; ASP.NET raises
    ''' the grid and textbox events after Load, so handlers can rely on it being set.
    ''' </summary>
    Private Sys As CommonSystem.clsSystem
    ''' <summary>
    ''' Created fresh on every request. Its properties carry search, sort and context state between
    ''' requests, and ReportsClearSession removes XSession entries whose names match its property
    ''' names.
    ''' </summary>
    Public ReportModule As clsReports
    ''' <summary>
    ''' Set only by the PREVIEW, PRINT and EXPORT commands in ManageRecords and read in
    ''' Page_PreRender, which runs after those events; a new page instance starts each request at
    ''' False.
    ''' </summary>
    Private m_blnShowReport As Boolean = False
    ''' <summary>
    ''' Report file name returned by GetReportFormat; it is joined to DIR_REPORTS for the existence
    ''' check and URL-encoded into the preview link.
    ''' </summary>
    Private m_strReportName As String = ""
    ''' <summary>
    ''' When m_blnShowReport is set, this chooses between the CRPreview.aspx link and CRError.htm;
    ''' ManageRecords sets both flags together.
    ''' </summary>
    Private m_blnCrystal As Boolean = False
    ''' <summary>
    ''' Upper-cased, trimmed module key taken from the ReportsModule query value, or from the stored
    ''' ReportModule value when the query has none; it drives the Select Case in Page_Load and the
    ''' QBRedirect URL.
    ''' </summary>
    Public ReportsModule As String = ""
    ''' <summary>
    ''' Chosen per module in Page_Load, either a literal or an appSettings entry; an unknown module
    ''' leaves it at 0. It names the XSession filter keys and is passed to record restriction calls
    ''' and advanced or named search URLs.
    ''' </summary>
    Private M_lngTableNumber As Long
    Private m_lngSysRowID As Long
    ''' <summary>
    ''' Selection formula for the preview URL: record restrictions ANDed with either the per-record
    ''' formula or the named search; also shown in lblSelectionCriteria and stored in
    ''' Session("SelectionCriteria").
    ''' </summary>
    Private m_strReportFilterCrystal As String
    ''' <summary>
    ''' Home page record id from the ID query value; FormatSearchCriteria reads its HPSearchDescr
    ''' only when this is above 0.
    ''' </summary>
    Private m_intHomePageID As Integer = 0
    ''' <summary>
    ''' Link built by SecurityHTML.CustomMenus for some modules; a non-empty record-restriction
    ''' clause is appended to it as WHERECLAUSE.
    ''' </summary>
    Private m_strBackURL As String = ""


#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' Runs before Load and only calls the empty InitializeComponent.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Order matters here: Sys must be set before anything else, context values are stored before
    ''' the module switch reads them, and the filter formula must exist before the grid and toolbar
    ''' are built. On first load only, it also applies the PRINT and RESET query actions and resets
    ''' the grid state.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strQueryCGI As String
        Dim lngStartRow As Integer
        Dim lngCurrentRow As Integer
        Dim intRow As Integer
        Dim strWhereClause As String = ""
        Dim strParentID As String = ""
        Dim strContactID As String
        Dim strProjectCode As String

        ' SetSys fills Sys by reference; on failure the request is redirected to the security
        ' activity and the method returns before any code touches Sys.
        If SetSys(Me, Sys) = False Then
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If

        SetLicensingValues(Sys)

        Sys.BannerHTML = ResultsCommon.BannerString(Sys, Sys.BannerHeight, True)

        lblUser.Text = "Logged in user:  " & Sys.objSecurity.UserID

        ' clsReports gets the same Sys instance, so setting ContinuousConnection to False also
        ' changes the shared objCommonDB for this request.
        ReportModule = New clsReports
        ReportModule.Sys = Sys
        ReportModule.Sys.objCommonDB.ContinuousConnection = False
        ' Hidden on each request; only a missing report file in ManageRecords makes it visible
        ' again.
        lblErrors.Visible = False

        'determine size of browser
        If Not (Request.Cookies("ScreenWidth") Is Nothing) Then
            ' Absent cookie leaves ScreenWidth as clsReports sets it; a present cookie is
            ' converted with CInt.
            ReportModule.ScreenWidth = CInt(Request.Cookies("ScreenWidth").Value)
        End If

        If Page.IsPostBack = False Then
            ' First load only: a non-empty PRINT query value updates the print field of the
            ' invoice row found from the SysRowID query value.
            If CC(UtilityWeb.GetCgiValue(Sys, "PRINT")).Length > 0 Then
                ResultsCommon.UpdatePrintField(Sys, CInt(Lib_SW_Results.GetInvoicesRowID(Sys, CLng(CC(UtilityWeb.GetCgiValue(Sys, "SysRowID"))))))
            End If
        End If

        'Determine if we want to clear the session of the properties that we are going to use
        If Page.IsPostBack = False Then
            ' RESET clears the stored clsReports session values and blanks ReportsSysRow, so the
            ' check below takes SysRowID from the query instead of keeping the old row.
            If UtilityWeb.GetCgiValue(Sys, "ActType") = "RESET" Then
                Call ReportsClearSession()
                ReportModule.ReportsSysRow = ""
            End If
        End If

        ' An explicit module in the query replaces the stored one; otherwise the stored module is
        ' reused, so a request without the query value keeps the last module.
        If Len(Trim(UtilityWeb.GetCgiValue(Sys, "ReportsModule"))) > 0 Then
            ReportsModule = UCase(Trim(UtilityWeb.GetCgiValue(Sys, "ReportsModule")))
            ReportModule.ReportsModule = ReportsModule
        Else
            ReportsModule = ReportModule.ReportsModule
        End If

        If Len(Trim(UtilityWeb.GetCgiValue(Sys, "ID"))) > 0 Then
            ' A non-empty ID must convert with CInt; UCase has no effect on digits.
            m_intHomePageID = CInt(UCase(Trim(UtilityWeb.GetCgiValue(Sys, "ID"))))
        End If

        ' A stored row wins over the query. Once set, the record context sticks across requests
        ' until a RESET request blanks it.
        If CC(ReportModule.ReportsSysRow).Length = 0 Then
            ReportModule.ReportsSysRow = CC(UtilityWeb.GetCgiValue(Sys, "SysRowID"))
        End If

        ' Copied into ASP.NET Session as well as clsReports, under the keys ReportsSysRow and
        ' ReportModule.
        Session("ReportsSysRow") = ReportModule.ReportsSysRow
        Session("ReportModule") = ReportModule.ReportsModule

        ' Project, contact, invoice and associate follow one rule: the query value is taken only
        ' if non-empty and nothing is stored yet, so the first value seen stays until RESET.
        If Len(Trim(UtilityWeb.GetCgiValue(Sys, "ProjectCode"))) > 0 And CC(ReportModule.ReportsProjectCode).Length = 0 Then
            ReportModule.ReportsProjectCode = Trim(UtilityWeb.GetCgiValue(Sys, "ProjectCode"))
        End If

        If Len(Trim(UtilityWeb.GetCgiValue(Sys, "ContactID"))) > 0 And CC(ReportModule.ReportsContactID).Length = 0 Then
            ReportModule.ReportsContactID = Trim(UtilityWeb.GetCgiValue(Sys, "ContactID"))
        End If

        If Len(Trim(UtilityWeb.GetCgiValue(Sys, "InvoiceID"))) > 0 And CC(ReportModule.ReportsInvoiceID).Length = 0 Then
            ReportModule.ReportsInvoiceID = Trim(UtilityWeb.GetCgiValue(Sys, "InvoiceID"))
        End If

        If Len(Trim(UtilityWeb.GetCgiValue(Sys, "AssociateID"))) > 0 And CC(ReportModule.ReportsAssociateID).Length = 0 Then
            ReportModule.ReportsAssociateID = Trim(UtilityWeb.GetCgiValue(Sys, "AssociateID"))
        End If

        ' FormOnly is set to "Y" when the FormOnly query value is non-empty or XSession WAM equals
        ' "TRUE", and only if it is still unset; the toolbar block at the end of Page_Load reads
        ' it.
        If (Len(Trim(UtilityWeb.GetCgiValue(Sys, "FormOnly"))) > 0 Or (XSession.Value("WAM") = "TRUE")) And CC(ReportModule.ReportsFormOnly).Length = 0 Then
            ReportModule.ReportsFormOnly = "Y"
        End If

        strQueryCGI = Sys.WebParent.Request.ServerVariables("Query_String")

        lngStartRow = 19
        lngCurrentRow = lngStartRow
        lngStartRow = 5

        Dim strExistWHERE As String

        strExistWHERE = ""
        ' Each case sets the title and table number. When a record row is in context, it stores a
        ' one-record formula under "QBWhereCrystalReports" plus ConvertTableNumber(table) and may
        ' set strParentID and strExistWHERE for GetRecordRestrictions. Example: CONTACTS with row
        ' "42" stores "{Results_Contacts.ContactID}=42".
        Select Case ReportsModule
            Case "CONTACTS"
                lblTitle.Text = "Select Contacts Reports"
                M_lngTableNumber = 64

                If ReportModule.ReportsSysRow.Length > 0 Then
                    ' Menu id 1 and the record row give the link used as m_strBackURL; the three
                    ' contact modules share this code and differ only in title.
                    m_strBackURL = SecurityHTML.CustomMenus(Sys, "", 1, ReportModule.ReportsSysRow, "", 0)
                    ' CrystalNumber parses the row as Long, so a non-numeric row throws here and a
                    ' padded one is normalised, e.g. " 0042" becomes 42.
                    Sys.WebParent.XSession.Value("QBWhereCrystalReports" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_Contacts.ContactID}=" & CrystalNumber(ReportModule.ReportsSysRow)
                End If

            Case "CONTACTS-LABELS"
                lblTitle.Text = "Select Contacts Labels"
                M_lngTableNumber = 64

                If ReportModule.ReportsSysRow.Length > 0 Then
                    m_strBackURL = SecurityHTML.CustomMenus(Sys, "", 1, ReportModule.ReportsSysRow, "", 0)
                    Sys.WebParent.XSession.Value("QBWhereCrystalReports" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_Contacts.ContactID}=" & CrystalNumber(ReportModule.ReportsSysRow)
                End If

            Case "CONTACTS-DUPLICATES"
                lblTitle.Text = "Select Potential Duplicates Reports"
                M_lngTableNumber = 64

                If ReportModule.ReportsSysRow.Length > 0 Then
                    m_strBackURL = SecurityHTML.CustomMenus(Sys, "", 1, ReportModule.ReportsSysRow, "", 0)
                    Sys.WebParent.XSession.Value("QBWhereCrystalReports" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_Contacts.ContactID}=" & CrystalNumber(ReportModule.ReportsSysRow)
                End If

            Case "ACTIVITIES"
                lblTitle.Text = "Select Activities/Calendar Reports"
                M_lngTableNumber = 57
                If ReportModule.ReportsSysRow.Length > 0 Then
                    If Len(strParentID) = 0 Then
                        ' strParentID starts empty, so GetParentID runs whenever a row is present.
                        ' It looks up the parent id for table 57 and this row, which later goes to
                        ' GetRecordRestrictions.
                        strParentID = ResultsCommon.GetParentID(Sys, CInt(M_lngTableNumber), ReportModule.ReportsSysRow)
                    End If

                    strProjectCode = CC(ReportModule.ReportsProjectCode)
                    strContactID = CC(ReportModule.ReportsContactID)
                    If strProjectCode.Length > 0 Then
                        ' Quotes are doubled inside the N'' literal; for project O'Neil this gives
                        ' Results_Activities.CATEGORYCODE=N'O''Neil'.
                        strExistWHERE = "Results_Activities.CATEGORYCODE=N'" & strProjectCode.Replace("'", "''") & "'"
                    End If
                    If strContactID.Length > 0 Then
                        ' The contact condition is joined with " AND " only when a project
                        ' condition exists. Project P1 and contact 7 give "...CATEGORYCODE=N'P1'
                        ' AND Results_Activities.ContactID=N'7'".
                        strExistWHERE = strExistWHERE & IIf(strExistWHERE.Length > 0, " AND ", "") & "Results_Activities.ContactID=N'" & strContactID.Replace("'", "''") & "'"
                    End If
                    Sys.WebParent.XSession.Value("QBWhereCrystalReports" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_Activities.ActivityID}=" & CrystalNumber(ReportModule.ReportsSysRow)
                End If

            Case "ORDERS-INVOICES"
                lblTitle.Text = "Select Invoice "
                ' The table number comes from the Invoices appSettings entry; a missing key makes
                ' ToString throw, and a non-numeric value makes Convert.ToInt32 throw.
                M_lngTableNumber = Convert.ToInt32(System.Configuration.ConfigurationManager.AppSettings("Invoices").ToString())
                If ReportModule.ReportsSysRow.Length > 0 Then
                    If Len(strParentID) = 0 Then
                        ' The parent lookup passes the literal 62, not M_lngTableNumber.
                        strParentID = ResultsCommon.GetParentID(Sys, 62, ReportModule.ReportsSysRow)
                    End If
                    ' ORDERS-INVOICES and ORDERS build the same formula on
                    ' Results_Orders.InvoiceID and differ only in title.
                    Sys.WebParent.XSession.Value("QBWhereCrystalReports" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_Orders.InvoiceID}=" & CrystalNumber(ReportModule.ReportsSysRow)
                End If

            Case "ORDERS"
                lblTitle.Text = "Select Invoice Reports"
                M_lngTableNumber = Convert.ToInt32(System.Configuration.ConfigurationManager.AppSettings("Invoices").ToString())
                If ReportModule.ReportsSysRow.Length > 0 Then
                    If Len(strParentID) = 0 Then
                        strParentID = ResultsCommon.GetParentID(Sys, 62, ReportModule.ReportsSysRow)
                    End If
                    Sys.WebParent.XSession.Value("QBWhereCrystalReports" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_Orders.InvoiceID}=" & CrystalNumber(ReportModule.ReportsSysRow)
                End If

            Case "ORDERSDETAIL"
                lblTitle.Text = "Select Invoice Detail (Line Item) Reports"
                M_lngTableNumber = Convert.ToInt32(System.Configuration.ConfigurationManager.AppSettings("InvoicesDetail").ToString())

                If ReportModule.ReportsSysRow.Length > 0 Then
                    If Len(strParentID) = 0 Then
                        strParentID = ResultsCommon.GetParentID(Sys, 63, ReportModule.ReportsSysRow)
                    End If
                    ' Limits detail lines to the parent id returned by GetParentID for table 63;
                    ' the id is inserted as an unquoted value.
                    strExistWHERE = "Results_OrdersDetail.InvoiceID=" & strParentID
                    Sys.WebParent.XSession.Value("QBWhereCrystalReports" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_OrdersDetail.OrdersDetailID}=" & CrystalNumber(ReportModule.ReportsSysRow)
                End If

            Case "PAYMENTS"
                lblTitle.Text = "Select Payments Reports"
                M_lngTableNumber = Convert.ToInt32(System.Configuration.ConfigurationManager.AppSettings("Payments").ToString())

                If ReportModule.ReportsSysRow.Length > 0 Then
                    If Len(strParentID) = 0 Then
                        strParentID = ResultsCommon.GetParentID(Sys, 61, ReportModule.ReportsSysRow)
                    End If
                    Sys.WebParent.XSession.Value("QBWhereCrystalReports" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_Payments.PaymentID}=" & CrystalNumber(ReportModule.ReportsSysRow)
                End If

            Case "PRODUCTS"
                lblTitle.Text = "Select Products Reports"
                M_lngTableNumber = Convert.ToInt32(System.Configuration.ConfigurationManager.AppSettings("ProductsPricing").ToString())
                If ReportModule.ReportsSysRow.Length > 0 Then
                    If Len(strParentID) = 0 Then
                        strParentID = ResultsCommon.GetParentID(Sys, 60, ReportModule.ReportsSysRow)
                    End If
                    ' The product list is limited by the parent id from GetParentID for table 60,
                    ' placed unquoted against Results_Products.ContactID.
                    strExistWHERE = "Results_Products.ContactID=" & strParentID
                    ' Product codes are text, so CrystalText wraps them in single quotes with
                    ' inner quotes doubled, e.g. AB'C becomes 'AB''C'.
                    Sys.WebParent.XSession.Value("QBWhereCrystalReports" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_Products.ProductCode}=" & CrystalText(ReportModule.ReportsSysRow)
                End If

            Case "EXPENSES"
                lblTitle.Text = "Select Expenses Reports"
                M_lngTableNumber = Convert.ToInt32(System.Configuration.ConfigurationManager.AppSettings("Expense").ToString())
                If ReportModule.ReportsSysRow.Length > 0 Then
                    If Len(strParentID) = 0 Then
                        strParentID = ResultsCommon.GetParentID(Sys, 59, ReportModule.ReportsSysRow)
                    End If
                    ' Same pattern as products: the parent id from table 59 limits
                    ' Results_Expenses.ContactID.
                    strExistWHERE = "Results_Expenses.ContactID=" & strParentID
                    Sys.WebParent.XSession.Value("QBWhereCrystalReports" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_Expenses.ExpenseID}=" & CrystalNumber(ReportModule.ReportsSysRow)
                End If

            Case "PROJECTS"
                lblTitle.Text = "Select Projects Reports"
                M_lngTableNumber = Convert.ToInt32(System.Configuration.ConfigurationManager.AppSettings("Project").ToString())

                If ReportModule.ReportsSysRow.Length > 0 Then
                    If Len(strParentID) = 0 Then
                        strParentID = ResultsCommon.GetParentID(Sys, 81, ReportModule.ReportsSysRow)
                    End If
                    ' Menu id 49 with the row and its parent id builds the back link for projects.
                    m_strBackURL = SecurityHTML.CustomMenus(Sys, "", 49, ReportModule.ReportsSysRow, strParentID, 0)
                    Sys.WebParent.XSession.Value("QBWhereCrystalReports" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_Projects.Code}=" & CrystalText(ReportModule.ReportsSysRow)
                End If

            Case "SALES-OPPORTUNITIES"
                lblTitle.Text = "Select Sales Opportunities Reports"
                M_lngTableNumber = Convert.ToInt32(System.Configuration.ConfigurationManager.AppSettings("SaleOpportunities").ToString())

                If ReportModule.ReportsSysRow.Length > 0 Then
                    If Len(strParentID) = 0 Then
                        strParentID = ResultsCommon.GetParentID(Sys, 107, ReportModule.ReportsSysRow)
                    End If
                    Sys.WebParent.XSession.Value("QBWhereCrystalReports" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_Projects.Code}=" & CrystalText(ReportModule.ReportsSysRow)
                End If

            Case "QUOTES"
                lblTitle.Text = "Select Quotes Reports"
                M_lngTableNumber = Convert.ToInt32(System.Configuration.ConfigurationManager.AppSettings("Quotes").ToString())

                If ReportModule.ReportsSysRow.Length > 0 Then
                    ' Quote modules set no parent id or existing WHERE, so GetRecordRestrictions
                    ' gets empty strings for both.
                    Sys.WebParent.XSession.Value("QBWhereCrystalReports" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_Quotes.QuoteID}=" & CrystalNumber(ReportModule.ReportsSysRow)
                End If

            Case "QUOTES_PRINT"
                lblTitle.Text = "Select Quotes "
                M_lngTableNumber = Convert.ToInt32(System.Configuration.ConfigurationManager.AppSettings("Quotes").ToString())

                If ReportModule.ReportsSysRow.Length > 0 Then
                    Sys.WebParent.XSession.Value("QBWhereCrystalReports" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_Quotes.QuoteID}=" & CrystalNumber(ReportModule.ReportsSysRow)
                End If

            Case "SERVICE-ORDERS"
                lblTitle.Text = "Select Service Orders Reports"
                M_lngTableNumber = Convert.ToInt32(System.Configuration.ConfigurationManager.AppSettings("ServiceOrders").ToString())

                If ReportModule.ReportsSysRow.Length > 0 Then
                    If Len(strParentID) = 0 Then
                        strParentID = ResultsCommon.GetParentID(Sys, 112, ReportModule.ReportsSysRow)
                    End If
                    Sys.WebParent.XSession.Value("QBWhereCrystalReports" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_Activities.ActivityID}=" & CrystalNumber(ReportModule.ReportsSysRow)
                End If

            Case "SALESORDER_PRINT"
                lblTitle.Text = "Select Sales Orders "
                ' Sales and purchase order prints use fixed table numbers 503 and 140 instead of
                ' appSettings entries.
                M_lngTableNumber = Convert.ToInt32(503)
                If ReportModule.ReportsSysRow.Length > 0 Then
                    Sys.WebParent.XSession.Value("QBWhereCrystalReports" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_SalesOrders.SalesOrderID}=" & CrystalNumber(ReportModule.ReportsSysRow)
                End If

            Case "PURCHASEORDER_PRINT"
                lblTitle.Text = "Select Purchase Orders "
                M_lngTableNumber = Convert.ToInt32(140)
                If ReportModule.ReportsSysRow.Length > 0 Then
                    Sys.WebParent.XSession.Value("QBWhereCrystalReports" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = "{Results_PurchaseOrders.PurchaseOrderID}=" & CrystalNumber(ReportModule.ReportsSysRow)
                End If

            ' Unknown or empty module: title and table number are left as they were (table 0), and
            ' no formula is stored.
            Case Else
                lngStartRow = 0
                lngCurrentRow = 0

        End Select
        ' Record restrictions for this table, combined with the parent id and the existing WHERE
        ' built above; the result is used only to extend m_strBackURL.
        strWhereClause = SecurityHTML.GetRecordRestrictions(Sys, M_lngTableNumber, strParentID, strExistWHERE)

        If strWhereClause.Length > 0 Then
            ' Only spaces are encoded, e.g. "A = 1" becomes "A%20=%201"; other characters in the
            ' clause go into the URL as they are.
            m_strBackURL = m_strBackURL & "&WHERECLAUSE=" & strWhereClause
            m_strBackURL = Replace(m_strBackURL, " ", "%20")
        End If

        If Not Page.IsPostBack Then
            ' RESET on first load also clears the named search stored for this table.
            If UtilityWeb.GetCgiValue(Sys, "ActType") = "RESET" Then
                Sys.WebParent.XSession.Value("QBWhereCrystalNamedSearch" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = ""
            End If
        End If

        ' A non-blank "QBWhereCrystal" value for this table is copied into the named search key.
        ' Once copied, it replaces the per-record formula in the filter below.
        If Len(Trim(Sys.WebParent.XSession.Value("QBWhereCrystal" & ReportModule.ConvertTableNumber(M_lngTableNumber)))) > 0 Then
            Sys.WebParent.XSession.Value("QBWhereCrystalNamedSearch" & ReportModule.ConvertTableNumber(M_lngTableNumber)) = Sys.WebParent.XSession.Value("QBWhereCrystal" & ReportModule.ConvertTableNumber(M_lngTableNumber))
        End If

        ' Default filter: record restrictions applied to the per-record formula stored above
        ' (empty when no row is in context).
        m_strReportFilterCrystal = SecurityHTML.GetRecordRestrictionsCrystal(Sys, M_lngTableNumber, Sys.WebParent.XSession.Value("QBWhereCrystalReports" & ReportModule.ConvertTableNumber(M_lngTableNumber)))
        ' With a named search, the per-record formula is dropped: restrictions are taken with an
        ' empty formula and the named search is ANDed on. Restriction R and search N give "R AND
        ' N"; with no restriction the result is just "N".
        If CC(Sys.WebParent.XSession.Value("QBWhereCrystalNamedSearch" & ReportModule.ConvertTableNumber(M_lngTableNumber))).Length > 0 Then
            m_strReportFilterCrystal = SecurityHTML.GetRecordRestrictionsCrystal(Sys, M_lngTableNumber, "")
            m_strReportFilterCrystal = m_strReportFilterCrystal & IIf(Len(Trim(m_strReportFilterCrystal)) > 0, " AND ", "") & Trim(Sys.WebParent.XSession.Value("QBWhereCrystalNamedSearch" & ReportModule.ConvertTableNumber(M_lngTableNumber)))
        End If

        lblSelectionCriteria.Text = ReportModule.ShowFilterCondition(m_strReportFilterCrystal)
        Session("SelectionCriteria") = (m_strReportFilterCrystal)

        ' First load resets grid state: page size 20, ascending sort, blank search fields, sort by
        ' module then name, page 0. FormatSearchCriteria below reads those blanked fields, so only
        ' the portal listing rules can add conditions here.
        If Not (Page.IsPostBack) Then
            ReportModule.ReportsPageSize = 20
            ReportModule.ReportsSortOrder = "ASC"
            ReportModule.ReportsSortField = "ReportName"

            ReportModule.txtbSrchRptModule = ""
            ReportModule.txtbSrchRptName = ""
            ReportModule.txtbSrchRptNumber = ""
            ReportModule.txtbSrchRptDesc = ""
            ReportModule.txtbSrchRptLayout = ""
            ReportModule.txtbSrchRptSort = ""
            ReportModule.txtbSrchRptFilter = ""
            ReportModule.ReportsSortClause = " Results_Reports.ReportModule, Results_Reports.ReportName"
            ReportModule.ReportsCurrentPage = 0

            'used for filtering reports
            ReportModule.ReportsWhereClause = FormatSearchCriteria()

            ' The grid is bound only on first load; on postback it is rebound by the Search
            ' command, the sort handler, the page-size handler or BindDataGrid.
            LoadReports(ReportModule.ReportsWhereClause, ReportModule.ReportsSortClause)

        End If

        ' Registered on every request, so the client toolbar handler always matches the current
        ' module, row and counter.
        BuildToolbarEvents()

        ' With a record row, items 0 to 2 are shown first; the FormOnly block below runs
        ' afterwards and hides item 1 in both branches. Without FormOnly, that leaves items 0 and
        ' 2 visible.
        If ReportModule.ReportsSysRow.Length > 0 Then
            For intRow = 0 To 2
                ToolbarTop.Items(0).Items(intRow).Visible = True
            Next
        End If

        ' The portal session flag is read as a Boolean; when it is unset, Nothing converts to
        ' False and the toolbar stays visible.
        If Sys.WebParent.Session("DORLEDEXReportingPortal") Then
            ToolbarTop.Visible = False
        End If

        'display any always enabled buttons
        If ReportModule.ReportsFormOnly = "Y" Then
            ToolbarTop.Items(0).Items(1).Visible = False
            ToolbarTop.Items(0).Items(2).Visible = False
            ToolbarTop.Items(0).Items(3).Visible = False
            ToolbarTop.Items(0).Items(4).Visible = False
        Else
            ToolbarTop.Items(0).Items(1).Visible = False
        End If
        ' The same Session("counter") = 0 test in BuildToolbarEvents leaves out the RETURN
        ' handler, so item 5 is hidden exactly when that handler is missing.
        If Session("counter") = 0 Then
            ToolbarTop.Items(0).Items(5).Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Emits the client function onToolbarButtonClick(id). It reads the tag of the clicked Telerik
    ''' toolbar item and opens the advanced search or the return URL in the parent frame, or the
    ''' named-search popup. It also stores a URL back to this page, with module and any row, in
    ''' XSession QBRedirect.
    ''' </summary>
    Private Sub BuildToolbarEvents()

        Dim strReturn As String = ""
        Dim strWebServer As String

        ' The script is built from pieces: strWebServer opens the call and strScript closes it
        ' with the _parent target. For ADVSEARCH this gives window.open("<url>","_parent");
        strWebServer = "      window.open("""

        Dim strScript As String = """,""_parent"");"

        Dim strAdvanced As String = ""
        Dim strNamed As String = ""
        Dim strAdvancedURL As String = ""
        If ReportModule.ReportsSysRow.Length > 0 Then
            ' The row goes into the return URL as it is, while the advanced search URL below
            ' passes it through Uri.EscapeDataString.
            XSession.Value("QBRedirect") = Sys.SWServerName & "Reports.aspx?ReportsModule=" & ReportsModule & "&SysRowID=" & ReportModule.ReportsSysRow
        Else
            XSession.Value("QBRedirect") = Sys.SWServerName & "Reports.aspx?ReportsModule=" & ReportsModule
        End If

        XSession.Value("QBTitle") = "Reports Filter"
        strAdvanced = strAdvanced & XFormsParameters()
        If ReportModule.ReportsSysRow.Length > 0 Then
            ' Both advanced search URLs pass the current table number and user string plus
            ' XFormsParameters; only this one adds the escaped record row.
            strAdvancedURL = Sys.SWServerName & Sys.WebForm & "?Activity=ADVSEARCH&ActType=SHOW&" & "TableNumber=" & M_lngTableNumber & "&SysRowID=" & Uri.EscapeDataString(ReportModule.ReportsSysRow) & "&UserString=" & Sys.objSecurity.UserString & XFormsParameters()
        Else
            strAdvancedURL = Sys.SWServerName & Sys.WebForm & "?Activity=ADVSEARCH&ActType=SHOW&" & "TableNumber=" & M_lngTableNumber & "&UserString=" & Sys.objSecurity.UserString & XFormsParameters()
        End If

        ' The table number is converted with Lib_SW_Results.ConvertToCS for the named search page.
        strNamed = Sys.SWServerName & "NamedSearch.aspx?TableNumber=" & Lib_SW_Results.ConvertToCS(CInt(M_lngTableNumber)) & "&UserString=" & Sys.objSecurity.UserString & XFormsParameters()
        ' strNamed carries its own closing arguments, so strScript is not appended. The result is
        ' window.open("<named url>","","width=500,height=200,status=1");
        strNamed = strNamed & """,""""," & """width=500,height=200,status=1"");"

        strReturn = strReturn & " <script language='javascript'> " & " function onToolbarButtonClick(id) {"
        ' The Telerik toolbar's client object is reached by the name __objToolbars_ followed by
        ' the toolbar's ClientID; the tag of the clicked item picks the action.
        strReturn = strReturn & " var tag = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id).tag;"

        ' The FILTER line also closes the function body and the script tag, so it has to stay last
        ' in either branch.
        If Session("counter") = 0 Then

            strReturn = strReturn & "if(tag == 'ADVSEARCH')" & strWebServer & strAdvancedURL & strScript
            strReturn = strReturn & "if(tag == 'FILTER')" & strWebServer & strNamed & "} </script>"
        Else
            ' The RETURN target is the entry of Session("requestString") at the index held in
            ' Session("Counter"), converted to text when the script is built.
            strReturn = strReturn & "if(tag == 'RETURN')" & strWebServer & Session("requestString")(Session("Counter")).ToString & strScript
            strReturn = strReturn & "if(tag == 'ADVSEARCH')" & strWebServer & strAdvancedURL & strScript
            strReturn = strReturn & "if(tag == 'FILTER')" & strWebServer & strNamed & "} </script>"

        End If

        ' Registered under the key onToolbarEvents; a second registration with the same type and
        ' key in one request is ignored by ClientScriptManager.
        Page.ClientScript.RegisterClientScriptBlock(Me.Page.GetType(), "onToolbarEvents", strReturn)

    End Sub

    ''' <summary>
    ''' Returns True unconditionally.
    ''' </summary>
    Public Function Clickable() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Gives a plain integer for a numeric formula value. Long.Parse throws FormatException on
    ''' empty or non-numeric text and OverflowException outside the Int64 range; " 007" gives "7"
    ''' and "-5" stays "-5".
    ''' </summary>
    Private Function CrystalNumber(ByVal value As String) As String
        Return Long.Parse(value.Trim()).ToString()
    End Function

    ''' <summary>
    ''' Quotes a text formula value by doubling inner single quotes, e.g. O'Brien becomes
    ''' 'O''Brien'.
    ''' </summary>
    Private Function CrystalText(ByVal value As String) As String
        Return "'" & value.Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' Runs after the postback events, so it sees the flags ManageRecords set. A Startup script
    ''' block is always registered; it contains a window.open call only when a report was found.
    ''' </summary>
    Private Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.PreRender

        Dim strScript As String = ""
        Dim strReportPath As String = ""
        Dim objWriter As StringWriter = Nothing

        If m_blnShowReport Then
            If m_blnCrystal Then
                objWriter = New StringWriter()
                ' Server.UrlEncode writes the encoded name into the StringWriter; spaces become
                ' "+", so "Sales List.rpt" is sent as "Sales+List.rpt".
                Server.UrlEncode(m_strReportName, objWriter)
                ' Percent signs in the filter are turned into "*" before Uri.EscapeDataString, so
                ' "{X}='a%'" is sent as the escaped form of "{X}='a*'".
                strReportPath = Sys.SWServerName & "CRPreview.aspx?" & "REPORTNAME=" & objWriter.ToString & "&SF=" & Uri.EscapeDataString(CC(m_strReportFilterCrystal).Replace("%", "*")) & "&UserString=" & Sys.objSecurity.UserString
            Else
                strReportPath = Sys.SWServerName & "CRError.htm"
            End If
            ' Spaces left in the assembled URL (for example in SWServerName) become %20; the
            ' encoded name and filter no longer contain raw spaces.
            strReportPath = Replace(strReportPath, " ", "%20")

            strScript = "window.open(""" & strReportPath & """,""_blank"");"

        End If

        strScript = "<script language=JavaScript>" & strScript & "</script>"

        Page.ClientScript.RegisterClientScriptBlock(Me.Page.GetType, "Startup", strScript)

    End Sub

    ''' <summary>
    ''' Handles grid ItemCommand for two kinds of rows. The footer Search command stores new search
    ''' values and rebinds. Item rows carry a report row id in CommandArgument and either set the
    ''' preview flags for Page_PreRender or open the email page.
    ''' </summary>
    Public Sub ManageRecords(ByVal sender As Object, ByVal e As DataGridCommandEventArgs) Handles dgReportList.ItemCommand

        Dim blnResult As Boolean
        Dim strWhereClause As String
        Dim txtbSName As TextBox
        Dim txtbSCode As TextBox
        Dim txtbSModule As TextBox
        Dim txtbSDescription As TextBox
        Dim txtbSLayout As TextBox
        Dim txtbSSort As TextBox
        Dim txtbSFilter As TextBox


        If e.CommandName = "Search" Then
            ' Validation runs first so invalid input, such as a bad page size, stops the search
            ' before any rebinding.
            Page.Validate()

            If Page.IsValid Then
                strWhereClause = ""
                txtbSName = CType(e.Item.FindControl("txtbSrchRptName"), TextBox)
                txtbSCode = CType(e.Item.FindControl("txtbSrchRptNumber"), TextBox)
                txtbSModule = CType(e.Item.FindControl("txtbSrchRptModule"), TextBox)
                txtbSDescription = CType(e.Item.FindControl("txtbSrchRptDesc"), TextBox)
                txtbSLayout = CType(e.Item.FindControl("txtbSrchRptLayout"), TextBox)
                txtbSSort = CType(e.Item.FindControl("txtbSrchRptSort"), TextBox)
                txtbSFilter = CType(e.Item.FindControl("txtbSrchRptFilter"), TextBox)
                ' The argument order is name, number, module, description, layout, filter, sort.
                ' FormatSearchCriteria then reads the values from ReportModule's txtbSrch
                ' properties, not from these textboxes.
                blnResult = ReportModule.SearchForRecord(txtbSName.Text.Trim, txtbSCode.Text.Trim, txtbSModule.Text.Trim, txtbSDescription.Text.Trim, txtbSLayout.Text.Trim, txtbSFilter.Text.Trim, txtbSSort.Text.Trim)

                If blnResult Then
                    strWhereClause = strWhereClause & FormatSearchCriteria()
                    ReportModule.ReportsWhereClause = strWhereClause
                    ' An empty stored sort clause falls back to "ReportName ASC".
                    LoadReports(strWhereClause, IIf(ReportModule.ReportsSortClause <> "", ReportModule.ReportsSortClause, "ReportName ASC"))
                End If
            End If
        End If

        ' Only data rows reach the switch below, so a Search raised from the footer never runs it.
        If e.Item.ItemType = ListItemType.Item Or _
            e.Item.ItemType = ListItemType.AlternatingItem Then

            Dim RowID As String = CType(e.CommandArgument, String)

            Select Case e.CommandName

                ' FILTER is accepted but does nothing.
                Case "FILTER"

                ' PREVIEW and PRINT behave the same: the report file must exist under DIR_REPORTS
                ' before the flags are set, and Page_PreRender then opens the preview.
                Case "PREVIEW", "PRINT"
                    Dim blnError As Boolean
                    Dim strReportPath As String
                    Dim objFileInfo As FileInfo
                    Dim blnExist As Boolean

                    blnError = False

                    m_blnShowReport = False

                    m_strReportName = ReportModule.GetReportFormat(RowID)

                    ' A backslash is added only when DIR_REPORTS lacks one. "C:\Rpt" with
                    ' "Inv.rpt" gives "C:\Rpt\Inv.rpt", and "C:\Rpt\" is used as is.
                    strReportPath = Sys.Value("DIR_REPORTS") & IIf(Right(Sys.Value("DIR_REPORTS"), 1) = "\", "", "\") & m_strReportName
                    objFileInfo = New FileInfo(strReportPath)
                    ' FileInfo.Exists is False for a directory, so an empty report name takes the
                    ' error branch with the message "Report  does not exist!".
                    blnExist = objFileInfo.Exists

                    If blnExist Then
                        If m_strReportName.Length > 0 Then
                            lblErrors.Visible = False
                            m_blnCrystal = True
                            m_blnShowReport = True
                        End If
                    Else
                        lblErrors.Visible = True
                        lblErrors.Text = "Report " & m_strReportName & " does not exist!"
                    End If

                ' EXPORT repeats the preview steps and sets the same flags, so Page_PreRender
                ' opens the same CRPreview.aspx URL.
                Case "EXPORT"
                    Dim blnError As Boolean
                    Dim strReportPath As String
                    Dim objFileInfo As FileInfo
                    Dim blnExist As Boolean

                    blnError = False

                    m_blnShowReport = False

                    m_strReportName = ReportModule.GetReportFormat(RowID)

                    strReportPath = Sys.Value("DIR_REPORTS") & IIf(Right(Sys.Value("DIR_REPORTS"), 1) = "\", "", "\") & m_strReportName
                    objFileInfo = New FileInfo(strReportPath)
                    blnExist = objFileInfo.Exists

                    If blnExist Then
                        If m_strReportName.Length > 0 Then
                            lblErrors.Visible = False
                            m_blnCrystal = True
                            m_blnShowReport = True
                        End If
                    Else
                        lblErrors.Visible = True
                        lblErrors.Text = "Report " & m_strReportName & " does not exist!"
                    End If

                ' EMAIL leaves m_blnShowReport unchanged and opens EmailModule.aspx with the
                ' report row id in a new window through its own script block, subscribescript.
                Case "EMAIL"
                    Dim blnError As Boolean
                    Dim strReportPath As String
                    Dim objFileInfo As FileInfo
                    Dim blnExist As Boolean
                    blnError = False

                    m_strReportName = ReportModule.GetReportFormat(RowID)

                    strReportPath = Sys.Value("DIR_REPORTS") & IIf(Right(Sys.Value("DIR_REPORTS"), 1) = "\", "", "\") & m_strReportName
                    objFileInfo = New FileInfo(strReportPath)
                    blnExist = objFileInfo.Exists
                    If blnExist = True Then ' check if the file exist or not
                        If m_strReportName.Length > 0 Then
                            Dim EmailPath As String
                            EmailPath = Sys.SWServerName & "EmailModule.aspx" & "?UserString=" & Sys.objSecurity.UserString & "&ReportID=" & RowID
                            Dim strScript As New System.Text.StringBuilder
                            strScript.Append("<script language=JavaScript>")
                            strScript.Append("window.open(" & """" & EmailPath & """" & ",'_blank')")
                            strScript.Append("</script>")
                            RegisterClientScriptBlock("subscribescript", strScript.ToString())
                        End If

                    Else
                        lblErrors.Visible = True
                        lblErrors.Text = "Report " & m_strReportName & " does not exist!"
                    End If
            End Select

        End If

    End Sub

    ''' <summary>
    ''' Returns the user string that the page's URLs also carry.
    ''' </summary>
    Public Function getUserString() As String
        getUserString = Sys.objSecurity.UserString
    End Function

    ''' <summary>
    ''' The page count is calculated before DataBind so that PageSize and CurrentPageIndex are
    ''' already set when the grid binds. The "Page X of Y" label comes from the bound grid's index
    ''' and PageCount.
    ''' </summary>
    Private Sub LoadReports(ByRef strWhereClause As String, ByRef strSortClause As String)

        Dim dt As New DataTable
        Dim intRecordCount As Integer = 0

        ' The WHERE and sort fragments are passed straight to clsReports.LoadReports, which
        ' returns the report rows as a DataTable; the ByRef arguments are not changed here.
        dt = ReportModule.LoadReports(strWhereClause, strSortClause)

        intRecordCount = dt.Rows.Count
        CalculatePaging(CStr(intRecordCount))

        dgReportList.DataSource = dt
        dgReportList.DataBind()
        lblPage.Text = "Page&nbsp;" & (dgReportList.CurrentPageIndex + 1) & "&nbsp;of&nbsp;" & dgReportList.PageCount

    End Sub

    ''' <summary>
    ''' The count arrives as text and is compared and converted through VB's implicit numeric
    ''' conversion. Grid page size comes from txtbPageSize, not from ReportsPageSize.
    ''' </summary>
    Private Sub CalculatePaging(ByVal RecordCount As String)

        Dim intPageCount As Integer = 0
        Dim intPageSize As Integer = 0

        If Page.IsPostBack Then
            ' On postback the grid's own page index is taken as the current page before it is
            ' checked against the new page count.
            ReportModule.ReportsCurrentPage = dgReportList.CurrentPageIndex
        End If

        If RecordCount > 0 Then

            lblCount.Text = "Reports Found:  " & RecordCount
            lblSelect.Visible = True
            lblPage.Visible = True

            intPageSize = CInt(txtbPageSize.Text)
            dgReportList.PageSize = intPageSize

            ' The pager is shown and a page count taken only when rows exceed one page. Otherwise
            ' intPageCount stays 0, so the check below always resets to page 0. Example: 15 rows
            ' with size 20 hide the pager and show page 0.
            If intPageSize < CDbl(RecordCount) Then
                dgPager.Visible = True
                intPageCount = ReportModule.GetPageCount(CDec(RecordCount), CDec(intPageSize))
            Else
                dgPager.Visible = False
            End If

            ' A stored page index not below the count from GetPageCount falls back to page 0, so
            ' it never points past the last page after a narrower search.
            If ReportModule.ReportsCurrentPage >= intPageCount Then
                ReportModule.ReportsCurrentPage = 0
                dgReportList.CurrentPageIndex = 0
            Else
                dgReportList.CurrentPageIndex = ReportModule.ReportsCurrentPage
            End If

            dgReportList.Visible = True

        Else

            ' An empty result hides the page labels and pager and resets the stored page to 0.
            lblCount.Text = "<font color=red><b>No reports meet this search criteria.</b></font>"
            lblSelect.Visible = False
            lblPage.Visible = False
            dgPager.Visible = False
            ReportModule.ReportsCurrentPage = 0
        End If

    End Sub

    ''' <summary>
    ''' Returns the XSession value stored under the given name, converted with CStr.
    ''' </summary>
    Public Function GetValue(ByVal SrchField As String) As String

        Dim strValue As String

        strValue = CStr(XSession.Value(SrchField))

        GetValue = strValue

    End Function

    ''' <summary>
    ''' Clicking any column header flips the stored direction, regardless of which column was sorted
    ''' before. From ASC, clicking ReportName gives " ReportName DESC", and the next click on any
    ''' column gives ASC. The stored WHERE clause is reused, so search filters survive sorting.
    ''' </summary>
    Private Sub dgReportList_SortEventHandler(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles dgReportList.SortCommand

        Dim strSortExpn As String
        Dim strWhereClause As String
        Dim strOrderBy As String

        Page.Validate()

        If Page.IsValid = False Then Exit Sub

        strWhereClause = ReportModule.ReportsWhereClause
        strOrderBy = ""
        If ReportModule.ReportsSortOrder = "DESC" Then
            ReportModule.ReportsSortOrder = "ASC"
            strOrderBy = " ASC"
        Else
            ReportModule.ReportsSortOrder = "DESC"
            strOrderBy = " DESC"
        End If

        strSortExpn = " " & e.SortExpression & strOrderBy

        ' Kept in clsReports so later rebinds from paging, page size or Search use the same order.
        ReportModule.ReportsSortClause = strSortExpn

        LoadReports(strWhereClause, strSortExpn)

    End Sub


    ''' <summary>
    ''' Validation guards the CInt below. The new size is stored and the grid rebound, and
    ''' CalculatePaging reads the textbox again.
    ''' </summary>
    Private Sub ValuesChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtbPageSize.TextChanged

        Page.Validate()

        If Not Page.IsValid Then Exit Sub

        ReportModule.ReportsPageSize = CInt(txtbPageSize.Text)
        LoadReports(ReportModule.ReportsWhereClause, ReportModule.ReportsSortClause)

    End Sub

    ''' <summary>
    ''' Builds the extra WHERE text for the report list from the stored search fields and the portal
    ''' listing rules. Each fragment starts with " AND ", so an empty result adds no condition.
    ''' </summary>
    Private Function FormatSearchCriteria() As String

        Dim strWhere As String = ""
        Dim strSrch As String = ""

        'if search rptname hasn't been changed
        If ReportModule.txtbSrchRptModule <> "" Then
            ' Each search value becomes a contains-match with inner quotes doubled. Module Sales
            ' and name O'Neil give " AND Results_Reports.ReportModule LIKE ('%Sales%')  AND
            ' Results_Reports.ReportName LIKE ('%O''Neil%') ".
            strSrch = "'%" & ReportModule.txtbSrchRptModule.Replace("'", "''") & "%'"
            strWhere = " AND Results_Reports.ReportModule LIKE (" & strSrch & ") "
        End If

        If ReportModule.txtbSrchRptNumber <> "" Then
            strSrch = "'%" & ReportModule.txtbSrchRptNumber.Replace("'", "''") & "%'"
            strWhere = strWhere & " AND Results_Reports.ReportNumber LIKE (" & strSrch & ") "
        End If

        If ReportModule.txtbSrchRptName <> "" Then
            strSrch = "'%" & ReportModule.txtbSrchRptName.Replace("'", "''") & "%'"
            strWhere = strWhere & " AND Results_Reports.ReportName LIKE (" & strSrch & ") "
        End If

        If ReportModule.txtbSrchRptDesc <> "" Then
            strSrch = "'%" & ReportModule.txtbSrchRptDesc.Replace("'", "''") & "%'"
            strWhere = strWhere & " AND Results_Reports.ReportDescription LIKE (" & strSrch & ") "
        End If

        If ReportModule.txtbSrchRptFilter <> "" Then
            strSrch = "'%" & ReportModule.txtbSrchRptFilter.Replace("'", "''") & "%'"
            strWhere = strWhere & " AND Results_Reports.ReportFilter LIKE (" & strSrch & ") "
        End If

        If ReportModule.txtbSrchRptSort <> "" Then
            strSrch = "'%" & ReportModule.txtbSrchRptSort.Replace("'", "''") & "%'"
            strWhere = strWhere & " AND Results_Reports.ReportSort LIKE (" & strSrch & ") "
        End If


        If ReportModule.txtbSrchRptLayout <> "" Then
            strSrch = "'%" & ReportModule.txtbSrchRptLayout.Replace("'", "''") & "%'"
            strWhere = strWhere & " AND Results_Reports.ReportLayout LIKE (" & strSrch & ") "
        End If

        ' Portal users see only reports whose DORLEDEXPortalListing contains codes for their
        ' ContactType, tested case-insensitively on its first letter. D requires TD, M requires
        ' TM, and any other type adds no listing condition.
        If Sys.WebParent.Session("DORLEDEXReportingPortal") Then
            Dim contactType As String = Sys.objSecurity.Attributes("ContactType")

            If contactType.ToUpper().StartsWith("D") Then
                Dim hpSearchDescr As String = String.Empty
                ' The home page description is looked up only for a positive ID; otherwise it
                ' stays empty and only TD applies.
                If (m_intHomePageID > 0) Then
                    Dim homePage As New clsHomePage()
                    Dim dtTemp As New DataTable
                    dtTemp = homePage.GetHomePageRecord(Sys, CStr(m_intHomePageID))
                    If (dtTemp.Rows.Count > 0) Then
                        hpSearchDescr = dtTemp.Rows(0).Item("HPSearchDescr").ToString.ToUpper
                    End If
                End If
                ' MINISTER is checked before CHURCH, so a description containing both allows TD or
                ' DM.
                If (hpSearchDescr.Contains("MINISTER")) Then
                    strWhere = strWhere & " AND (Results_Reports.DORLEDEXPortalListing like '%TD%' OR Results_Reports.DORLEDEXPortalListing like '%DM%')"
                ElseIf (hpSearchDescr.Contains("CHURCH")) Then
                    strWhere = strWhere & " AND (Results_Reports.DORLEDEXPortalListing like '%TD%' OR Results_Reports.DORLEDEXPortalListing like '%DC%')"
                Else
                    strWhere = strWhere & " AND Results_Reports.DORLEDEXPortalListing like '%TD%' "
                End If
            ElseIf contactType.ToUpper().StartsWith("M") Then
                strWhere = strWhere & " AND (Results_Reports.DORLEDEXPortalListing like '%TM%' "
                ' MW is allowed as well only when a Mission attribute exists and equals WORLD
                ' ignoring case; the opening parenthesis added above is closed after this optional
                ' OR.
                If (Sys.objSecurity.Attributes.ContainsKey("Mission") AndAlso String.Equals(Sys.objSecurity.Attributes("Mission").ToString.ToUpper, "WORLD")) Then
                    strWhere = strWhere & " OR Results_Reports.DORLEDEXPortalListing like '%MW%'"
                End If
                strWhere = strWhere & ")"
            End If
        End If

        FormatSearchCriteria = strWhere

    End Function

    ''' <summary>
    ''' Rebinds with the stored WHERE and sort clauses without touching the search fields or sort
    ''' direction.
    ''' </summary>
    Public Sub BindDataGrid()
        LoadReports(ReportModule.ReportsWhereClause, ReportModule.ReportsSortClause)
    End Sub

    ''' <summary>
    ''' Removes from XSession every entry whose name matches a property name returned by
    ''' GetProperties. Both collections are 1-based VB Collections.
    ''' </summary>
    Private Sub ReportsClearSession()

        Dim i As Integer = 1
        Dim intCount As Integer
        Dim intCollCount As Integer = 0
        Dim ccoll As Collection

        ccoll = ReportModule.GetProperties()
        intCount = ccoll.Count

        For i = 1 To intCount
            For intCollCount = 1 To XSession.m_colSession.Count
                ' Matching is by exact name. Exit For leaves the scan right after the removal, so
                ' the inner loop never keeps indexing a collection that has just shrunk.
                If XSession.m_colSession(intCollCount).Name = ccoll(i) Then
                    XSession.Remove(CStr(ccoll(i)))
                    Exit For
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Adds an Enter-key handler to each search textbox in the grid footer, so that Enter clicks
    ''' the footer's search button.
    ''' </summary>
    Private Sub ReportsItemCreated(ByVal sender As Object, ByVal e As DataGridItemEventArgs) Handles dgReportList.ItemCreated
        If e.Item.ItemType = ListItemType.Footer Then
            Dim buttonID As String
            Dim count As Integer
            If sender.datasource Is Nothing Then
                count = 4
            ElseIf sender.datasource.rows.count > sender.pagesize Then
                count = sender.pagesize + 3
            Else
                count = sender.datasource.rows.count + 3
            End If
            ' The JavaScript expression strips everything after the last underscore of the
            ' textbox's client id and appends bSearch. "dgReportList_ctl23_txtbSrchRptName"
            ' becomes "dgReportList_ctl23_bSearch".
            buttonID = "' + this.id.replace(/[^_]*$/, '') + 'bSearch"

            Dim txtbSearchReportName As TextBox
            txtbSearchReportName = CType(e.Item.FindControl("txtbSrchRptModule"), TextBox)
            ' Enter (key code 13) clicks the search button and returns false to cancel the
            ' browser's default submit; other keys pass through unchanged.
            txtbSearchReportName.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {document.getElementById('" & buttonID & "').click();return false;}} else {return true}; ")

            Dim txtbSearchReportNo As TextBox
            txtbSearchReportNo = CType(e.Item.FindControl("txtbSrchRptNumber"), TextBox)
            txtbSearchReportNo.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {document.getElementById('" & buttonID & "').click();return false;}} else {return true}; ")

            Dim txtbSearchModule As TextBox
            txtbSearchModule = CType(e.Item.FindControl("txtbSrchRptName"), TextBox)
            txtbSearchModule.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {document.getElementById('" & buttonID & "').click();return false;}} else {return true}; ")

            Dim txtbSearchDesc As TextBox
            txtbSearchDesc = CType(e.Item.FindControl("txtbSrchRptDesc"), TextBox)
            txtbSearchDesc.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {document.getElementById('" & buttonID & "').click();return false;}} else {return true}; ")

            Dim txtbSearchLayout As TextBox
            txtbSearchLayout = CType(e.Item.FindControl("txtbSrchRptLayout"), TextBox)
            txtbSearchLayout.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {document.getElementById('" & buttonID & "').click();return false;}} else {return true}; ")

            Dim txtbSearchFilter As TextBox
            txtbSearchFilter = CType(e.Item.FindControl("txtbSrchRptFilter"), TextBox)
            txtbSearchFilter.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {document.getElementById('" & buttonID & "').click();return false;}} else {return true}; ")

            Dim txtbSearchSort As TextBox
            txtbSearchSort = CType(e.Item.FindControl("txtbSrchRptSort"), TextBox)
            txtbSearchSort.Attributes.Add("onkeydown", "if(event.which || event.keyCode){if ((event.which == 13) || (event.keyCode == 13)) {document.getElementById('" & buttonID & "').click();return false;}} else {return true}; ")

        End If
    End Sub

    ''' <summary>
    ''' Builds the link for a menu row. A javascript URL from CustomMenusNew becomes the edition
    ''' alert. Otherwise, access through field6 decides between the built link, a read-only variant
    ''' and an access alert. blnReadOnly changes only through the ValidUser call.
    ''' </summary>
    Private Function GetLinkNew(ByRef Sys As CommonSystem.clsSystem, ByVal RowID As Integer, ByVal screenLink As String, ByVal field6 As Integer) As String
        Dim strNavigation As String
        Dim blnReadOnly As Boolean = False

        strNavigation = CustomMenusNew(Sys, RowID, "", "", 0)

        blnReadOnly = False

        ' Any "javascript" text in the menu URL sends the result to the edition alert at the end.
        If strNavigation.IndexOf("javascript") < 0 Then

            ' field6 = 0 skips the user check entirely, and blnReadOnly then stays False.
            If (field6 = 0 OrElse Sys.objSecurity.ValidUser(field6, blnReadOnly)) Then
                If Len(strNavigation) > 0 Then
                    strNavigation = strNavigation & "&MenuRowID=" & Convert.ToString(RowID)
                Else
                    ' When no menu URL exists, these five field6 values need the PRO module before
                    ' screenLink is used; every other value falls back to screenLink directly.
                    If field6 = 550 Or field6 = 555 Or field6 = 445 Or field6 = 565 Or field6 = 455 Then
                        If Main_Results.IsModuleInstalled(Sys, "PRO", False) = False Then
                            strNavigation = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                        Else
                            strNavigation = Trim(screenLink)
                            If Len(strNavigation) > 0 Then
                                ' "?" starts the query and "&" extends an existing one. Row 8 with
                                ' screenLink "Page.aspx" gives
                                ' "Page.aspx?UserString=<user>&MenuRowID=8".
                                If InStr(strNavigation, "?") > 0 Then
                                    strNavigation = strNavigation & "&"
                                Else
                                    strNavigation = strNavigation & "?"
                                End If

                                strNavigation = strNavigation & "UserString=" & Sys.objSecurity.UserString & "&MenuRowID=" & Convert.ToString(RowID)
                            End If
                        End If
                    Else
                        strNavigation = Trim(screenLink)
                        If Len(strNavigation) > 0 Then
                            If InStr(strNavigation, "?") > 0 Then
                                strNavigation = strNavigation & "&"
                            Else
                                strNavigation = strNavigation & "?"
                            End If

                            strNavigation = strNavigation & "UserString=" & Sys.objSecurity.UserString & "&MenuRowID=" & Convert.ToString(RowID)
                        End If
                    End If
                End If
                'Needs to be Fully Qualified if not web address
                If Not (UCase(Left(strNavigation, 4)) = "HTTP") And strNavigation.IndexOf("javascript") < 0 Then
                    ' Relative links get SWServerName in front, except rows 10, 15 and 23, whose
                    ' link is replaced by Results.aspx with the user string.
                    If RowID = 10 Or RowID = 15 Or RowID = 23 Then
                        strNavigation = Sys.SWServerName & "Results.aspx?UserString=" & Sys.objSecurity.UserString
                    Else
                        strNavigation = Sys.SWServerName & strNavigation
                    End If
                End If

                If blnReadOnly Then
                    ' For a read-only user these eight rows become an access alert, and any other
                    ' row gets ViewOnly=Y.
                    If RowID = 7 Or RowID = 15 Or RowID = 16 Or RowID = 23 Or RowID = 45 Or RowID = 46 Or RowID = 48 Or RowID = 51 Then
                        strNavigation = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                    Else
                        strNavigation = strNavigation & "&ViewOnly=Y"
                    End If
                End If
            Else
                ' A failed user check replaces the whole link with the access alert.
                strNavigation = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
            End If
        Else
            strNavigation = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
        End If

        Return strNavigation
    End Function

    ''' <summary>
    ''' Maps a menu row id to a screen URL, mostly with the user string attached. PRO-only screens
    ''' return an edition alert when the module is missing, and an unmatched id leaves the URL
    ''' empty.
    ''' </summary>
    Public Function CustomMenusNew(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngRowID As Long, Optional ByVal v_strSysRowID As String = "", Optional ByVal v_strParentID As String = "", Optional ByVal v_intUDFTab As Integer = 0) As String

        Dim strScreen As String = ""
        Dim lngTableNumber As Long = 0

        Select Case v_lngRowID
            Case 0, 66
                strScreen = Sys.SWServerName & "ResultsHome.aspx?UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 0
                strScreen = strScreen & "&ActType=Clear&Activity=MENU"

            Case 1
                strScreen = Sys.SWServerName & "RENVAREL_Contacts.aspx?UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 64

            Case 2, 70
                strScreen = Sys.SWServerName & "Results.aspx?Activity=Security"
                ' TimeString is the current time formatted yyyyMMddHHmmss, so it differs every
                ' second.
                strScreen = strScreen & "&ActType=Clear&TimeString=" & Format(Now(), "yyyyMMddHHmmss")

            Case 3
                ' These checks pass True as the third IsModuleInstalled argument, while GetLinkNew
                ' passes False.
                If Main_Results.IsModuleInstalled(Sys, "PRO", True) Then
                    strScreen = Sys.SWServerName & "RENVAREL_Invoices.aspx?UserString=" & Sys.objSecurity.UserString
                    lngTableNumber = 62
                Else
                    strScreen = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 4
                If Main_Results.IsModuleInstalled(Sys, "PRO", True) Then
                    strScreen = Sys.SWServerName & "RENVAREL_Payments.aspx?UserString=" & Sys.objSecurity.UserString
                    lngTableNumber = 61
                Else
                    strScreen = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 5
                If Main_Results.IsModuleInstalled(Sys, "PRO", True) Then
                    strScreen = Sys.SWServerName & "RENVAREL_Products.aspx?UserString=" & Sys.objSecurity.UserString
                    lngTableNumber = 60
                Else
                    strScreen = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 6
                If Main_Results.IsModuleInstalled(Sys, "PRO", True) Then
                    strScreen = Sys.SWServerName & "RENVAREL_Expenses.aspx?UserString=" & Sys.objSecurity.UserString
                    lngTableNumber = 59
                Else
                    strScreen = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 7
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=" & System.Configuration.ConfigurationManager.AppSettings("Contacts").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                lngTableNumber = 64

            Case 12
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=" & CStr(73) & "&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 73

            Case 13
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=33&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 33

            Case 14
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=14&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 14

            Case 15
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=" & System.Configuration.ConfigurationManager.AppSettings("Activities") & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"

            Case 16
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=" & System.Configuration.ConfigurationManager.AppSettings("Quotes") & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"

            Case 17
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=16&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 16

            Case 18
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=17&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 17

            Case 19
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=18&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 18

            Case 20
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=11&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 11

            Case 21
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=12&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 12

            Case 22
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=10&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 10

            Case 23
                If Main_Results.IsModuleInstalled(Sys, "PRO", True) Then
                    strScreen = Sys.SWServerName & "Results.aspx?TableNumber=" & System.Configuration.ConfigurationManager.AppSettings("Invoices").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                    lngTableNumber = 62
                Else
                    strScreen = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 24
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=29&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 29

            Case 25
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=23&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 23

            Case 26
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=9&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 9

            Case 27
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=8&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 8

            Case 28
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=15&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 15

            Case 29
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=4&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 4

            Case 30
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=5&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 5

            Case 31
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=25&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 25

            Case 32
                ' Row 32 takes its URL from SecurityHTML.SecurityUsers.
                strScreen = SecurityHTML.SecurityUsers(Sys, False)

            Case 33
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=" & CStr(1) & "&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 1

            Case 45
                strScreen = Sys.SWServerName & "Results.aspx?tablenumber=" & System.Configuration.ConfigurationManager.AppSettings("SaleOpportunities").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"

            Case 71, 82
                strScreen = Sys.SWServerName & "WAMActivities.aspx?UserString=" & Sys.objSecurity.UserString

            Case 46
                If Main_Results.IsModuleInstalled(Sys, "PRO", True) Then
                    strScreen = Sys.SWServerName & "Results.aspx?tablenumber=" & System.Configuration.ConfigurationManager.AppSettings("Expense").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                    lngTableNumber = 59
                Else
                    strScreen = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 61
                strScreen = Sys.SWServerName & "Calendar.aspx?UserString=" & Sys.objSecurity.UserString

            Case 47
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=" & CStr(57) & "&UserString=" & Sys.objSecurity.UserString
                If v_intUDFTab = 0 Then
                    ' With no tab given (0), the tab comes from the CFG_DEFAULTACTIVITYTAB
                    ' setting.
                    strScreen = strScreen & "&UDFTab=" & Sys.Value("CFG_DEFAULTACTIVITYTAB")
                Else
                    strScreen = strScreen & "&UDFTab=" & v_intUDFTab
                End If

                lngTableNumber = 57

            Case 48
                strScreen = Sys.SWServerName & "Results.aspx?tablenumber=" & System.Configuration.ConfigurationManager.AppSettings("ServiceOrders").ToString & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                lngTableNumber = 63

            Case 49
                strScreen = Sys.SWServerName & "RENVAREL_Projects.aspx?UserString=" & Sys.objSecurity.UserString

            Case 68, 100
                ' Both help rows point at the file named by the HelpFile appSettings entry under
                ' WebHelp/.
                strScreen = Sys.SWServerName & "WebHelp/" & System.Configuration.ConfigurationManager.AppSettings("HelpFile").ToString & "?UserString=" & Sys.objSecurity.UserString

            Case 51
                strScreen = Sys.SWServerName & "Results.aspx?tablenumber=" & System.Configuration.ConfigurationManager.AppSettings("Project").ToString & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"

            Case 52
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=78" & "&UserString=" & Sys.objSecurity.UserString

            Case 53
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=80" & "&UserString=" & Sys.objSecurity.UserString

            Case 54
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=79" & "&UserString=" & Sys.objSecurity.UserString

            Case 56
                strScreen = Sys.SWServerName & "Results.aspx?TableNumber=" & CStr(120) & "&UserString=" & Sys.objSecurity.UserString

            Case 58, 79
                strScreen = Sys.SWServerName & "Timesheet.aspx?UserString=" & Sys.objSecurity.UserString

            Case 60
                strScreen = Sys.SWServerName & "RENVAREL_Activities.aspx?UserString=" & Sys.objSecurity.UserString

            Case 62
                strScreen = Sys.SWServerName & "results.aspx?TableNumber=119" & "&UserString=" & Sys.objSecurity.UserString

            Case 65
                strScreen = Sys.SWServerName & "results.aspx?TableNumber=116" & "&UserString=" & Sys.objSecurity.UserString

            Case 67
                strScreen = Sys.SWServerName & "results.aspx?TableNumber=103" & "&UserString=" & Sys.objSecurity.UserString

            Case 69
                strScreen = Sys.SWServerName & "results.aspx?TableNumber=92" & "&UserString=" & Sys.objSecurity.UserString

            Case 73
                strScreen = Sys.SWServerName & "results.aspx?TableNumber=93" & "&UserString=" & Sys.objSecurity.UserString

            Case 75
                strScreen = Sys.SWServerName & "RENVAREL_Quotes.aspx?UserString=" & Sys.objSecurity.UserString

            Case 76
                strScreen = Sys.SWServerName & "RENVAREL_SalesOpps.aspx?UserString=" & Sys.objSecurity.UserString

            Case 77
                strScreen = Sys.SWServerName & "RENVAREL_Quotes.aspx?UserString=" & Sys.objSecurity.UserString

            Case 80
                strScreen = Sys.SWServerName & "RENVAREL_Expenses.aspx?UserString=" & Sys.objSecurity.UserString

            Case 81
                strScreen = Sys.SWServerName & "RENVAREL_ServiceOrders.aspx?UserString=" & Sys.objSecurity.UserString

            Case 83
                strScreen = Sys.SWServerName & "results.aspx?TableNumber=96" & "&UserString=" & Sys.objSecurity.UserString

        End Select

        ' A non-empty record id is appended whatever the case produced, whether that is a screen
        ' URL, a javascript alert or an empty string.
        If v_strSysRowID.Length > 0 Then
            strScreen = strScreen & "&SysRowID=" & v_strSysRowID
        End If

        Return strScreen
    End Function


End Class
