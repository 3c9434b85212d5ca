' Drives a product search page that lists products in RadGrid1 and lets the user filter them,
' export them and open single products. Page_Load checks security, stores the current URL in
' session and attaches a per-user database provider for grid layouts. On first load it also fills
' the named-search and product-line lists and restores any search saved in session. A search lives
' in one of two session slots: "ProductsBasicSearch" holds a dictionary of control values, and
' "ProductsAdvancedSearch" holds the selected named-search value. The button handlers clear one
' slot, fill the other and rebind, and SetGridQuery reads those slots to build the SQL that
' GetDataSource runs.
Option Strict Off

Imports System.Collections.Generic
Imports System.Configuration
Imports System.Web.UI
Imports CommonDBLayer
Imports CommonSystem
Imports CommonWeb
Imports Telerik.Web.UI
Imports System.Web.UI.WebControls


Partial Class RENVAREL_Products
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Set by SetSys in Page_Load and used by nearly every handler; RadGrid1_ItemCreated is the
    ''' only member that checks it for Nothing.
    ''' </summary>
    Private Sys As clsSystem
    ''' <summary>
    ''' Read from the ProductsNameSearch app setting; it filters QBProperties rows and keys the
    ''' "QBID" session value. Under Option Strict Off the string converts implicitly, so a
    ''' non-numeric setting throws.
    ''' </summary>
    Private m_lngTableNumber As Integer = 0
    ''' <summary>
    ''' Starts True and is passed to ValidUser; while it is True, RadGrid1_DataBound hides the New
    ''' button.
    ''' </summary>
    Private m_bViewOnly As Boolean = True
    ''' <summary>
    ''' Keyed by user ID plus "_RENVAREL_Products", so each user has a separate saved grid layout.
    ''' </summary>
    Private m_DatabaseStorageProvider As DatabaseStorageProvider

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Sessions flagged as iPad get a shorter splitter and 10 rows per grid page.
        If Session("IsiPad") Then
            RadSplitter1.Height = 400
            RadGrid1.PageSize = 10
        End If
        ' Either a failed SetSys or a missing security object sends the user to the security
        ' results page.
        If Not SetSys(Me, Sys) Or Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
        Else
            SetLicensingValues(Sys)
            If Not Sys.objSecurity.ValidUser(450, m_bViewOnly) Then
                Response.Redirect("Unauthorized.aspx?UserString=" & Sys.objSecurity.UserString, True)
            Else
                'clear release212 check
                Session("Counter") = 0

                'reset requeststrings
                If Not Session("requestString") Is Nothing Then
                    Session("requestString") = Nothing
                End If
                ' Keyed by the counter just reset to 0, so after each load the list holds one
                ' entry: the full URL of this request.
                Dim sl As New SortedList()
                sl.Add(Session("Counter"), SysSWServerHost + Sys.WebParent.request.rawURL)
                Session("requestString") = sl

                'end release212 check

                m_lngTableNumber = ConfigurationManager.AppSettings("ProductsNameSearch").ToString()
                ' Built once here and shared by both list data sources below.
                Dim connectionString As String = SecurityHTML.BuildRENVARELConnectionString(Sys)
                m_DatabaseStorageProvider = New DatabaseStorageProvider(Sys, Sys.objSecurity.UserID & "_RENVAREL_Products")
                ' Attached on every request, postbacks included, so the SaveSettings and
                ' ClearSettings commands always have a provider.
                RadPersistenceManager1.StorageProvider = m_DatabaseStorageProvider

                ' The lists and restored search are set up only on first load and are kept through
                ' postbacks by view state.
                If Not IsPostBack Then
                    Dim strNamedSQL As String = ""
                    Dim bSavedQueries As Boolean = True
                    ' The first SELECT adds a blank row (QBTemp 0, empty QueryID), so the list
                    ' starts with an empty choice. Other rows are saved queries for this screen,
                    ' excluding '-New-', that are either not temporary or owned by the current
                    ' user. Temporary rows sort first.
                    strNamedSQL = "SELECT '' as RowID,  '' as QueryID, 0 as QBTemp UNION SELECT RowID, QueryID, QBTemp FROM QBProperties WHERE QueryID <> '-New-' AND ScreenNum = " & m_lngTableNumber.ToString() & " AND QueryType " & IIf(bSavedQueries, "=", "<>") & " 'S' AND (IsNull(QBTemp,0) = 0 OR SecUsers_RowID = " & Sys.objSecurity.RowID & ") " & "ORDER BY QBTemp DESC, QueryID"
                    SqlNamedSearch.ConnectionString = connectionString
                    SqlNamedSearch.SelectCommand = strNamedSQL
                    ddlNamedSearch.DataBind()
                    SqlProductLine.ConnectionString = connectionString
                    ddlProductLine.DataBind()
                    ' The query ID comes from a session value keyed "QBID" plus the screen number,
                    ' falling back to the QueryID request value.
                    Dim strQBID As String = CC(Sys.WebParent.XSession.Value("QBID" & CStr(m_lngTableNumber)))
                    If String.IsNullOrEmpty(strQBID) Then
                        strQBID = GetCgiValue(Sys, "QueryID")
                    End If
                    ' Saved search parameters survive only when the page is reached with return=y;
                    ' otherwise both slots are cleared and only the query ID can choose a search.
                    Dim bReturn As Boolean = (Request.QueryString("return") = "y")
                    If Not bReturn Then
                        ClearBasicSearchParams()
                        ClearAdvancedSearchParams()
                    End If
                    ' Basic search beats advanced, and a query ID is used only when neither slot
                    ' is filled. CInt normalises the ID, so "007" matches a list value of "7"; a
                    ' non-numeric ID throws.
                    If Not Session("ProductsBasicSearch") Is Nothing Then
                        SetBasicSearchParams()
                    ElseIf Not Session("ProductsAdvancedSearch") Is Nothing Then
                        SetAdvancedSearchParams()
                    ElseIf strQBID.Trim.Length > 0 Then
                        Dim oQBItem As ListItem = Me.ddlNamedSearch.Items.FindByValue(CStr(CInt(strQBID)))
                        If Not oQBItem Is Nothing Then
                            oQBItem.Selected = True
                            ' Storing the selection in session makes SetGridQuery apply this named
                            ' search on the first bind.
                            SaveAdvancedSearchParams()
                        End If
                    End If
                    ' Restores the saved layout only when this user has one.
                    If m_DatabaseStorageProvider.HasDefinedSetting Then
                        RadPersistenceManager1.LoadState()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the edit-form URL for one product. Quotes are doubled before URL encoding, so O'Ryan
    ''' becomes O''Ryan inside the SQL-style WhereClause.
    ''' </summary>
    Public Function getNavForQuickView(ProductCode As String) As String
        Dim Nav As String = "~/Results.aspx?TableNumber=" & ConfigurationManager.AppSettings("ProductsPricing").ToString & "&WhereClause=(Results_Products.ProductCode='" & Server.UrlEncode(Replace(ProductCode, "'", "''")) & "')&UserString=" & Sys.objSecurity.UserString & "&ActType=Edit&FormOnly=Y"
        Return Nav
    End Function

    ''' <summary>
    ''' Only the command bar needs work. The export buttons are registered for full postbacks
    ''' because an export writes a file to the response, which a partial postback cannot carry. The
    ''' rtbSV button is shown only when the first Results_SystemConfiguration row has a non-empty
    ''' BelnoRenID. That query runs every time the command item is created.
    ''' </summary>
    Protected Sub RadGrid1_ItemCreated(ByVal sender As Object, ByVal e As GridItemEventArgs) Handles RadGrid1.ItemCreated
        If TypeOf e.Item Is GridCommandItem Then
            Dim commandItem As GridCommandItem = TryCast(e.Item, GridCommandItem)
            Dim btnExportExcel As RadButton = DirectCast(commandItem.FindControl("cmdExportExcel"), RadButton)
            ScriptManager.GetCurrent(Page).RegisterPostBackControl(btnExportExcel)
            Dim btnExportPdf As RadButton = DirectCast(commandItem.FindControl("cmdExportPDF"), RadButton)
            ScriptManager.GetCurrent(Page).RegisterPostBackControl(btnExportPdf)
            If Not Sys Is Nothing Then
                Dim oRSSV As New Arrayset
                Dim strQuery As String = "Select BelnoRenID From Results_SystemConfiguration"
                If Sys.objCommonDB.OpenArraySet(strQuery, oRSSV) Then
                    If Not oRSSV.IsEmptySet Then
                        If Not String.IsNullOrEmpty(oRSSV.DefField("BelnoRenID").Value(-1)) Then
                            commandItem.FindControl("rtbSV").Visible = True
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The grid calls this whenever it needs rows, for example on paging or sorting, so each rebind
    ''' reflects the search currently in session.
    ''' </summary>
    Protected Sub RadGrid1_NeedDataSource(ByVal source As Object, ByVal e As GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource
        RadGrid1.DataSource = GetDataSource()
    End Sub

    Private Function SetGridQuery() As String
        ' DISTINCT compares every column, so the description is converted to varchar(max) to give
        ' it a comparable type.
        Dim pSQL As String = "SELECT distinct Results_Products.ProductCategory, Results_Products.ProductCode, Convert(varchar(max),Results_Products.ProductDescription) AS ProductDescription, " & _
            "Results_Products.Price, Results_Products.QTYOnhand, Results_Products.QTYUnbilled, Results_Products.SoldQTYToDate, Results_Products.SoldLastDate, Results_Products.TrackQTYOnhand, " & _
            "Results_Products.Weight, Results_Products.UnitOfMeasure, Results_Products.Service, Results_Products.Taxable, Results_Products.Discontinued,  Results_Products.ProductLocation, " & _
            "Results_Products.ProductInformation, " & _
            " Results_Products.ContactID, Results_Contacts.DisplayName, Results_Products.SupplierID, Results_Products.CategoryCode, " & _
            " Results_Products.UpdatedOn, Results_Products.UpdatedBy, Results_Products.QBI_ExportOn, Results_Products.QBI_ImportOn, Results_Products.QBI_Match "

        ' The LEFT JOIN keeps products that have no contact; DisplayName is then null.
        Dim pFrom As String = "Results_Products  LEFT JOIN Results_Contacts ON Results_Products.ContactID = Results_Contacts.CONTACTID "

        Dim pWhere As String = ""
        Dim secWhere As String
        secWhere = SecurityHTML.GetRecordRestrictions(Sys, 60, "", "")

        ' A filled advanced slot means a named search. pWhere and pFrom are handed to
        ' AdvancedFindAuto, and whatever they hold afterwards is used below. A blank or
        ' non-positive selection adds no search filter, so only record restrictions apply.
        If Not Session("ProductsAdvancedSearch") Is Nothing Then
            Dim nQBIDtoTry As Long = 0
            Long.TryParse(Me.ddlNamedSearch.SelectedValue, nQBIDtoTry)
            If nQBIDtoTry > 0 Then
                AdvancedFindAuto(Sys, nQBIDtoTry, m_lngTableNumber, False, False, pWhere, pFrom, True)
            End If
        Else
            pWhere = GetBasicSearchWhere()
        End If

        '      Native Query for Export
        '      only retrieves records the user sees
        '      field order as grid
        '      add secWhere so the export follows any record level restrictions

        If pWhere.Length > 0 Then
            ' For example, a basic search for code "AB" with restriction R gives "... FROM ...
            ' WHERE (Results_Products.ProductCode LIKE 'AB%') AND R". With neither part, all
            ' products are returned.
            If secWhere.Length > 0 Then
                pSQL = pSQL + "FROM " + pFrom + " WHERE " + pWhere + " AND " + secWhere
            Else
                pSQL = pSQL + "FROM " + pFrom + " WHERE " + pWhere
            End If
        ElseIf secWhere.Length > 0 Then
            pSQL = pSQL + "FROM " + pFrom + " WHERE " + secWhere
        Else
            pSQL = pSQL + "FROM " + pFrom
        End If

        Return pSQL
    End Function

    ''' <summary>
    ''' The search buttons call this to bind immediately rather than waiting for NeedDataSource.
    ''' </summary>
    Public Sub PopulateGrid()
        RadGrid1.DataSource = GetDataSource()
        RadGrid1.DataBind()
    End Sub

    ''' <summary>
    ''' Opens a fresh connection per call, and Using closes it even if Fill throws. An empty result
    ''' still returns a table with its columns and no rows.
    ''' </summary>
    Public Function GetDataSource() As DataTable
        Dim strSQL As String = SetGridQuery()
        Dim ConnectionString As String = SecurityHTML.BuildRENVARELConnectionString(Sys)
        Dim dt As New DataTable()
        Using Conn As New System.Data.SqlClient.SqlConnection(ConnectionString)
            Conn.Open()
            Using Adapter As New System.Data.SqlClient.SqlDataAdapter(strSQL, Conn)
                Adapter.Fill(dt)
            End Using
        End Using
        Return dt
    End Function

    Protected Sub RadGrid1_DataBound(ByVal sender As Object, ByVal e As EventArgs) Handles RadGrid1.DataBound
        If Not Page.IsPostBack Then
            Dim masterTable As GridTableView = RadGrid1.MasterTableView
            ' Assumes the grid renders a command item, because index 0 of GetItems must exist.
            Dim cmd As GridCommandItem = CType(masterTable.GetItems(GridItemType.CommandItem)(0), GridCommandItem)
            Dim btnNew As RadButton = DirectCast(cmd.FindControl("cmdNew"), RadButton)
            If m_bViewOnly Then
                btnNew.Visible = False
            Else
                btnNew.Visible = True
            End If
        End If

        ' After every bind the selection is reset to the first row, so SV_Docs finds a selected
        ' row whenever the grid has data.
        RadGrid1.SelectedIndexes.Clear()
        If RadGrid1.MasterTableView.Items.Count > 0 AndAlso RadGrid1.SelectedItems.Count = 0 Then
            RadGrid1.MasterTableView.Items(0).Selected = True
        End If


    End Sub

    Protected Sub RadGrid1_ItemComand(ByVal source As Object, ByVal e As Telerik.Web.UI.GridCommandEventArgs) Handles RadGrid1.ItemCommand
        Select Case e.CommandName
            Case "New"
                Dim nav As String
                nav = "~/Results.aspx?TableNumber=" & ConfigurationManager.AppSettings("ProductsPricing").ToString & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                Response.Redirect(nav)
            Case "ExportExcel"
                Me.RadGrid1.MasterTableView.ExportToExcel()
            Case "ExportPDF"
                Me.RadGrid1.MasterTableView.ExportToPdf()
            Case "OpenColumn"
                ' The column's CommandArgument carries the product code.
                Dim ProductCode As String = e.CommandArgument
                Response.Redirect(getNavForQuickView(ProductCode))
            Case "SaveSettings"
                RadPersistenceManager1.SaveState()
            Case "ClearSettings"
                m_DatabaseStorageProvider.ClearUserSetting()
                ' Redirecting to the same URL reloads the page, and Page_Load then finds no saved
                ' layout to restore.
                Response.Redirect(Request.RawUrl)
            Case "SV_Docs"
                ' Runs only with exactly one selected row. Of the six array slots, only 1 and 2
                ' are set. The cell text is HTML-decoded, so "A&amp;B" reaches the session as
                ' "A&B".
                If RadGrid1.SelectedItems.Count = 1 Then
                    Dim strParams(5) As String
                    strParams(1) = "PRODUCT"

                    'box code issue fix
                    strParams(2) = Server.HtmlDecode(RadGrid1.MasterTableView.Items(RadGrid1.SelectedItems(0).ItemIndex)("ProductCode").Text)

                    Session("SV_Params") = strParams
                    Dim sProps As String = "toolbar=no,status=no,menubar=no,location=no,scrollbars=yes,resizable=Yes,height=600,width=800"
                    ' The values travel through Session("SV_Params"), and the popup opens when the
                    ' response renders.
                    Page.ClientScript.RegisterStartupScript(Me.GetType(), "showSVWindow", String.Format("<SCRIPT>window.open('./BelnoRen/SV_View2.aspx?UserString={0}','_blank','{1}');</SCRIPT>", Sys.objSecurity.UserString, sProps))
                End If
            ' This command has no action.
            Case "SV_Notes"
        End Select
    End Sub

    Protected Overrides Sub RaisePostBackEvent(sourceControl As System.Web.UI.IPostBackEventHandler, eventArgument As String)
        ' The base class handles the event first. The grid's double-click argument looks like
        ' "RowDblClicked:ABC", which yields ABC; a code containing ':' keeps only the part before
        ' its own colon.
        MyBase.RaisePostBackEvent(sourceControl, eventArgument)
        If sourceControl Is RadGrid1 Then
            If Not (eventArgument.IndexOf("RowDblClicked") = -1) Then
                Dim ProductCode As String
                ProductCode = eventArgument.Split(":"c)(1)
                Response.Redirect(getNavForQuickView(ProductCode))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The basic slot must be cleared because Page_Load restores basic before advanced.
    ''' </summary>
    Protected Sub cmdSearchNamed_Click(sender As Object, e As EventArgs) Handles cmdSearchNamed.Click
        ClearBasicSearchParams()
        SaveAdvancedSearchParams()
        PopulateGrid()
    End Sub

    ''' <summary>
    ''' Clearing both slots makes SetGridQuery fall back to the now-empty basic fields, so only
    ''' record restrictions apply.
    ''' </summary>
    Protected Sub cmdResetBasic_Click(sender As Object, e As EventArgs) Handles cmdResetBasic.Click
        ClearAdvancedSearchParams()
        ClearBasicSearchParams()
        PopulateGrid()
    End Sub

    Protected Sub cmdSearchBasic_Click(sender As Object, e As EventArgs) Handles cmdSearchBasic.Click
        ' The advanced slot must be cleared because SetGridQuery checks it before the basic
        ' fields.
        ClearAdvancedSearchParams()
        SaveBasicSearchParams()
        PopulateGrid()
    End Sub

#Region "Search"

    ''' <summary>
    ''' Code is a prefix match and description a contains match, with quotes doubled. For example,
    ''' code "AB" with description "x" gives "(…ProductCode LIKE 'AB%') AND (…ProductDescription
    ''' LIKE '%x%')". Empty fields add nothing.
    ''' </summary>
    Private Function GetBasicSearchWhere() As String
        Dim sql As String = ""
        Dim sWhere As String = ""

        If txtProductCode.Text.Length > 0 Then
            sWhere = sWhere & IIf(Len(Trim$(sWhere)) > 0, " AND ", "") & "(Results_Products.ProductCode LIKE '" & Replace(txtProductCode.Text, "'", "''") & "%')"
        End If

        If txtProductDesc.Text.Length > 0 Then
            sWhere = sWhere & IIf(Len(Trim$(sWhere)) > 0, " AND ", "") & "(Results_Products.ProductDescription LIKE '%" & Replace(txtProductDesc.Text, "'", "''") & "%')"
        End If

        Dim strValue As String = Me.ddlProductLine.SelectedValue
        ' A product line adds an exact match on ProductCategory, and the blank choice adds
        ' nothing.
        If strValue.Length > 0 Then
            strValue = sqlEncode(strValue.Trim)
            sWhere = sWhere & IIf(sWhere.Length > 0, " AND ", "")

            sWhere = sWhere & "ProductCategory='" & strValue & "'"
        End If

        Return sWhere
    End Function

    Private Sub ClearBasicSearchParams()
        txtProductCode.Text = ""
        txtProductDesc.Text = ""
        ddlProductLine.ClearSelection()
        lblErrors.Visible = False
        Session.Remove("ProductsBasicSearch")
    End Sub

    ''' <summary>
    ''' All three keys must be present, or a KeyNotFoundException is thrown. A stored product line
    ''' that is no longer in the list makes SelectedValue throw.
    ''' </summary>
    Private Sub SetBasicSearchParams()
        If Not Session("ProductsBasicSearch") Is Nothing Then
            Dim oHash As Dictionary(Of String, String) = CType(Session("ProductsBasicSearch"), Dictionary(Of String, String))
            txtProductCode.Text = oHash.Item("txtProductCode")
            txtProductDesc.Text = oHash.Item("txtProductDesc")
            ddlProductLine.SelectedValue = oHash.Item("ddlProductLine")
        End If
    End Sub

    Private Sub SaveBasicSearchParams()
        Dim oHash As New Dictionary(Of String, String)
        oHash.Add("txtProductCode", txtProductCode.Text)
        oHash.Add("txtProductDesc", txtProductDesc.Text)
        oHash.Add("ddlProductLine", ddlProductLine.SelectedValue)

        ' Stores control values rather than SQL, so the WHERE clause is rebuilt from the current
        ' fields on each query.
        Session("ProductsBasicSearch") = oHash
    End Sub

    Private Sub ClearAdvancedSearchParams()
        ' Clears both the list choice and the slot, so SetGridQuery stops using the named search.
        ddlNamedSearch.ClearSelection()
        Session.Remove("ProductsAdvancedSearch")
    End Sub

    Private Sub SetAdvancedSearchParams()
        If Not Session("ProductsAdvancedSearch") Is Nothing Then
            ' The stored value must still be in the list, or SelectedValue throws.
            ddlNamedSearch.SelectedValue = CStr(Session("ProductsAdvancedSearch"))
        End If
    End Sub

    Private Sub SaveAdvancedSearchParams()
        ' Stores the raw list value. A blank selection still fills the slot, and SetGridQuery then
        ' adds no search filter.
        Session("ProductsAdvancedSearch") = ddlNamedSearch.SelectedValue
    End Sub

#End Region

End Class
