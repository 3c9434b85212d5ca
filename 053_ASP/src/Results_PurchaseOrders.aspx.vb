' Shows purchase-order detail lines in a Telerik RadGrid, filtered either by a basic search form
' or by a saved named search picked from a drop-down. Page_Load checks the user's security and
' rights, records the page URL in session, attaches a per-user database storage provider to the
' persistence manager, and on first load fills the named-search list and restores the earlier
' search and saved grid layout. The two search modes keep their state in the session keys
' PurchaseOrderBasicSearch and PurchaseOrderAdvancedSearch, and the search handlers clear one mode
' before saving the other. SetGridQuery turns whichever mode is active into SQL, and GetDataSource
' runs it for both NeedDataSource and explicit PopulateGrid calls. Grid commands handle export,
' saving or clearing the layout, opening a single order, and opening a documents window.
Imports Telerik.Web.UI
Imports System.Web.UI
Imports Telerik.Web.UI.PersistenceFramework
Imports Telerik.Web.UI.GridExcelBuilder

Public Class RENVAREL_PurchaseOrders
  Inherits XForm
  Implements System.Web.SessionState.IRequiresSessionState
#Region " Page Level Declarations "

    ''' <summary>
    ''' Set by SetSys in Page_Load on every request; the query, navigation and command code all
    ''' reach security data and the database through it, so they depend on Page_Load having run
    ''' first.
    ''' </summary>
    Private Sys As CommonSystem.clsSystem
  ''' <summary>
  ''' Screen number read from the PurchaseOrdersNameSearch app setting. It filters QBProperties,
  ''' builds the XSession key "QBID" plus this number, and is passed to AdvancedFindAuto. It stays 0
  ''' until Page_Load sets it.
  ''' </summary>
  Private m_lngTableNumber As Integer = 0
  Private m_bViewOnly As Boolean = True
  ''' <summary>
  ''' Keyed by the user ID plus "_RENVAREL_PurchaseOrders", so each user has one saved grid layout.
  ''' It is rebuilt on every request because the SaveSettings and ClearSettings commands use it
  ''' after Page_Load.
  ''' </summary>
  Private m_DatabaseStorageProvider As DatabaseStorageProvider
  Protected WithEvents RadCodeBlock1 As Telerik.Web.UI.RadCodeBlock
  Protected WithEvents RadPersistenceManager1 As Telerik.Web.UI.RadPersistenceManager
  Protected WithEvents RadAjaxManager1 As Telerik.Web.UI.RadAjaxManager
  Protected WithEvents RadAjaxLoadingPane1 As Telerik.Web.UI.RadAjaxLoadingPanel
  Protected WithEvents lblInfo As System.Web.UI.WebControls.Label
  Protected WithEvents lblErrors As System.Web.UI.WebControls.Label
  Protected WithEvents txtbPurchaseOrder As System.Web.UI.WebControls.TextBox
  Protected WithEvents txtbQBPurchaseOrder As System.Web.UI.WebControls.TextBox
  Protected WithEvents txtbDisplayName As System.Web.UI.WebControls.TextBox
  Protected WithEvents dpDateStart As Telerik.Web.UI.RadDatePicker
  Protected WithEvents dpDateEnd As Telerik.Web.UI.RadDatePicker
  Protected WithEvents txtbVendorID As System.Web.UI.WebControls.TextBox
  Protected WithEvents CboProjStat As System.Web.UI.WebControls.DropDownList
  Protected WithEvents cmdSearchBasic As System.Web.UI.WebControls.Button
  Protected WithEvents cmdResetBasic As System.Web.UI.WebControls.Button
  Protected WithEvents pnlBasicSearch As System.Web.UI.WebControls.Panel
  Protected WithEvents RadSlidingPane1 As Telerik.Web.UI.RadSlidingPane
  Protected WithEvents ddlNamedSearch As System.Web.UI.WebControls.DropDownList
  Protected WithEvents cmdSearchNamed As System.Web.UI.WebControls.Button
  Protected WithEvents SqlNamedSearch As System.Web.UI.WebControls.SqlDataSource
  Protected WithEvents pnlNamedSearch As System.Web.UI.WebControls.Panel
  Protected WithEvents RadSlidingPane2 As Telerik.Web.UI.RadSlidingPane
  Protected WithEvents RadSlidingZone1 As Telerik.Web.UI.RadSlidingZone
  Protected WithEvents RadPane1 As Telerik.Web.UI.RadPane
  Protected WithEvents RadGrid1 As Telerik.Web.UI.RadGrid
  Protected WithEvents RadPane2 As Telerik.Web.UI.RadPane
  Protected WithEvents RadSplitter1 As Telerik.Web.UI.RadSplitter
#End Region


  ''' <summary>
  ''' Casts the context profile to the typed default profile so page code gets its typed members.
  ''' </summary>
  Protected Shadows ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
    Get
      Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
    End Get
  End Property

  ''' <summary>
  ''' Casts the running application instance to the site's global_asax type.
  ''' </summary>
  Protected Shadows ReadOnly Property ApplicationInstance() As ASP.global_asax
    Get
      Return CType(Context.ApplicationInstance, ASP.global_asax)
    End Get
  End Property

  Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


    ' An unset IsiPad session value converts to False, so only a flagged session gets the 400-unit
    ' splitter and 10-row pages.
    If Session("IsiPad") Then
      RadSplitter1.Height = New System.Web.UI.WebControls.Unit(400)
      RadGrid1.PageSize = 10
    End If

    Dim sCon As String
    Dim sqlQBTemp As String
    Dim bQBTemp As Boolean
    Dim DefaultQueryID As String

    ' A page without a system object or security object is sent back to Results.aspx with
    ' activity=security before anything else runs.
    If Not SetSys(Me, Sys) Or (Sys.objSecurity Is Nothing) Then
      XRedirect("Results.aspx?activity=security", True)
      Return
    End If
    SetLicensingValues(Sys)

    ' The rights check passes 410 and m_bViewOnly to ValidUser. A user who fails it is redirected
    ' with their UserString, and the true argument ends the response.
    If Not Sys.objSecurity.ValidUser(410, m_bViewOnly) Then
      Response.Redirect("Unauthorized.aspx?UserString=" & Sys.objSecurity.UserString, True)
      Return
    End If
    ' Replaces any earlier request list with a new SortedList holding one entry: key 0 (the
    ' Counter value) mapped to the server host plus this request's raw URL.
    Session("Counter") = 0
    If Not Session("requestString") Is Nothing Then
      Session("requestString") = Nothing
    End If
    Dim SortL As System.Collections.SortedList
    SortL = New System.Collections.SortedList
    SortL.Add(Session("Counter"), SysSWServerHost + Sys.WebParent.request.rawURL)
    Session("requestString") = SortL
    ' A missing app setting makes ToString fail on Nothing, and a non-numeric one makes CInt
    ' throw, so the page cannot load without a valid number here.
    m_lngTableNumber = CInt(System.Configuration.ConfigurationManager.AppSettings("PurchaseOrdersNameSearch").ToString())

    'Build the renvarel connection string
    sCon = BuildRENVARELConnectionString(Sys)

    'Initialize the storage
    m_DatabaseStorageProvider = New DatabaseStorageProvider(Sys, Sys.objSecurity.UserID & "_RENVAREL_PurchaseOrders")
    ' The provider has to be assigned before LoadState below and before SaveState in ItemCommand,
    ' since both read and write through it.
    RadPersistenceManager1.StorageProvider = m_DatabaseStorageProvider

    If Not IsPostBack Then

      sqlQBTemp = ""
      bQBTemp = True
      ' The first row is a blank entry (QueryID '', QBTemp 0), so the list starts with an empty
      ' choice. The union adds saved searches for this screen of type 'S', skipping '-New-', that
      ' are either shared (QBTemp null or 0) or owned by this user's RowID. Sorting by QBTemp
      ' descending puts non-zero QBTemp rows ahead of the rest.
      sqlQBTemp = "SELECT '' as RowID,  '' as QueryID, 0 as QBTemp " &
                "UNION " &
                          "SELECT RowID, QueryID, QBTemp " &
                          "FROM QBProperties " &
                          "WHERE QueryID <> '-New-' " &
                          "AND ScreenNum = " & m_lngTableNumber.ToString &
                          " AND QueryType " & IIf(bQBTemp, "=", "<>") &
                          " 'S' AND (IsNull(QBTemp,0) = 0 OR SecUsers_RowID = " &
                           Sys.objSecurity.RowID & ") " &
                          "ORDER BY QBTemp DESC, QueryID"

      SqlNamedSearch.ConnectionString = sCon
      SqlNamedSearch.SelectCommand = sqlQBTemp
      ddlNamedSearch.DataBind()

      ' The default saved search comes from the XSession value for this screen, and the QueryID
      ' request value is used only when that is empty.
      DefaultQueryID = CC(Sys.WebParent.XSession.Value("QBID" & CStr(m_lngTableNumber)))

      If String.IsNullOrEmpty(DefaultQueryID) Then
        DefaultQueryID = GetCgiValue(Sys, "QueryID")
      End If

      Dim bQueryString As Boolean
      ' Only a return=y query string keeps the earlier searches; any other visit clears both modes
      ' so the page opens unfiltered.
      bQueryString = Request.QueryString("return") = "y"

      If Not bQueryString Then
        'Clear searches
        ClearBasicSearchParams()
        ClearAdvancedSearchParams()
      End If


      ' Restore order: a saved basic search wins, then a saved named search, then the default
      ' query ID. Only the last path selects a list item and writes a new advanced search.
      If Session("PurchaseOrderBasicSearch") IsNot Nothing Then
        SetBasicSearchParams()
      ElseIf Session("PurchaseOrderAdvancedSearch") IsNot Nothing Then
        SetAdvancedSearchParams()
      Else
        'Set combo
        If DefaultQueryID.Trim.Length > 0 Then
          ' DefaultQueryID must be numeric.
          Dim oQBItem As ListItem = ddlNamedSearch.Items.FindByValue(CInt(DefaultQueryID))
          ' Saving the found item as the advanced search makes the first NeedDataSource call
          ' filter by it.
          If Not oQBItem Is Nothing Then
            oQBItem.Selected = True
            SaveAdvancedSearchParams()
          End If
        End If
      End If
      'Load Grid State
      If m_DatabaseStorageProvider.HasDefinedSetting() Then
        ' A user with no stored layout keeps the grid as declared in the markup.
        RadPersistenceManager1.LoadState()
      End If
    End If


  End Sub

  ''' <summary>
  ''' Builds the Results.aspx URL for one order on table 126 in form-only edit mode. For example, an
  ''' argument of 1001 gives
  ''' "...&amp;WhereClause=(Results_PurchaseOrders.PurchaseOrderID=1001)&amp;UserString=...&amp;ActType=Edit&amp;FormOnly=Y".
  ''' The value is inserted without quotes or URL encoding.
  ''' </summary>
  Function getNavForQuickView(ByVal PurchaseOrderID As String) As String

    Dim sTableName As String
    sTableName = "Results.aspx?TableNumber=" & 126.ToString()
    Return sTableName & _
                            "&WhereClause=(Results_PurchaseOrders.PurchaseOrderID=" & PurchaseOrderID & ")" & _
                            "&UserString=" & Sys.objSecurity.UserString & _
                            "&ActType=Edit" & _
                            "&FormOnly=Y"

  End Function

  ''' <summary>
  ''' Runs for every grid item, but only command items get work here: the two export buttons and the
  ''' documents button.
  ''' </summary>
  Protected Sub RadGrid1_ItemCreated(ByVal sender As Object, ByVal e As Telerik.Web.UI.GridItemEventArgs) Handles RadGrid1.ItemCreated

    If TypeOf e.Item Is GridCommandItem Then

      'Get the command item 
      Dim editFormItem As GridCommandItem = TryCast(e.Item, GridCommandItem)
      'Fetch the button that was created dynamically by RadGrid in the command item of your choice
      Dim excelButton As RadButton = CType(editFormItem.FindControl("cmdExportExcel"), RadButton)
      'now we register the control for a full PostBack
      Dim manager As ScriptManager = ScriptManager.GetCurrent(Page)
      ' Exports send a file in the response, which an AJAX partial postback cannot deliver, so
      ' both export buttons are registered for full postbacks.
      manager.RegisterPostBackControl(excelButton)

      Dim pdfButton As RadButton = CType(editFormItem.FindControl("cmdExportPDF"), RadButton)
      'now we register the control for a full PostBack
      manager.RegisterPostBackControl(pdfButton)

      ' The documents button shows only when the configuration has a non-empty BelnoRenID. The
      ' query runs each time a command item is created.
      If Not Sys Is Nothing Then
        Dim clsArrSet As New CommonDBLayer.Arrayset
        Dim sSql = "Select BelnoRenID From Results_SystemConfiguration"
        If Sys.objCommonDB.OpenArraySet(sSql, clsArrSet) Then
          ' A row with an empty or missing BelnoRenID leaves rtbSV with the visibility set in the
          ' markup.
          If Not clsArrSet.IsEmptySet AndAlso Not String.IsNullOrEmpty(CStr(clsArrSet.DefField("BelnoRenID").Value(-1L))) Then
            editFormItem.FindControl("rtbSV").Visible = True
          End If
        End If
      End If

    End If

  End Sub

  ''' <summary>
  ''' Telerik raises this whenever the grid needs data without an explicit bind, such as on first
  ''' load, paging or sorting, so the active search is applied each time.
  ''' </summary>
  Protected Sub RadGrid1_NeedDataSource(ByVal source As Object, ByVal e As Telerik.Web.UI.GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource

    RadGrid1.DataSource = GetDataSource()

  End Sub

  ''' <summary>
  ''' The inner joins give one row per detail line, and only orders with at least one detail line
  ''' and a matching contact appear. The vendor contact is aliased VendContID and VendDispName.
  ''' </summary>
  Private Function SetGridQuery() As String
    Dim sFrom As String = "(Results_PurchaseOrdersDetail " & _
                          "INNER JOIN (Results_Contacts " & _
                          "INNER JOIN Results_PurchaseOrders " & _
                          "ON Results_Contacts.ContactID = Results_PurchaseOrders.ContactID) " & _
                          "ON Results_PurchaseOrdersDetail.PurchaseOrderID = Results_PurchaseOrders.PurchaseOrderID) "

    Dim sRest As String = ""
    Dim sSelect As String = ""
    sSelect = "Select Results_PurchaseOrders.PurchaseOrderID, " & _
        "Results_PurchaseOrders.QBI_QBOrderNo, " & _
        "Results_PurchaseOrders.OpenPurchaseOrder, " & _
        "Results_PurchaseOrders.ContactID AS VendContID, " & _
        "Results_Contacts.DisplayName AS VendDispName, " & _
        "Results_PurchaseOrders.OrderDate, " & _
        "Results_PurchaseOrders.DueDate, " & _
        "Results_PurchaseOrders.ExpectedDate, " & _
        "Results_PurchaseOrdersDetail.ManufacturerPartNumber, " & _
        "Results_PurchaseOrdersDetail.ProductCode, " & _
        "Results_PurchaseOrdersDetail.Description, " & _
        "Results_PurchaseOrdersDetail.QtyOrdered, " & _
        "Results_PurchaseOrdersDetail.QtyReceived, " & _
        "Results_PurchaseOrdersDetail.UnitPrice, " & _
        "Results_PurchaseOrdersDetail.TotalPrice, " & _
        "Results_PurchaseOrdersDetail.CustContactID, " & _
        "Results_PurchaseOrders.SalesRep, " & _
        "Results_PurchaseOrders.CategoryCode, " & _
         "Results_PurchaseOrders.Term, " & _
        "Results_PurchaseOrders.ShipVia, " & _
        "Results_PurchaseOrders.Remarks, " & _
        "Results_PurchaseOrders.UpdatedOn, " & _
        "Results_PurchaseOrders.UpdatedBy, " & _
        "Results_PurchaseOrders.QBI_ImportOn "

    'Get record restrictions based on the assigned roles of the user
    sRest = GetRecordRestrictions(Sys, 126, "", "")
    ' sWhere stays empty unless one of the search modes below fills it.
    Dim sWhere As String = ""
    Dim lngQBTemp As Long
    ' Only the presence of the advanced key matters, not its value. A selected saved search that
    ' does not parse as a Long, or a value of 0 or less, adds no filter.
    If Session("PurchaseOrderAdvancedSearch") IsNot Nothing Then
      ' The blank first list entry fails to parse and leaves lngQBTemp at 0, so choosing it leaves
      ' the grid unfiltered by the saved search.
      Long.TryParse(ddlNamedSearch.SelectedValue, lngQBTemp)
      If lngQBTemp > 0 Then
        Dim bKeyInFrom As Boolean = False
        Dim bTopOK As Boolean = False
        Dim bRecordRestric As Boolean = True
        ' sWhere and sFrom go to AdvancedFindAuto along with the saved search ID, the screen
        ' number and the three flags; whatever they hold afterwards is used in the statement
        ' below.
        AdvancedFindAuto(Sys, lngQBTemp, m_lngTableNumber, bKeyInFrom, bTopOK, sWhere, sFrom, bRecordRestric)
      End If
    Else
      ' With no advanced key in session, the basic form's current controls build the filter.
      sWhere = GetBasicSearchWhere()
    End If

    'COMBINE THE FINAL SQL STATEMENT
    If sWhere.Length > 0 Then
      If sRest.Length > 0 Then
        SetGridQuery = sSelect & "FROM " & sFrom & " WHERE " & sWhere & " AND " & sRest
      Else
        SetGridQuery = sSelect & "FROM " & sFrom & " WHERE " & sWhere
      End If
    ElseIf sRest.Length > 0 Then
      SetGridQuery = sSelect & "FROM " & sFrom & " WHERE " & sRest
    Else
      SetGridQuery = sSelect & "FROM " & sFrom
    End If
    Return SetGridQuery

  End Function

  Public Sub PopulateGrid()

    RadGrid1.DataSource = GetDataSource()
    RadGrid1.DataBind()

  End Sub

  ''' <summary>
  ''' Builds the SQL, opens a new connection from the RENVAREL connection string, and fills a new
  ''' DataTable. The Using blocks close the connection even when Fill throws, and the exception
  ''' still propagates.
  ''' </summary>
  Public Function GetDataSource() As DataTable
    Dim dtb1 As New DataTable
    Dim sSQL As String = SetGridQuery()

    Dim sCon As String = ""
    sCon = BuildRENVARELConnectionString(Sys)

    Using con As New SqlClient.SqlConnection(sCon)

      con.Open()
      Using da As New System.Data.SqlClient.SqlDataAdapter(sSQL, con)

        da.Fill(dtb1)
      End Using
    End Using

    Return dtb1

  End Function

  Protected Sub RadGrid1_DataBound(sender As Object, e As EventArgs) Handles RadGrid1.DataBound

    ' Clearing the selection first means the check below always finds no selected items, so the
    ' first row of any non-empty page is selected after each bind. This gives SV_Docs a row to
    ' work on.
    RadGrid1.SelectedIndexes.Clear()

    If RadGrid1.MasterTableView.Items.Count > 0 AndAlso RadGrid1.SelectedItems.Count = 0 Then
      RadGrid1.MasterTableView.Items(0).Selected = True
    End If

  End Sub

  ''' <summary>
  ''' Handles the toolbar and row commands. OpenColumn and ClearSettings end the request with a
  ''' redirect, and SV_Notes does nothing.
  ''' </summary>
  Protected Sub RadGrid1_ItemComand(source As Object, e As GridCommandEventArgs) Handles RadGrid1.ItemCommand

    Dim commandArgument As String
    Dim sParameters As String()
    Dim sScript As String

    Select Case e.CommandName
      Case "ExportExcel"
        RadGrid1.MasterTableView.ExportToExcel()
      Case "ExportPDF"
        RadGrid1.MasterTableView.ExportToPdf()
      Case "OpenColumn"
        commandArgument = CType(e.CommandArgument, String)
        Response.Redirect(getNavForQuickView(commandArgument))
      Case "SaveSettings"
        RadPersistenceManager1.SaveState()
      Case "ClearSettings"
        m_DatabaseStorageProvider.ClearUserSetting()
        ' Reloading the same URL makes the next request build the grid without the removed layout.
        Response.Redirect(Request.RawUrl)
      Case "SV_Docs"
        If RadGrid1.SelectedItems.Count = 1 Then
          ' Six slots (0 to 5), of which only 1 (the section name) and 2 (the order ID) are
          ' filled; the viewer page reads the array from session SV_Params.
          sParameters = New String(5) {}
          sParameters(1) = "PURCHASE ORDERS"
          ' Reads the PurchaseOrderID cell of the single selected row by its item index on the
          ' current page.
          sParameters(2) = RadGrid1.MasterTableView.Items(RadGrid1.SelectedItems.Item(0).ItemIndex)("PurchaseOrderID").Text
          Session("SV_Params") = sParameters
          sScript = "toolbar=no,status=no,menubar=no,location=no,scrollbars=yes,resizable=Yes,height=600,width=800"
          ' Registers a startup script that opens the BelnoRen viewer in a new 800 by 600 window,
          ' passing the user's UserString.
          Page.ClientScript.RegisterStartupScript(Me.GetType(), "showSVWindow", String.Format("<SCRIPT>window.open('./BelnoRen/SV_View2.aspx?UserString={0}','_blank','{1}');</SCRIPT>", Sys.objSecurity.UserString, sScript))
        End If
      Case "SV_Notes"
    End Select

  End Sub

  ''' <summary>
  ''' The base call runs first so normal postback handling happens before the double-click check.
  ''' </summary>
  Protected Overrides Sub RaisePostBackEvent(sourceControl As IPostBackEventHandler, eventArgument As String)

    MyBase.RaisePostBackEvent(sourceControl, eventArgument)
    Dim sRow As String
    If sourceControl Is RadGrid1 Then

      If eventArgument.IndexOf("RowDblClicked") <> -1 Then
        ' For an argument such as "RowDblClicked:5", the text after the colon is parsed as an
        ' Integer, stored back as the string "5", and that value goes into getNavForQuickView. An
        ' argument with no colon or a non-numeric part throws.
        Dim rowIndex As String = eventArgument.Split(CChar(":"))(1)
        sRow = Integer.Parse(rowIndex)
        Response.Redirect(getNavForQuickView(sRow))

      End If

    End If

  End Sub

  ''' <summary>
  ''' Clears the basic form first, so the named search becomes the only active mode before the grid
  ''' is rebound.
  ''' </summary>
  Protected Sub cmdSearchNamed_Click(sender As Object, e As EventArgs) Handles cmdSearchNamed.Click

    ClearBasicSearchParams() 'Clear any basic search params
    SaveAdvancedSearchParams() 'Save security search params in session
    PopulateGrid()

  End Sub

  ''' <summary>
  ''' Only the basic state is cleared. If a named search is active, its key stays in session and it
  ''' still filters the grid after the rebind.
  ''' </summary>
  Protected Sub cmdResetBasic_Click(sender As Object, e As EventArgs) Handles cmdResetBasic.Click

    ClearBasicSearchParams() 'Clear any basic search params
    PopulateGrid()

  End Sub

  ''' <summary>
  ''' Each picker's DateTime is turned into text and parsed back with the current culture. A failure
  ''' shows "Invalid Date Format" and leaves the saved search and grid unchanged.
  ''' </summary>
  Protected Sub cmdSearchBasic_Click(sender As Object, e As EventArgs) Handles cmdSearchBasic.Click

    'Check for valid date values
    Dim bValidDate As Boolean
    Dim dtTest As System.DateTime
    Dim dtTemp As System.DateTime
    bValidDate = True

    If dpDateStart.SelectedDate.HasValue Then
      dtTemp = dpDateStart.SelectedDate.Value

      If Not System.DateTime.TryParse(dtTemp, System.Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, dtTest) Then
        bValidDate = False
      End If
    End If

    If dpDateEnd.SelectedDate.HasValue Then
      dtTemp = dpDateEnd.SelectedDate.Value

      If Not System.DateTime.TryParse(dtTemp, System.Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, dtTest) Then
        bValidDate = False
      End If
    End If

    ' Clearing the advanced key before saving the basic one keeps SetGridQuery from preferring a
    ' stale named search.
    If bValidDate Then
      'Save search params in session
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
  ''' Each non-empty field adds one condition, joined with AND. Text values pass through sqlEncode
  ''' and are quoted, and the display name is matched as a substring. For example, order "P1" with
  ''' status "open" gives "Results_PurchaseOrders.PurchaseOrderID='P1' AND
  ''' (Results_PurchaseOrders.OpenPurchaseOrder = 'Y')".
  ''' </summary>
  Private Function GetBasicSearchWhere() As String

    Dim sWhere As String = ""
    Dim sRecordContext As String
    Dim sDisplayName As String
    Dim sProjStatus As String
    Dim sStartDate As String
    Dim sEndDate As String
    Dim sVendorID As String
    Dim sQBPurchaseOrder As String
    Dim sPurchaseOrder As String

    sWhere = ""

    sRecordContext = ""
    sWhere = ""

    sPurchaseOrder = CC(txtbPurchaseOrder.Text)
    If sPurchaseOrder.Length > 0 Then
      sPurchaseOrder = sqlEncode(sPurchaseOrder).Trim
      sWhere = sWhere & "Results_PurchaseOrders.PurchaseOrderID='" & sPurchaseOrder & "'"
    End If

    sQBPurchaseOrder = CC(txtbQBPurchaseOrder.Text)
    If sQBPurchaseOrder.Length > 0 Then
      sQBPurchaseOrder = sqlEncode(sQBPurchaseOrder.Trim)
      sWhere = sWhere & IIf(Len(Trim(sWhere)) > 0, " AND ", "") & "Results_PurchaseOrders.QBI_QBOrderNo='" & sQBPurchaseOrder & "'"
    End If

    sDisplayName = CC(txtbDisplayName.Text)
    If sDisplayName.Length > 0 Then
      sDisplayName = sqlEncode(sDisplayName.Trim)
      sWhere = sWhere & IIf(Len(Trim(sWhere)) > 0, " AND ", "") & "Results_Contacts.DISPLAYNAME like '%" & sDisplayName & "%'"
    End If

    If dpDateStart.SelectedDate.HasValue Then
      sStartDate = CC(dpDateStart.SelectedDate.Value)
      If sStartDate.Length > 0 Then
        sStartDate = sqlEncode(sStartDate.Trim)
        ' Both bounds are inclusive.
        sWhere = sWhere & IIf(Len(Trim(sWhere)) > 0, " AND ", "") & "Results_PurchaseOrders.OrderDate >= '" & sStartDate & "'"
      End If
    End If

    If dpDateEnd.SelectedDate.HasValue Then
      sEndDate = CC(dpDateEnd.SelectedDate.Value)
      If sEndDate.Length > 0 Then
        sEndDate = sqlEncode(sEndDate.Trim)
        ' Comparing against the next day's midnight keeps orders from any time on the end day.
        sWhere = sWhere & IIf(Len(Trim(sWhere)) > 0, " AND ", "") & "Results_PurchaseOrders.OrderDate < DATEADD(day, 1, '" & sEndDate & "')"
      End If
    End If

    sVendorID = CC(txtbVendorID.Text)
    If sVendorID.Length > 0 Then
      sVendorID = sqlEncode(sVendorID.Trim)
      sWhere = sWhere & IIf(Len(Trim(sWhere)) > 0, " AND ", "") & "Results_PurchaseOrders.CONTACTID ='" & sVendorID & "'"
    End If
    ' Any non-empty status other than "open" (in any case) filters on 'N'; an empty value adds no
    ' status filter.
    sProjStatus = CboProjStat.SelectedValue
    If sProjStatus.Length > 0 Then
      sWhere = sWhere & IIf(Len(Trim(sWhere)) > 0, " AND ", "")

      If sProjStatus.ToLower.Equals("open") Then
        sWhere = sWhere & "(Results_PurchaseOrders.OpenPurchaseOrder = 'Y')"
      Else
        sWhere = sWhere & "(Results_PurchaseOrders.OpenPurchaseOrder = 'N')"
      End If

    End If

    'Return the value
    Return sWhere

  End Function

  ''' <summary>
  ''' Clears every basic control. SelectedIndex -1 removes the status selection, and dropping the
  ''' session key stops Page_Load from restoring the form.
  ''' </summary>
  Private Sub ClearBasicSearchParams()

    Dim dtemptyDate As Nullable(Of Date)

    txtbPurchaseOrder.Text = ""
    txtbQBPurchaseOrder.Text = ""
    txtbDisplayName.Text = ""
    dpDateStart.SelectedDate = dtemptyDate
    dpDateEnd.SelectedDate = dtemptyDate
    txtbVendorID.Text = ""
    CboProjStat.SelectedIndex = -1
    lblErrors.Visible = False

    'Clear search params in session
    Session.Remove("PurchaseOrderBasicSearch")

  End Sub

  ''' <summary>
  ''' Restores the controls from the dictionary written by SaveBasicSearchParams, which always
  ''' stores all seven keys, so no lookup here misses. A stored Nothing date fails TryParse and
  ''' leaves that picker empty.
  ''' </summary>
  Private Sub SetBasicSearchParams()

    If Session("PurchaseOrderBasicSearch") IsNot Nothing Then

      Dim dtValue As Date
      Dim basicSearch As Dictionary(Of String, String) = CType(Session("PurchaseOrderBasicSearch"), Dictionary(Of String, String))
      txtbPurchaseOrder.Text = basicSearch.Item("txtbPurchaseOrder")
      txtbQBPurchaseOrder.Text = basicSearch.Item("txtbQBPurchaseOrder")
      txtbDisplayName.Text = basicSearch.Item("txtbDisplayName")
      If Date.TryParse(basicSearch.Item("dpDateStart"), System.Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, dtValue) Then
        dpDateStart.SelectedDate = dtValue
      End If
      If Date.TryParse(basicSearch.Item("dpDateEnd"), System.Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, dtValue) Then
        dpDateEnd.SelectedDate = dtValue
      End If
      txtbVendorID.Text = basicSearch.Item("txtbVendorID")
      ' The saved index comes back through CInt, so a stored -1 restores an empty status
      ' selection.
      CboProjStat.SelectedIndex = CInt(basicSearch.Item("CboProjStat"))

    End If

  End Sub

  Private Sub SaveBasicSearchParams()

    Dim basicSearch As New Dictionary(Of String, String)
    basicSearch.Add("txtbPurchaseOrder", txtbPurchaseOrder.Text)
    basicSearch.Add("txtbQBPurchaseOrder", txtbQBPurchaseOrder.Text)
    basicSearch.Add("txtbDisplayName", txtbDisplayName.Text)
    ' IIf returns an Object, so a date is stored as its text in the current culture and an empty
    ' picker as Nothing. SetBasicSearchParams parses that text back with the same culture.
    basicSearch.Add("dpDateStart", IIf(dpDateStart.SelectedDate.HasValue, dpDateStart.SelectedDate, Nothing))
    basicSearch.Add("dpDateEnd", IIf(dpDateEnd.SelectedDate.HasValue, dpDateEnd.SelectedDate, Nothing))
    basicSearch.Add("txtbVendorID", txtbVendorID.Text)
    basicSearch.Add("CboProjStat", CboProjStat.SelectedIndex)
    Session("PurchaseOrderBasicSearch") = basicSearch

  End Sub

  Private Sub ClearAdvancedSearchParams()

    ' Deselects the named search so the next postback does not carry the old choice.
    ddlNamedSearch.ClearSelection()

    'Clear search params in session
    Session.Remove("PurchaseOrderAdvancedSearch")

  End Sub

  Private Sub SetAdvancedSearchParams()

    If Session("PurchaseOrderAdvancedSearch") IsNot Nothing Then

      ' Setting SelectedValue to a value missing from the bound list makes the DropDownList throw.
      ddlNamedSearch.SelectedValue = Session("PurchaseOrderAdvancedSearch")

    End If

  End Sub

  Private Sub SaveAdvancedSearchParams()


    ' The blank entry is saved too. That turns on advanced mode with no filter, because
    ' SetGridQuery only checks that the key exists and the empty value fails to parse.
    Session("PurchaseOrderAdvancedSearch") = ddlNamedSearch.SelectedValue

  End Sub


End Class
