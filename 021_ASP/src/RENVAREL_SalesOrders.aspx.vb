' Serves a sales-order list page: after a security and licence check it binds a Telerik grid whose
' SQL is rebuilt on every data request from either the basic search fields or a saved named query,
' and offers new-record, export, quick-view, layout-save and document-viewer commands. Search
' state lives in two session entries, "SalesOrdersBasicSearch" (a dictionary of field values) and
' "SalesOrdersAdvancedSearch" (the named-search dropdown value). Each search button clears the
' other entry before saving its own, and SetGridQuery checks the advanced entry first. Page_Load
' restores whichever entry exists on first load, and the grid layout is kept per user through a
' database-backed storage provider.
Imports CommonSystem
Imports CommonDBLayer

Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data
Imports System.Data.SqlClient
Imports Telerik.Web.UI


Partial Class RENVAREL_SalesOrders
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Passed as TableNumber in Results.aspx links and to GetRecordRestrictions; the screen number
    ''' used for named searches is read separately from configuration into m_lngTableNumber.
    ''' </summary>
    Private Const Results_SalesOrders As Integer = 503

    Dim Sys As clsSystem

    Dim m_lngTableNumber As Integer = 0
    ''' <summary>
    ''' Starts True and is passed to ValidUser in Page_Load; RadGrid1_DataBound reads it to decide
    ''' whether the New button is shown.
    ''' </summary>
    Dim m_bViewOnly As Boolean = True
    ''' <summary>
    ''' Created on every request with a key built from the user ID and this page's name, so saved
    ''' grid layouts are per user; ItemCommand also uses it to clear the saved layout.
    ''' </summary>
    Dim m_DatabaseStorageProvider As DatabaseStorageProvider

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' iPad sessions get a shorter splitter and ten rows per grid page.
        If Session("IsiPad") Then
            Me.RadSplitter1.Height = 400
            Me.RadGrid1.PageSize = 10
        End If
        ' If the system object can't be set up or has no security object, the user is sent to the
        ' security results page and nothing else runs.
        If Not SetSys(Me, Sys) Or Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
        Else
            SetLicensingValues(Sys)

            If Not Sys.objSecurity.ValidUser(1078, m_bViewOnly) Then
                Response.Redirect("Unauthorized.aspx?UserString=" & Sys.objSecurity.UserString, True)
            Else
                ' Resets the navigation history to one entry: a SortedList keyed by counter 0
                ' holding this page's full URL, replacing any earlier list in session.
                Session("Counter") = 0
                If Not Session("requestString") Is Nothing Then
                    Session("requestString") = Nothing
                End If
                Dim coll As New SortedList
                coll.Add(Session("Counter"), MainWeb.SysSWServerHost + Sys.WebParent.request.rawURL)
                Session("requestString") = coll

                ' Screen number that selects which saved queries appear in the named-search
                ' dropdown and is passed to AdvancedFindAuto.
                m_lngTableNumber = CInt(System.Configuration.ConfigurationManager.AppSettings("SalesOrdersNameSearch").ToString)

                Dim strCnn As String = BuildRENVARELConnectionString(Sys)

                ' Assigned on postbacks too, because SaveState and ClearUserSetting in ItemCommand
                ' need the provider in place before the command runs.
                m_DatabaseStorageProvider = New DatabaseStorageProvider(Sys, Sys.objSecurity.UserID & "_RENVAREL_SalesOrders")
                RadPersistenceManager1.StorageProvider = m_DatabaseStorageProvider

                If Not Page.IsPostBack Then

                    Dim strSQL As String = ""
                    Dim bOpen As Boolean = True

                    ' The first SELECT adds a blank row so the dropdown can show no selection. The
                    ' rest are saved queries for this screen with QueryType 'S' (bOpen is always
                    ' True, so IIf yields "="), either shared (QBTemp null or 0) or temporary ones
                    ' owned by the current user. Ordering by QBTemp DESC lists the temporary ones
                    ' first.
                    strSQL = "SELECT '' as RowID,  '' as QueryID, 0 as QBTemp UNION " & _
                        "SELECT RowID, QueryID, QBTemp FROM QBProperties WHERE QueryID <> '-New-' AND ScreenNum = " & _
                        m_lngTableNumber.ToString() & " AND QueryType " & IIf(bOpen, "=", "<>") & " 'S' AND " & _
                        "(IsNull(QBTemp,0) = 0 OR SecUsers_RowID = " & Sys.objSecurity.RowID & ") " & _
                        "ORDER BY QBTemp DESC, QueryID"


                    SqlNamedSearch.ConnectionString = strCnn
                    SqlNamedSearch.SelectCommand = strSQL
                    ddlNamedSearch.DataBind()

                    SqlSalesRep.ConnectionString = strCnn
                    cboSalesRep.DataBind()

                    Dim strQueryID As String
                    ' The query ID comes from the XSession key "QBID" plus the screen number,
                    ' falling back to the "QueryID" request value.
                    strQueryID = CC(Sys.WebParent.XSession.Value("QBID" & m_lngTableNumber))

                    If String.IsNullOrEmpty(strQueryID) Then
                        strQueryID = GetCgiValue(Sys, "QueryID")
                    End If

                    ' return=y keeps the previous search state; any other visit clears both search
                    ' entries, so the grid starts unfiltered.
                    Dim bReturning As Boolean = Request.QueryString("return") = "y"

                    If Not bReturning Then
                        ClearBasicSearchParams()
                        ClearAdvancedSearchParams()
                    End If

                    cboSalesRep.DataBind()

                    ' viewmode=my preselects the current user's entry in the sales rep combo, if
                    ' it is listed, and saves it as a basic search so the grid opens filtered to
                    ' that rep.
                    If (Request.QueryString("viewmode") = "my") Then
                        If cboSalesRep.Items.FindByValue(Sys.objSecurity.ProperUserID) IsNot Nothing Then
                            cboSalesRep.Items.FindByValue(Sys.objSecurity.ProperUserID).Selected = True
                        End If
                        SaveBasicSearchParams()
                    End If

                    ' Priority is basic session state, then advanced session state, then the query
                    ' ID. A query ID applies only if it parses as an integer and matches a
                    ' dropdown value: "12" selects the item with value "12" and saves it as the
                    ' advanced search, while "abc" or an unknown ID leaves the grid unfiltered.
                    If Session("SalesOrdersBasicSearch") IsNot Nothing Then
                        SetBasicSearchParams()
                    ElseIf Session("SalesOrdersAdvancedSearch") IsNot Nothing Then
                        SetAdvancedSearchParams()
                    ElseIf strQueryID.Trim().Length > 0 Then
                        Dim intQueryID As Integer
                        Dim oQBItem As ListItem = Nothing
                        If Integer.TryParse(strQueryID, intQueryID) Then oQBItem = Me.ddlNamedSearch.Items.FindByValue(CStr(intQueryID))
                        If Not oQBItem Is Nothing Then
                            oQBItem.Selected = True
                            SaveAdvancedSearchParams()
                        End If
                    End If

                    ' A saved layout is loaded only on first load and only when the provider
                    ' reports one exists.
                    If m_DatabaseStorageProvider.HasDefinedSetting Then
                        RadPersistenceManager1.LoadState()
                    End If
                End If
            End If
        End If 'setsys
    End Sub
    ''' <summary>
    ''' Builds a Results.aspx link that opens one sales order in form-only edit mode. The ID goes
    ''' into WhereClause unquoted, so "1042" gives
    ''' WhereClause=(Results_SalesOrders.SalesOrderID=1042).
    ''' </summary>
    Function getNavForQuickView(ByVal SalesOrderID As String) As String
        Dim strJumpPage As String
        strJumpPage = "Results.aspx?TableNumber=" & Results_SalesOrders.ToString & "&WhereClause=(Results_SalesOrders.SalesOrderID=" & SalesOrderID & ")&UserString=" & _
            Sys.objSecurity.UserString & "&ActType=Edit&FormOnly=Y"
        Return strJumpPage
    End Function

    Protected Sub RadGrid1_ItemCreated(sender As Object, e As GridItemEventArgs) Handles RadGrid1.ItemCreated
        ' Both export buttons are registered as full postback controls, because file downloads
        ' can't be returned through an asynchronous partial postback.
        If TypeOf e.Item Is GridCommandItem Then
            Dim commandItem As GridCommandItem = TryCast(e.Item, GridCommandItem)
            Dim exportPDFButton As Telerik.Web.UI.RadButton = DirectCast(commandItem.FindControl("cmdExportExcel"), Telerik.Web.UI.RadButton)
            ScriptManager.GetCurrent(Page).RegisterPostBackControl(exportPDFButton)
            Dim cmdExportPDF As Telerik.Web.UI.RadButton = DirectCast(commandItem.FindControl("cmdExportPDF"), Telerik.Web.UI.RadButton)
            ScriptManager.GetCurrent(Page).RegisterPostBackControl(cmdExportPDF)
            ' The rtbSV button is made visible only when the configuration query returns data and
            ' its BelnoRenID field is non-empty; otherwise it keeps its markup visibility.
            If Sys IsNot Nothing Then
                Dim SVSet As New Arrayset
                Dim SQLSV As String = "Select BelnoRenID From Results_SystemConfiguration"
                If Sys.objCommonDB.OpenArraySet(SQLSV, SVSet) Then
                    If Not SVSet.IsEmptySet AndAlso Not String.IsNullOrEmpty(SVSet.DefField("BelnoRenID").Value) Then
                        commandItem.FindControl("rtbSV").Visible = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The grid raises this on first bind, paging and sorting, and each call rebuilds the SQL from
    ''' the current search state.
    ''' </summary>
    Protected Sub RadGrid1_NeedDataSource(source As Object, e As Telerik.Web.UI.GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource
        RadGrid1.DataSource = GetDataSource()
    End Sub

    Private Function SetGridQuery() As String
        ' sFrom and strWhere are handed to AdvancedFindAuto for named searches, and the statement
        ' below is assembled from their values afterwards.
        Dim sFrom As String = "((Results_SalesOrders LEFT OUTER JOIN Lookup_InvoiceTerms ON Results_SalesOrders.Term = Lookup_InvoiceTerms.Code) LEFT OUTER JOIN Results_Contacts ON Results_SalesOrders.ContactID = Results_Contacts.ContactID) "
        Dim sWhere As String = ""


        Dim strQuery As String
        Dim strWhere As String = ""

        Dim sDollars As String = ""

        ' Correlated subquery that totals line prices plus tax over every order converted from
        ' this sales order; SUM over no rows yields NULL, so unconverted orders show an empty
        ' DollarsSoFar.
        sDollars = "(SELECT SUM(Results_OrdersDetail.TotalPrice + Results_OrdersDetail.TaxAmount) FROM Results_Orders INNER JOIN Results_OrdersDetail ON Results_Orders.InvoiceID = Results_OrdersDetail.InvoiceID WHERE Results_Orders.ConvertedFromSalesOrderID = Results_SalesOrders.SalesorderID) AS DollarsSoFar, "

        strQuery = "SELECT distinct Results_Contacts.ContactID, Results_Contacts.DisplayName, Results_SalesOrders.SalesOrderID, Results_SalesOrders.OrderDate, Results_SalesOrders.ShipDate, Results_SalesOrders.OpenSalesOrder, Results_SalesOrders.TotalAmount, Results_SalesOrders.TaxAmount, " & sDollars & _
                        "Results_SalesOrders.SalesRep, Results_SalesOrders.CategoryCode, Results_SalesOrders.PrintedDate, Results_SalesOrders.Term, Results_SalesOrders.TaxRate, Results_SalesOrders.DiscountRate, Results_SalesOrders.Remarks, Results_SalesOrders.UpdatedOn, Results_SalesOrders.UpdatedBy, Results_SalesOrders.QBI_QBOrderNo, Results_SalesOrders.QBI_ExportOn, Results_SalesOrders.QBI_ImportOn, Results_SalesOrders.QBI_Match "

        ' Record restrictions for the sales-order table are always ANDed onto whatever search
        ' filter is built.
        sWhere = SecurityHTML.GetRecordRestrictions(Sys, Results_SalesOrders, "", "")

        ' A named search takes precedence. Its dropdown value is parsed as Long; the blank item or
        ' a non-numeric value leaves 0, so no search filter is added and the basic fields are not
        ' consulted either.
        If Session("SalesOrdersAdvancedSearch") IsNot Nothing Then
            Dim saveid As Long = 0
            Long.TryParse(ddlNamedSearch.SelectedValue, saveid)

            If saveid > 0 Then AdvancedFindAuto(Sys, saveid, m_lngTableNumber, False, False, strWhere, sFrom, True)
        Else
            strWhere = GetBasicSearchWhere()
        End If

        ' Four combinations join the two filters. For example, search "A" with restriction "B"
        ' gives "FROM ... WHERE A AND B", and neither gives a bare FROM clause.
        If strWhere.Length > 0 Then
            If sWhere.Length > 0 Then
                strQuery = strQuery & "FROM " & sFrom & " WHERE " & strWhere & " AND " & sWhere
            Else
                strQuery = strQuery & "FROM " & sFrom & " WHERE " & strWhere
            End If
        Else
            If sWhere.Length > 0 Then
                strQuery = strQuery & "FROM " & sFrom & " WHERE " & sWhere
            Else
                strQuery = strQuery & "FROM " & sFrom
            End If

        End If


        Return strQuery
    End Function

    ''' <summary>
    ''' Explicit binding used after search and reset clicks; it fills the grid directly rather than
    ''' waiting for NeedDataSource.
    ''' </summary>
    Sub PopulateGrid()
        Me.RadGrid1.DataSource = GetDataSource()
        Me.RadGrid1.DataBind()

    End Sub

    ''' <summary>
    ''' Opens a new connection for each call and fills a DataTable whose columns follow the SELECT
    ''' list from SetGridQuery.
    ''' </summary>
    Public Function GetDataSource() As DataTable
        Dim dt As New DataTable
        Dim sSQL As String = SetGridQuery()
        Dim strCnn As String = SecurityHTML.BuildRENVARELConnectionString(Sys)


        Using cnn As New SqlClient.SqlConnection(strCnn)
            cnn.Open()
            Using adp As New SqlClient.SqlDataAdapter(sSQL, cnn)
                adp.Fill(dt)
            End Using
        End Using

        Return dt
    End Function

    Protected Sub RadGrid1_DataBound(sender As Object, e As EventArgs) Handles RadGrid1.DataBound
        ' The command item at index 0 is assumed to exist; cmdNew is hidden for view-only users,
        ' and this runs only on first load.
        If Not Page.IsPostBack Then
            Dim masterTable As GridTableView = RadGrid1.MasterTableView
            Dim commandItem As GridCommandItem = CType(masterTable.GetItems(GridItemType.CommandItem)(0), GridCommandItem)
            Dim cmdNew As Telerik.Web.UI.RadButton = CType(commandItem.FindControl("cmdNew"), Telerik.Web.UI.RadButton)
            If m_bViewOnly Then
                cmdNew.Visible = False
            Else
                cmdNew.Visible = True
            End If
        End If

        ' Selection is reset on every bind and the first row is then selected, so SV_Docs normally
        ' finds exactly one selected row.
        RadGrid1.SelectedIndexes.Clear()
        If RadGrid1.MasterTableView.Items.Count > 0 AndAlso RadGrid1.SelectedItems.Count = 0 Then
            RadGrid1.MasterTableView.Items(0).Selected = True
        End If
    End Sub

    Protected Sub RadGrid1_ItemComand(source As Object, e As GridCommandEventArgs) Handles RadGrid1.ItemCommand

        Dim strJumpPage As String
        Select Case e.CommandName
            ' This link uses UserString from the request's query string, while the quick-view link
            ' uses the security object's UserString.
            Case "New"
                strJumpPage = "~/Results.aspx?TableNumber=" & Results_SalesOrders.ToString & "&UserString=" & Request.QueryString("UserString") & _
                    "&Activity=NEW&FormOnly=Y"
                Response.Redirect(strJumpPage)

            Case "ExportExcel"
                RadGrid1.MasterTableView.ExportToExcel()

            Case "ExportPDF"
                RadGrid1.MasterTableView.ExportToPdf()

            ' CommandArgument carries the sales order ID, which is inserted into the quick-view
            ' link.
            Case "OpenColumn"
                Dim nID As String = e.CommandArgument

                Response.Redirect(getNavForQuickView(nID))

            Case "SaveSettings"
                Me.RadPersistenceManager1.SaveState()

            ' Clears the stored layout, then reloads the same URL so the grid comes back with its
            ' default layout.
            Case "ClearSettings"
                m_DatabaseStorageProvider.ClearUserSetting()
                Response.Redirect(Request.RawUrl)

            ' Acts only with exactly one selected row. A six-slot array (indices 0 to 5) gets the
            ' section name in slot 1 and the row's SalesOrderID cell text in slot 2. It is passed
            ' through session because the popup URL carries only UserString.
            Case "SV_Docs"
                If RadGrid1.SelectedItems.Count = 1 Then
                    Dim args(5) As String
                    args(1) = "SALES ORDERS"
                    args(2) = RadGrid1.MasterTableView.Items(RadGrid1.SelectedItems(0).ItemIndex)("SalesOrderID").Text
                    Session("SV_Params") = args

                    Dim popupScript As String = "toolbar=no,status=no,menubar=no,location=no,scrollbars=yes,resizable=Yes,height=600,width=800"

                    Dim strScript = String.Format("<SCRIPT>window.open('./BelnoRen/SV_View2.aspx?UserString={0}','_blank','{1}');</SCRIPT>", Sys.objSecurity.UserString, popupScript)
                    Page.ClientScript.RegisterStartupScript(Me.GetType, "showSVWindow", strScript)
                End If
            ' SV_Notes is matched but takes no action.
            Case "SV_Notes"
        End Select
    End Sub

    ''' <summary>
    ''' Base handling runs first. Then a grid postback argument containing "RowDblClicked" is split
    ''' on ':' and its second part parsed as an integer: "RowDblClicked:1042" opens order 1042, and
    ''' a non-numeric part throws a FormatException.
    ''' </summary>
    Protected Overrides Sub RaisePostBackEvent(sourceControl As IPostBackEventHandler, eventArgument As String)
        MyBase.RaisePostBackEvent(sourceControl, eventArgument)
        If sourceControl Is Me.RadGrid1 Then
            If eventArgument.IndexOf("RowDblClicked") <> -1 Then
                Dim nID As String = Integer.Parse(eventArgument.Split(New Char() {":"c})(1))
                Response.Redirect(getNavForQuickView(nID))
            End If
        End If
    End Sub

    ''' <summary>
    ''' A named search replaces any basic search, and the grid is rebound at once.
    ''' </summary>
    Protected Sub cmdSearchNamed_Click(sender As Object, e As EventArgs) Handles cmdSearchNamed.Click
        ClearBasicSearchParams()
        SaveAdvancedSearchParams()

        PopulateGrid()
    End Sub

#Region "Simple Search"

    ''' <summary>
    ''' Resets all the fields of the simple search panel.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub cmdResetBasic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdResetBasic.Click
        ' Only the basic fields and their session entry are cleared; a named search saved in
        ' session still filters the rebound grid.
        ClearBasicSearchParams()
        PopulateGrid()
    End Sub

    ''' <summary>
    ''' Updates the grid with the simple search query. Saves the search parameters in session var.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub cmdSearchBasic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSearchBasic.Click
        Dim datetmp As Date
        Dim isValid As Boolean = True

        ' Each picker value is checked with Date.TryParse in the current culture. On failure the
        ' error label is shown and the session search state is left unchanged.
        If dpDateStart.SelectedDate.HasValue Then
            If Not Date.TryParse(dpDateStart.SelectedDate.Value, System.Globalization.CultureInfo.CurrentCulture(), Globalization.DateTimeStyles.None, datetmp) Then isValid = False
        End If
        If dpDateEnd.SelectedDate.HasValue Then
            If Not Date.TryParse(dpDateEnd.SelectedDate.Value, System.Globalization.CultureInfo.CurrentCulture(), Globalization.DateTimeStyles.None, datetmp) Then isValid = False
        End If

        If isValid Then
            ClearAdvancedSearchParams()
            SaveBasicSearchParams()
            PopulateGrid()

            lblErrors.Visible = False
        Else
            lblErrors.Visible = True
            lblErrors.Text = "Invalid Date Format"
        End If
    End Sub

    ''' <summary>
    ''' Each non-empty field adds one condition, joined with AND. Sales order "SO1" with status
    ''' "open" gives "Results_SalesOrders.SalesOrderID='SO1' AND (Results_SalesOrders.OpenSalesOrder
    ''' = 'Y')". Any other non-empty status value filters to 'N'.
    ''' </summary>
    Private Function GetBasicSearchWhere() As String
        Dim strOrderBy As String = ""
        Dim strWhere As String = ""
        Dim sSo As String
        Dim sQBSo As String
        Dim sDisplayName As String
        Dim sStartDate As String
        Dim sEndDate As String
        Dim sContactID As String
        Dim sCategoryCode As String
        Dim sStatus As String
        Dim sRemarks As String
        Dim sSalesRep As String

        'Simple Search
        sSo = CC(txtbSalesOrder.Text)
        If sSo.Length > 0 Then
            sSo = sqlEncode(sSo).Trim
            strWhere &= "Results_SalesOrders.SalesOrderID='" & sSo & "'"
        End If

        sQBSo = CC(txtbQBSalesOrder.Text)
        If sQBSo.Length > 0 Then
            sQBSo = sqlEncode(sQBSo.Trim)
            strWhere = strWhere & IIf(Len(Trim(strWhere)) > 0, " AND ", "") & "Results_SalesOrders.QBI_QBOrderNo='" & sQBSo & "'"
        End If

        sDisplayName = CC(txtbDisplayName.Text)
        If sDisplayName.Length > 0 Then
            sDisplayName = sqlEncode(sDisplayName.Trim)
            strWhere = strWhere & IIf(Len(Trim(strWhere)) > 0, " AND ", "") & "Results_Contacts.DISPLAYNAME like '%" & sDisplayName & "%'"
        End If

        ' The start date is inclusive; it is converted to text, quoted and compared directly with
        ' OrderDate.
        If dpDateStart.SelectedDate.HasValue Then
            sStartDate = CC(dpDateStart.SelectedDate.Value)
            If sStartDate.Length > 0 Then
                sStartDate = sqlEncode(sStartDate.Trim)
                strWhere = strWhere & IIf(Len(Trim(strWhere)) > 0, " AND ", "") & "Results_SalesOrders.OrderDate >= '" & sStartDate & "'"
            End If
        End If

        ' DATEADD makes the end date cover the whole day: an end date of 5 March yields OrderDate
        ' < 6 March 00:00, which still includes an order at 23:59 on 5 March.
        If dpDateEnd.SelectedDate.HasValue Then
            sEndDate = CC(dpDateEnd.SelectedDate.Value)
            If sEndDate.Length > 0 Then
                sEndDate = sqlEncode(sEndDate.Trim)
                strWhere = strWhere & IIf(Len(Trim(strWhere)) > 0, " AND ", "") & "Results_SalesOrders.OrderDate < DATEADD(day, 1, '" & sEndDate & "')"
            End If
        End If

        sContactID = CC(txtbContactID.Text)
        If sContactID.Length > 0 Then
            sContactID = sqlEncode(sContactID.Trim)
            strWhere = strWhere & IIf(Len(Trim(strWhere)) > 0, " AND ", "") & "Results_Contacts.CONTACTID ='" & sContactID & "'"
        End If

        sCategoryCode = CC(txtbCategoryCode.Text)
        If sCategoryCode.Length > 0 Then
            sCategoryCode = sqlEncode(sCategoryCode.Trim)
            strWhere = strWhere & IIf(Len(Trim(strWhere)) > 0, " AND ", "") & "Results_SalesOrders.CategoryCode like '%" & sCategoryCode & "%'"
        End If

        sStatus = CboProjStat.SelectedValue

        If sStatus.Length > 0 Then
            strWhere = strWhere & IIf(Len(Trim(strWhere)) > 0, " AND ", "")
            If sStatus.ToLower.Equals("open") Then
                strWhere &= "(Results_SalesOrders.OpenSalesOrder = 'Y')"
            Else
                strWhere &= "(Results_SalesOrders.OpenSalesOrder = 'N')"
            End If
        End If

        sRemarks = CC(txtbRemarks.Text)
        If sRemarks.Length > 0 Then
            sRemarks = sqlEncode(sRemarks.Trim)
            strWhere = strWhere & IIf(Len(Trim(strWhere)) > 0, " AND ", "") & "Results_SalesOrders.Remarks like '%" & sRemarks & "%'"
        End If

        ' Unlike the other text fields, the sales rep value is not trimmed before it is encoded.
        sSalesRep = CC(cboSalesRep.SelectedValue)
        If sSalesRep.Length > 0 Then
            sSalesRep = sqlEncode(sSalesRep)
            strWhere = strWhere & IIf(Len(Trim(strWhere)) > 0, " AND ", "") & "Results_SalesOrders.SalesRep = '" & sSalesRep & "'"
        End If

        Return strWhere
    End Function

    ''' <summary>
    ''' Empties every basic field and removes its session entry; the named-search selection is left
    ''' untouched.
    ''' </summary>
    Private Sub ClearBasicSearchParams()
        txtbSalesOrder.Text = ""
        txtbQBSalesOrder.Text = ""
        txtbDisplayName.Text = ""
        Dim d As Nullable(Of DateTime)
        dpDateStart.SelectedDate = d
        dpDateEnd.SelectedDate = d
        txtbContactID.Text = ""
        txtbCategoryCode.Text = ""
        CboProjStat.ClearSelection()
        txtbRemarks.Text = ""
        cboSalesRep.ClearSelection()
        lblErrors.Visible = False

        Session.Remove("SalesOrdersBasicSearch")
    End Sub

    ''' <summary>
    ''' Dictionary keys must match those written by SaveBasicSearchParams, or Item throws
    ''' KeyNotFoundException. A date is restored only when its stored text parses in the current
    ''' culture, so a Nothing entry leaves the picker empty.
    ''' </summary>
    Private Sub SetBasicSearchParams()
        If Session("SalesOrdersBasicSearch") IsNot Nothing Then
            Dim params As Dictionary(Of String, String) = DirectCast(Session("SalesOrdersBasicSearch"), Dictionary(Of String, String))
            Dim d As DateTime

            txtbSalesOrder.Text = params.Item("txtbSalesOrder")
            txtbQBSalesOrder.Text = params.Item("txtbQBSalesOrder")
            txtbDisplayName.Text = params.Item("txtbDisplayName")
            If DateTime.TryParse(params.Item("dpDateStart"), System.Globalization.CultureInfo.CurrentCulture(), Globalization.DateTimeStyles.None, d) Then dpDateStart.SelectedDate = d
            If DateTime.TryParse(params.Item("dpDateEnd"), System.Globalization.CultureInfo.CurrentCulture(), Globalization.DateTimeStyles.None, d) Then dpDateEnd.SelectedDate = d
            txtbContactID.Text = params.Item("txtbContactID")
            txtbCategoryCode.Text = params.Item("txtbCategoryCode")
            CboProjStat.SelectedValue = params.Item("CboProjStat")
            txtbRemarks.Text = params.Item("txtbRemarks")
            cboSalesRep.SelectedValue = params.Item("cboSalesRep")
        End If
    End Sub

    Private Sub SaveBasicSearchParams()
        Dim params As New Dictionary(Of String, String)
        params.Add("txtbSalesOrder", txtbSalesOrder.Text)
        params.Add("txtbQBSalesOrder", txtbQBSalesOrder.Text)
        params.Add("txtbDisplayName", txtbDisplayName.Text)
        ' IIf returns Object, which is converted to String for the dictionary: a date becomes its
        ' current-culture text, which SetBasicSearchParams parses back with the same culture, and
        ' an empty picker stores Nothing.
        params.Add("dpDateStart", IIf(dpDateStart.SelectedDate.HasValue, dpDateStart.SelectedDate, Nothing))
        params.Add("dpDateEnd", IIf(dpDateEnd.SelectedDate.HasValue, dpDateEnd.SelectedDate, Nothing))
        params.Add("txtbContactID", txtbContactID.Text)
        params.Add("txtbCategoryCode", txtbCategoryCode.Text)
        params.Add("CboProjStat", CboProjStat.SelectedValue)
        params.Add("txtbRemarks", txtbRemarks.Text)
        params.Add("cboSalesRep", cboSalesRep.SelectedValue)

        Session("SalesOrdersBasicSearch") = params
    End Sub
#End Region

#Region "Advanced Search"
    ''' <summary>
    ''' Resets the selected value of the named search dropdown, and removes the session var used to store its value.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ClearAdvancedSearchParams()
        ' Clears the dropdown selection; the session entry is removed so SetGridQuery falls back
        ' to the basic search.
        ddlNamedSearch.ClearSelection()

        Session.Remove("SalesOrdersAdvancedSearch")
    End Sub

    Private Sub SetAdvancedSearchParams()
        If Session("SalesOrdersAdvancedSearch") IsNot Nothing Then
            ' Restores the dropdown from the stored value; SetGridQuery then parses that selection
            ' to pick the named query.
            Me.ddlNamedSearch.SelectedValue = Session("SalesOrdersAdvancedSearch")

        End If
    End Sub

    ''' <summary>
    ''' Saves the selected value of the named search dropdown in a session var.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveAdvancedSearchParams()
        ' Stores the value even when it is blank. SetGridQuery then applies no named filter, yet
        ' the entry's presence still makes it skip the basic search.
        Session("SalesOrdersAdvancedSearch") = Me.ddlNamedSearch.SelectedValue

    End Sub

#End Region

End Class
