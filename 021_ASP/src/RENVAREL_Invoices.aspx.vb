' Serves an invoice list page that checks the session and screen permission, then fills a grid of
' orders joined to contacts and invoice terms. Each query is filtered by a basic search built from
' form fields or by a saved named query, plus a record restriction clause. Search state lives in
' two session entries, "InvoicesBasicSearch" (a dictionary of field values) and
' "InvoicesAdvancedSearch" (the selected query id); the search handlers clear one before saving
' the other, and Page_Load restores the basic one first. The grid gets its rows through
' GetDataSource, which rebuilds the SQL in SetGridQuery on every bind, while grid commands export,
' open one invoice on the Results page, or save and clear a per-user grid layout.
Imports DynamicWebApp
Imports CommonDBLayer
Imports System.Data.SqlClient
Imports Telerik.Web.UI
Imports System.Configuration

Partial Class RENVAREL_Invoices
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Filled by ResultsCommon.SetSys in Page_Load and left Nothing when that fails, which is why
    ''' RadGrid1_ItemCreated tests it before use.
    ''' </summary>
    Dim Sys As CommonSystem.clsSystem
    ''' <summary>
    ''' Read from the "InvoicesNameSearch" app setting on every load; it picks the named queries
    ''' listed, the "QBID" session key and the screen passed to AdvancedFindAuto.
    ''' </summary>
    Dim m_lngTableNumber As Integer = 0 'save results table number for reuse
    ''' <summary>
    ''' Starts True and is handed to ValidUser with the screen number; RadGrid1_DataBound hides the
    ''' New button while it is True.
    ''' </summary>
    Dim m_bViewOnly As Boolean = True 'field level security - default to read only!
    ''' <summary>
    ''' Created on every request with a key of the user id plus "_RENVAREL_Invoices", so each user
    ''' loads and saves a separate grid layout.
    ''' </summary>
    Dim m_DatabaseStorageProvider As DatabaseStorageProvider

    ''' <summary>
    ''' The security checks run first because every later step reads Sys.objSecurity.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The iPad session flag shrinks the splitter and shows 10 rows per page.
        If CBool(Session("IsiPad")) Then
            RadSplitter1.Height = 400
            RadGrid1.PageSize = 10
        End If
        '*************************************************************  INITIALIZATION  ***********************************************************

        '"3. Security Check:" Get Sys object from Results.aspx page, 
        '  - this object values are set at login
        '  - if not valid then log off, 
        '  - if valid then pass on to next page
        If Not ResultsCommon.SetSys(Me, Sys) OrElse Sys.objSecurity Is Nothing Then
            ' Redirect ends the response; Exit Sub keeps the rest of the load from running if it
            ' returns.
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If
        'SET LICENSING FOR CURRENT/BOTH
        ResultsCommon.SetLicensingValues(Sys)

        '2. Security Check:  SecGroupPermission (validate user can access system screen) or show unauthorized
        If Not Sys.objSecurity.ValidUser(410, m_bViewOnly) Then
            Response.Redirect("Unauthorized.aspx?UserString=" + Sys.objSecurity.UserString, True) 'user is not authorized to view table
            Exit Sub
        End If
        '**************************************************   END OF INITIALIZATION  ************************************************************

        'Do not permit return type links
        Session("Counter") = 0
        ' The navigation history is reset to a single entry, the current URL under key 0, so no
        ' earlier page can be returned to.
        If Not Session("requestString") Is Nothing Then
            Session("requestString") = Nothing
        End If
        Dim requestString As New System.Collections.SortedList
        requestString.Add(Session("Counter"), MainWeb.SysSWServerHost + Sys.WebParent.request.rawURL)
        Session("requestString") = requestString


        '*****************************************************************************************************
        'Get the screen number the form will open to look up the contact
        '*****************************************************************************************************

        m_lngTableNumber = CInt(ConfigurationManager.AppSettings("InvoicesNameSearch").ToString) 'table number for combolists or contact names

        Dim connectionString As String

        ' Used for both list data sources below; GetDataSource builds its own copy when it
        ' queries.
        connectionString = SecurityHTML.BuildRENVARELConnectionString(Sys)

        'http://www.telerik.com/help/aspnet-ajax/pm-storage-sql.html 
        m_DatabaseStorageProvider = New DatabaseStorageProvider(Sys, Sys.objSecurity.UserID & "_RENVAREL_Invoices")
        ' The provider must be set before LoadState or SaveState, which read and write through it.
        RadPersistenceManager1.StorageProvider = m_DatabaseStorageProvider

        ' Lists are bound and searches restored only on the first request; postbacks keep control
        ' state.
        If (Not Page.IsPostBack) Then

            Dim strSQL As String = ""
            Dim bShowPublic As Boolean = True

            Dim strQueryID As String
            Dim bIsReturn As Boolean

            ' The blank first row gives the list an empty first item, so no query is chosen by
            ' default. Since bShowPublic is True the filter is QueryType = 'S'; temporary queries
            ' appear only for their owner and are sorted to the top.
            strSQL = "SELECT '' as RowID,  '' as QueryID, 0 as QBTemp UNION SELECT RowID, QueryID, QBTemp FROM QBProperties WHERE QueryID <> '-New-' AND ScreenNum = " & m_lngTableNumber.ToString & " AND QueryType " & IIf(bShowPublic, "=", "<>") & " 'S' AND (IsNull(QBTemp,0) = 0 OR SecUsers_RowID = " & Sys.objSecurity.RowID & ") " & "ORDER BY QBTemp DESC, QueryID"


            SqlNamedSearch.ConnectionString = connectionString
            SqlNamedSearch.SelectCommand = strSQL
            ddlNamedSearch.DataBind()
            ' Without return=y both searches are cleared, so a fresh visit starts unfiltered; with
            ' it the saved session search is kept.
            bIsReturn = (Request.QueryString("return") = "y")
            ' The query id comes from the XSession key "QBID" plus the table number, falling back
            ' to the QueryID request value when blank.
            strQueryID = Utility.CC(Sys.WebParent.XSession.Value("QBID" & m_lngTableNumber))

            If strQueryID = "" Then
                strQueryID = UtilityWeb.GetCgiValue(Sys, "QueryID")
            End If

            If Not bIsReturn Then
                ClearBasicSearchParams()
                ClearAdvancedSearchParams()
            End If

            ' Bound before the "my" view check, which needs the items present to find the user.
            SqlAssignedTo.ConnectionString = connectionString
            ddlAssignedTo.DataBind()
            ' A ProperUserID that the list does not contain is passed over.
            If Request.QueryString("viewmode") = "my" Then
                If ddlAssignedTo.Items.FindByValue(Sys.objSecurity.ProperUserID) IsNot Nothing Then
                    ddlAssignedTo.Items.FindByValue(Sys.objSecurity.ProperUserID).Selected = True
                End If
                ' Saving here makes the branch below restore a basic search with only the assigned
                ' user set, which outranks any named query id.
                SaveBasicSearchParams()
            End If

            ' Basic search wins over advanced, which wins over a query id from session or request.
            If Session("InvoicesBasicSearch") IsNot Nothing Then
                SetBasicSearchParams()
            ElseIf Session("InvoicesAdvancedSearch") IsNot Nothing Then
                SetAdvancedSearchParams()
            ElseIf strQueryID.Trim.Length > 0 Then
                ' Parsing normalises the id (for example "007" becomes "7") to match the list values.
                ' An id that is not numeric is passed over.
                Dim intQueryID As Integer
                Dim oQBItem As ListItem = Nothing
                If Integer.TryParse(strQueryID, intQueryID) Then oQBItem = ddlNamedSearch.Items.FindByValue(CStr(intQueryID))
                If Not oQBItem Is Nothing Then
                    ' Saving the selection makes SetGridQuery run the named query when the grid
                    ' first asks for data.
                    oQBItem.Selected = True
                    SaveAdvancedSearchParams()
                End If
            End If

            ' A layout is loaded only when this user has one stored.
            If m_DatabaseStorageProvider.HasDefinedSetting Then
                RadPersistenceManager1.LoadState()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Builds the Results.aspx edit URL for one invoice; for InvoiceID 42 the WhereClause is
    ''' (Results_Orders.InvoiceID='42'), and the table number comes from the "Invoices" app setting.
    ''' </summary>
    Function getNavForQuickView(ByVal InvoiceID As String) As String

        Dim strURL As String = "~/Results.aspx?TableNumber=" & ConfigurationManager.AppSettings("Invoices").ToString & "&WhereClause=(Results_Orders.InvoiceID='" & InvoiceID & "')&UserString=" & Sys.objSecurity.UserString
        strURL &= "&ActType=Edit&FormOnly=Y"
        Return strURL
    End Function
    ''' <summary>
    ''' Export buttons are registered as full postback controls because an export replaces the
    ''' response with a file, which a partial AJAX postback cannot deliver.
    ''' </summary>
    Protected Sub RadGrid1_ItemCreated(sender As Object, e As GridItemEventArgs) Handles RadGrid1.ItemCreated
        If TypeOf e.Item Is GridCommandItem Then
            Dim gitem As GridCommandItem = TryCast(e.Item, GridCommandItem)
            Dim btn As RadButton = CType(gitem.FindControl("cmdExportExcel"), RadButton)
            ScriptManager.GetCurrent(Page).RegisterPostBackControl(btn)
            btn = CType(gitem.FindControl("cmdExportPDF"), RadButton)
            ScriptManager.GetCurrent(Page).RegisterPostBackControl(btn)
            ' Sys is Nothing when security setup failed. The documents button appears only when a
            ' BelnoRenID is configured and not blank.
            If Sys IsNot Nothing Then
                Dim arrSet As New Arrayset
                Dim sQuery As String = "Select BelnoRenID From Results_SystemConfiguration"
                ' AndAlso stops before reading BelnoRenID when the query fails or returns no row.
                If Sys.objCommonDB.OpenArraySet(sQuery, arrSet) AndAlso Not arrSet.IsEmptySet AndAlso CStr(arrSet.DefField("BelnoRenID").Value()) <> "" Then
                    gitem.FindControl("rtbSV").Visible = True
                End If
            End If


        End If
    End Sub

    ''' <summary>
    ''' Fired whenever the grid needs rows (paging, sorting, first bind), so the query always
    ''' reflects the current search.
    ''' </summary>
    Protected Sub RadGrid1_NeedDataSource(source As Object, e As Telerik.Web.UI.GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource
        RadGrid1.DataSource = GetDataSource()
    End Sub

    ''' <summary>
    ''' Returns a complete SELECT with an optional WHERE. DueDate is InvoiceDate plus the term's
    ''' Days, so a 30-day term on day D gives D+30; it is NULL when no lookup row matches.
    ''' </summary>
    Private Function SetGridQuery() As String

        Dim Join As String = "Results_Orders" + _
            " LEFT JOIN Results_Contacts ON Results_Orders.ContactID = Results_Contacts.CONTACTID" + _
            " LEFT JOIN Lookup_InvoiceTerms ON Results_Orders.Term = Lookup_InvoiceTerms.CODE "


        Dim whereClause As String = ""
        Dim RestrictionWhere As String
        Dim Where As String = ""
        Dim SelectString As String

        SelectString = "SELECT Results_Orders.ContactID, Results_Contacts.DisplayName, Results_Orders.InvoiceID, " +
                "Results_Orders.InvoiceDate, CASE WHEN Lookup_InvoiceTerms.Days Is NULL THEN NULL ELSE DateAdd(day,Lookup_InvoiceTerms.Days,Results_Orders.InvoiceDate) END as DueDate, " +
                "Results_Orders.PurchaseOrder, Results_Orders.InvoiceAmount, Results_Orders.TaxAmount, " +
                " Results_Orders.PaymentAmount, Results_Orders.BalanceDueAmount, Results_Orders.SalesRep, Results_Orders.CATEGORYCODE, Results_Orders.PrintedDate, " +
                " Results_Orders.Term, Results_Orders.TaxRate, Results_Orders.DiscountRate, Results_Orders.Remarks, Results_Orders.UpdatedOn, Results_Orders.Updatedby, " +
                " Results_Orders.QBI_QBInvoiceNo, Results_Orders.QBI_ExportOn, Results_Orders.QBI_ImportOn, Results_Orders.QBI_Match "

        ' The restriction clause is ANDed with the search filter; an empty result adds no
        ' condition.
        RestrictionWhere = SecurityHTML.GetRecordRestrictions(Sys, 62, "", "")

        ' A blank or non-numeric selection parses to 0 and adds no filter; otherwise Where and
        ' Join are handed to AdvancedFindAuto and their values afterwards build the FROM and WHERE
        ' parts.
        If Session("InvoicesAdvancedSearch") IsNot Nothing Then
            Dim queryID As Long = 0
            Long.TryParse(ddlNamedSearch.SelectedValue, queryID)
            If queryID > 0 Then
                CommonQuery.AdvancedFindAuto(Sys, queryID, m_lngTableNumber, False, False, Where, Join, True)
            End If
        Else
            Where = GetBasicSearchWhere()
        End If

        ' Four cases: both filters joined by AND, either one alone, or none; for Where "InvoiceID
        ' = 5" and restriction "X" the tail is "FROM ... WHERE InvoiceID = 5 AND X".
        If Where.Length > 0 Then
            If RestrictionWhere.Length > 0 Then
                SelectString = SelectString + "FROM " + Join + _
                        " WHERE " + Where + " AND " + RestrictionWhere
            Else
                SelectString = SelectString + "FROM " + Join + _
                        " WHERE " + Where
            End If
        Else
            If RestrictionWhere.Length > 0 Then
                SelectString = SelectString + "FROM " + Join + _
                        " WHERE " + RestrictionWhere
            Else
                SelectString = SelectString + "FROM " + Join
            End If
        End If
        Return SelectString
    End Function

    ''' <summary>
    ''' Used by the search buttons to rebind at once instead of waiting for NeedDataSource.
    ''' </summary>
    Public Sub PopulateGrid()
        RadGrid1.DataSource = GetDataSource()
        RadGrid1.DataBind()
    End Sub
    ''' <summary>
    ''' Opens a new connection per call and disposes it through Using, even when Fill throws.
    ''' </summary>
    Public Function GetDataSource() As DataTable
        Dim dtSource As New DataTable
        Dim strQuery As String
        Dim strConnection As String

        strQuery = SetGridQuery()
        strConnection = SecurityHTML.BuildRENVARELConnectionString(Sys)
        Using cn As New SqlConnection(strConnection)
            cn.Open()
            Using da As New SqlDataAdapter(strQuery, cn)
                da.Fill(dtSource)
            End Using
        End Using
        Return dtSource
    End Function
    ''' <summary>
    ''' The New button's visibility is set only on the first request. After each bind the selection
    ''' is cleared and the first row selected, so one row is selected whenever rows exist, which
    ''' SV_Docs relies on.
    ''' </summary>
    Protected Sub RadGrid1_DataBound(sender As Object, e As EventArgs) Handles RadGrid1.DataBound
        If (Not IsPostBack) Then
            Dim CommandItem As GridCommandItem = CType(RadGrid1.MasterTableView.GetItems(GridItemType.CommandItem)(0), GridCommandItem)
            Dim btn As RadButton = CType(CommandItem.FindControl("cmdNew"), RadButton)
            If m_bViewOnly Then
                btn.Visible = False
            Else
                btn.Visible = True
            End If
        End If
        RadGrid1.SelectedIndexes.Clear()
        If RadGrid1.MasterTableView.Items.Count > 0 AndAlso RadGrid1.SelectedItems.Count = 0 Then
            RadGrid1.MasterTableView.Items(0).Selected = True
        End If

    End Sub

    Protected Sub RadGrid1_ItemComand(source As Object, e As Telerik.Web.UI.GridCommandEventArgs) Handles RadGrid1.ItemCommand
        Dim url As String
        Select Case e.CommandName
            Case "New"
                url = "~/Results.aspx?TableNumber=" & ConfigurationManager.AppSettings("Invoices").ToString & "&UserString=" & Sys.objSecurity.UserString
                url &= "&Activity=NEW"
                url &= "&FormOnly=Y"
                ' Redirect ends the response, so nothing after it in this request runs.
                Response.Redirect(url)
            Case "ExportExcel"
                RadGrid1.MasterTableView.ExportToExcel()
            Case "ExportPDF"
                RadGrid1.MasterTableView.ExportToPdf()
            Case "OpenColumn"
                Dim invoiceID As String = CStr(e.CommandArgument)
                Response.Redirect(getNavForQuickView(invoiceID))
            Case "SaveSettings"
                ' Writes the current grid layout through the per-user storage provider.
                RadPersistenceManager1.SaveState()
            Case "ClearSettings"
                ' After deleting the stored layout the page reloads at the same URL, so the
                ' default layout shows.
                m_DatabaseStorageProvider.ClearUserSetting()
                Response.Redirect(Request.RawUrl)
            Case "SV_Docs"
                ' Works only with exactly one selected row. The six-slot array carries "INVOICE"
                ' in slot 1 and the row's InvoiceID in slot 2 through the session to SV_View2,
                ' which opens in a new window from a startup script.
                If RadGrid1.SelectedItems.Count = 1 Then
                    Dim strBelnoRenParams(5) As String
                    strBelnoRenParams(1) = "INVOICE"
                    strBelnoRenParams(2) = RadGrid1.MasterTableView.Items(RadGrid1.SelectedItems(0).ItemIndex)("InvoiceID").Text
                    Session("SV_Params") = strBelnoRenParams
                    Dim strAttributes As String = "toolbar=no,status=no,menubar=no,location=no,scrollbars=yes,resizable=Yes,height=600,width=800"

                    'Call Register Script
                    ClientScript.RegisterStartupScript(Me.GetType, "showSVWindow", String.Format("<SCRIPT>window.open('./BelnoRen/SV_View2.aspx?UserString={0}','_blank','{1}');</SCRIPT>", Sys.objSecurity.UserString, strAttributes))

                End If
            Case "SV_Notes"

        End Select

    End Sub

    ''' <summary>
    ''' The base handler runs first; then a grid argument such as "RowDblClicked:17" gives the text
    ''' after the first colon, "17". Integer.Parse normalises it ("007" becomes "7") and throws on
    ''' non-numeric text.
    ''' </summary>
    Protected Overrides Sub RaisePostBackEvent(sourceControl As System.Web.UI.IPostBackEventHandler, eventArgument As String)
        MyBase.RaisePostBackEvent(sourceControl, eventArgument)
        If sourceControl Is RadGrid1 Then
            If eventArgument.IndexOf("RowDblClicked") <> -1 Then
                Dim id As String = (eventArgument.Split(CChar(":")))(1)
                Dim invoiceID As String = Integer.Parse(id)
                Response.Redirect(getNavForQuickView(invoiceID))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the basic search so the named query alone filters, saves the selected id and rebinds.
    ''' </summary>
    Protected Sub cmdSearchNamed_Click(sender As Object, e As EventArgs) Handles cmdSearchNamed.Click
        ClearBasicSearchParams()
        SaveAdvancedSearchParams()
        PopulateGrid()
    End Sub

    ''' <summary>
    ''' Only the basic fields and their session entry are cleared; a saved named search stays in
    ''' effect for the rebind.
    ''' </summary>
    Protected Sub cmdResetBasic_Click(sender As Object, e As EventArgs) Handles cmdResetBasic.Click
        ClearBasicSearchParams()
        PopulateGrid()
    End Sub

    ''' <summary>
    ''' The named search is cleared before validation. Any picker failing the current-culture parse
    ''' shows the error label and leaves the saved basic search and grid unchanged.
    ''' </summary>
    Protected Sub cmdSearchBasic_Click(sender As Object, e As EventArgs) Handles cmdSearchBasic.Click
        Dim datesValid As Boolean = True
        Dim outDate As Date
        ClearAdvancedSearchParams()

        If dpDateStart.SelectedDate.HasValue Then
            If Not Date.TryParse(dpDateStart.SelectedDate.Value, System.Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, outDate) Then
                datesValid = False
            End If
        End If
        If dpDateEnd.SelectedDate.HasValue Then
            If Not Date.TryParse(dpDateEnd.SelectedDate.Value, System.Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, outDate) Then
                datesValid = False
            End If
        End If
        If datesValid Then
            SaveBasicSearchParams()
            PopulateGrid()
            lblErrors.Visible = False
        Else
            lblErrors.Visible = True
            lblErrors.Text = "Invalid Date Format"
        End If
    End Sub


    ''' <summary>
    ''' Joins each filled field's condition with AND and returns an empty string when none is
    ''' filled. Name "Smi" and invoice "12" give "DISPLAYNAME Like 'Smi%' AND InvoiceID = 12".
    ''' </summary>
    Private Function GetBasicSearchWhere() As String
        Dim sJoin As String = ""
        Dim sWhere As String = ""

        If txtDispName.Text.Length > 0 Then
            Dim strDisplayname As String = ""
            strDisplayname = ResultsCommon.sqlEncode(txtDispName.Text)
            ' With Soundex checked, the name's Soundex code is prefix-matched against
            ' SOUNDEXLASTNAME instead of DISPLAYNAME.
            If chkDispNameSoundex.Checked = True Then
                strDisplayname = Utility.Soundex(strDisplayname).Trim
                sWhere = sWhere & "SOUNDEXLASTNAME Like '" & strDisplayname & "%' "
            Else
                sWhere = sWhere & "DISPLAYNAME Like '" & strDisplayname & "%' "
            End If
        End If

        Dim invoiceID As String = Utility.CC(txtInvoiceID.Text)
        If invoiceID.Length > 0 Then
            invoiceID = ResultsCommon.sqlEncode(invoiceID.Trim)
            sWhere = sWhere & CStr(IIf(sWhere.Length > 0, " AND ", "")) 'add to prev. criteria
            Dim invoiceNumber As Long
            ' A non-numeric invoice id adds "1 = 0", so the search returns no rows rather than
            ' ignoring the field.
            If Long.TryParse(invoiceID, invoiceNumber) Then
                sWhere = sWhere & "InvoiceID = " & invoiceNumber.ToString
            Else
                sWhere = sWhere & "1 = 0"
            End If
        End If
        If dpDateStart.SelectedDate.HasValue Then
            Dim DateStart As String
            DateStart = Utility.CC(dpDateStart.SelectedDate.Value)
            If DateStart.Length > 0 Then
                DateStart = ResultsCommon.sqlEncode(DateStart.Trim)
                sWhere = sWhere & CStr(IIf(sWhere.Length > 0, " AND ", "")) 'add to prev. criteria
                ' Both bounds are inclusive, so an invoice dated on the end day is returned.
                sWhere = sWhere & "InvoiceDate >= '" & DateStart & "'"
            End If
        End If
        If dpDateEnd.SelectedDate.HasValue Then
            Dim DateEnd As String
            DateEnd = Utility.CC(dpDateEnd.SelectedDate.Value)
            If DateEnd.Length > 0 Then
                DateEnd = ResultsCommon.sqlEncode(DateEnd.Trim)
                sWhere = sWhere & CStr(IIf(sWhere.Length > 0, " AND ", "")) 'add to prev. criteria
                ' Comparing below the next day keeps rows with any time of day on the end date.
                sWhere = sWhere & "InvoiceDate < DATEADD(day, 1, '" & DateEnd & "')"
            End If
        End If
        Dim qbInvoiceID As String = Utility.CC(txtIvQBInvID.Text)
        If qbInvoiceID.Length > 0 Then
            qbInvoiceID = ResultsCommon.sqlEncode(qbInvoiceID.Trim)
            sWhere = sWhere & CStr(IIf(sWhere.Length > 0, " AND ", "")) 'add to prev. criteria
            sWhere = sWhere & " QBI_QBInvoiceNo='" & qbInvoiceID & "'"
        End If
        ' Index 0 is the first item, which is not treated as a filter; the chosen value is
        ' prefix-matched against SalesRep with quotes doubled.
        If ddlAssignedTo.SelectedIndex > 0 Then
            Dim assignedTo As String = CType(ddlAssignedTo.SelectedValue, String).Replace("'", "''")
            sWhere = sWhere & IIf(Len(Trim(sWhere)) > 0, " AND ", "")
            sWhere = sWhere & "(Results_Orders.SalesRep  Like '" & assignedTo & "%')"
        End If

        Return sWhere
    End Function
    ''' <summary>
    ''' Resets every basic field, hides the error label and drops the session entry so no later load
    ''' restores it.
    ''' </summary>
    Private Sub ClearBasicSearchParams()
        txtInvoiceID.Text = ""
        dpDateStart.SelectedDate = Nothing
        dpDateEnd.SelectedDate = Nothing
        txtDispName.Text = ""
        chkDispNameSoundex.Checked = False
        txtIvQBInvID.Text = ""
        ddlAssignedTo.ClearSelection()
        lblErrors.Visible = False
        Session.Remove("InvoicesBasicSearch")
    End Sub

    ''' <summary>
    ''' Expects all seven keys that SaveBasicSearchParams writes; a missing key throws. A stored
    ''' date that fails to parse leaves its picker unset.
    ''' </summary>
    Private Sub SetBasicSearchParams()
        If Session("InvoicesBasicSearch") IsNot Nothing Then
            Dim searchParams As Dictionary(Of String, String) = DirectCast(Session("InvoicesBasicSearch"), Dictionary(Of String, String))
            txtInvoiceID.Text = searchParams("txtInvoiceID")
            Dim pickedDate As Date
            If Date.TryParse(searchParams("dpDateStart"), System.Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, pickedDate) Then
                dpDateStart.SelectedDate = pickedDate
            End If
            If Date.TryParse(searchParams("dpDateEnd"), System.Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, pickedDate) Then
                dpDateEnd.SelectedDate = pickedDate
            End If
            txtDispName.Text = searchParams("txtDispName")
            chkDispNameSoundex.Checked = CBool(searchParams("chkDispNameSoundex"))
            txtIvQBInvID.Text = searchParams("txtIvQBInvID")
            ddlAssignedTo.SelectedValue = searchParams("ddlAssignedTo")

        End If
    End Sub

    ''' <summary>
    ''' Every value is stored as text; an unset date is stored so that it fails Date.TryParse on
    ''' restore, leaving the picker empty.
    ''' </summary>
    Private Sub SaveBasicSearchParams()
        Dim searchParams As New Dictionary(Of String, String)
        searchParams.Add("txtInvoiceID", txtInvoiceID.Text)
        searchParams.Add("dpDateStart", CStr(IIf(dpDateStart.SelectedDate.HasValue, dpDateStart.SelectedDate, Nothing)))
        searchParams.Add("dpDateEnd", CStr(IIf(dpDateEnd.SelectedDate.HasValue, dpDateEnd.SelectedDate, Nothing)))
        searchParams.Add("txtDispName", txtDispName.Text)
        searchParams.Add("chkDispNameSoundex", CStr(chkDispNameSoundex.Checked))
        searchParams.Add("txtIvQBInvID", txtIvQBInvID.Text)
        searchParams.Add("ddlAssignedTo", ddlAssignedTo.SelectedValue)

        Session("InvoicesBasicSearch") = searchParams

    End Sub

    ''' <summary>
    ''' Clears the list selection and the session entry, so SetGridQuery falls back to the basic
    ''' search.
    ''' </summary>
    Private Sub ClearAdvancedSearchParams()
        ddlNamedSearch.ClearSelection()
        Session.Remove("InvoicesAdvancedSearch")
    End Sub
    ''' <summary>
    ''' Restores the saved query id as the list selection, which SetGridQuery then parses.
    ''' </summary>
    Private Sub SetAdvancedSearchParams()
        If Session("InvoicesAdvancedSearch") IsNot Nothing Then
            ddlNamedSearch.SelectedValue = CStr(Session("InvoicesAdvancedSearch"))
        End If
    End Sub
    ''' <summary>
    ''' Only the selected value is stored; the blank first item stores an empty id, which
    ''' SetGridQuery treats as no filter.
    ''' </summary>
    Private Sub SaveAdvancedSearchParams()
        Session("InvoicesAdvancedSearch") = ddlNamedSearch.SelectedValue
    End Sub

End Class
