' Lists payments, joined to contact display names, in a Telerik grid, filtered either by a basic
' search (display name, invoice number, date range) or by a saved named query, with the user's
' record restrictions appended when there are any. Page_Load checks access, stores the request URL
' in session, fills the named-search list, restores any search kept in session and loads the
' user's saved grid layout. The named and basic search buttons each remove the other mode's
' session key, and SetGridQuery checks the advanced key first, so the key left in session decides
' the WHERE clause. GetDataSource runs that SQL for both the grid's NeedDataSource event and
' explicit PopulateGrid calls. Grid commands create, export and open payments and save or clear
' layouts, and a row double-click is handled in RaisePostBackEvent.
Option Explicit On

Imports System.Globalization
Imports System.Web.UI
Imports Telerik.Web.UI
Imports Telerik.Web.UI.PersistenceFramework

Partial Public Class RENVAREL_Payments
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

#Region "Local variables."

    ''' <summary>
    ''' Built by ResultsCommon.SetSys in Page_Load; nearly every other member reads it, so they
    ''' depend on Page_Load having succeeded.
    ''' </summary>
    Private Sys As CommonSystem.clsSystem
    ''' <summary>
    ''' Screen number from the PaymentsNameSearch app setting; it limits which saved queries are
    ''' listed, names the session key for the default query and is passed to
    ''' CommonQuery.AdvancedFindAuto.
    ''' </summary>
    Private m_lngTableNumber As Integer = 0
    ''' <summary>
    ''' Passed to ValidUser; its value after that call decides whether RadGrid1_DataBound shows the
    ''' New button.
    ''' </summary>
    Private m_bViewOnly As Boolean = True
    ''' <summary>
    ''' Recreated on every request with the per-user key, so the SaveSettings and ClearSettings
    ''' commands use the same storage that Page_Load may load from.
    ''' </summary>
    Private m_DatabaseStorageProvider As DatabaseStorageProvider
#End Region

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' When the session marks the client as an iPad, the splitter is shortened and the grid
        ' shows ten rows per page.
        If Session("IsiPad") Then
            Me.RadSplitter1.Height = 400
            Me.RadGrid1.PageSize = 10
        End If
        ' Build the system object.
        If Not ResultsCommon.SetSys(Me, Sys) Or Sys.objSecurity Is Nothing Then
            ' If the system object or its security object can't be built, the user is sent to the
            ' security activity and nothing else on the page runs.
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If

        ' Set the licensing values.
        ResultsCommon.SetLicensingValues(Sys)

        ' Check if the user has access to the form.
        If Not Sys.objSecurity.ValidUser(440, m_bViewOnly) Then
            ' Access is checked before any session state is written, so a refused request leaves
            ' the stored request list as it was.
            Response.Redirect("Unauthorized.aspx?UserString=" & Sys.objSecurity.UserString, True)
            Exit Sub
        End If

        ' Any earlier request list is replaced by a new one holding a single entry, keyed by the
        ' counter value 0, made of the server host and this request's raw URL.
        Session("Counter") = 0
        If Session("requestString") IsNot Nothing Then
            Session("requestString") = Nothing
        End If
        Dim requestStrings As New System.Collections.SortedList
        requestStrings.Add(Session.Item("Counter"), MainWeb.SysSWServerHost + Sys.WebParent.request().rawURL)
        Session("requestString") = requestStrings

        ' A missing or non-numeric setting raises an exception here and ends the load.
        m_lngTableNumber = CInt(System.Configuration.ConfigurationManager.AppSettings("PaymentsNameSearch").ToString)
        Dim sRENVARELConnString As String = SecurityHTML.BuildRENVARELConnectionString(Sys)
        ' Layouts are stored per user and per page. For example, UserID 42 gives the key
        ' "42_RENVAREL_Payments".
        m_DatabaseStorageProvider = New DatabaseStorageProvider(Sys, Sys.objSecurity.UserID & "_RENVAREL_Payments")
        RadPersistenceManager1.StorageProvider = m_DatabaseStorageProvider
        ' Everything below runs only on the first request, so postbacks keep the user's current
        ' control values.
        If Not Page.IsPostBack Then
            '=======================================================================
            ' Setup Default values for the page

            'We just load the Name Search criteria after the postback since the values in the 
            'DropDownList control "ddlNamedSearch" gets reset after the post back
            Dim sSQL As String = ""
            Dim bUseEqual As Boolean = True
            ' The UNION adds a row with empty RowID and QueryID, which, having QBTemp 0, sorts
            ' ahead of the other QBTemp 0 queries. Rows with a nonzero QBTemp are listed only for
            ' the user whose SecUsers_RowID matches. bUseEqual is fixed at True, so only QueryType
            ' 'S' rows appear.
            sSQL = "SELECT '' as RowID,  '' as QueryID, 0 as QBTemp UNION SELECT RowID, QueryID, QBTemp " & _
                   "FROM QBProperties WHERE QueryID <> '-New-' " & _
                      "AND ScreenNum = " & m_lngTableNumber.ToString & _
                      " AND QueryType " & (IIf(bUseEqual, "=", "<>")) & " 'S' " & _
                      "AND (IsNull(QBTemp,0) = 0 OR SecUsers_RowID = " & Sys.objSecurity.RowID & ") " & _
                   "ORDER BY QBTemp DESC, QueryID"

            SqlNamedSearch.ConnectionString = sRENVARELConnString
            SqlNamedSearch.SelectCommand = sSQL
            ddlNamedSearch.DataBind()

            ' The default query comes from the XSession value "QBID" plus the screen number,
            ' falling back to the QueryID request value.
            Dim sCurrentDefaultQueryID As String = Utility.CC(Sys.WebParent.XSession.Value("QBID" & m_lngTableNumber.ToString))
            If String.IsNullOrEmpty(sCurrentDefaultQueryID) Then
                sCurrentDefaultQueryID = UtilityWeb.GetCgiValue(Sys, "QueryID")
            End If

            ' Unless the URL has return=y, both kept searches are cleared, so a fresh visit shows
            ' either the default query or no search filter.
            Dim bReturn As Boolean = Request.QueryString("return") = "y"
            If Not bReturn Then
                ClearBasicSearchParams()
                ClearAdvancedSearchParams()
            End If
            ' Priority on first load: a kept basic search, then a kept named search, then the
            ' default query id.
            If Session.Item("PaymentsBasicSearch") IsNot Nothing Then
                SetBasicSearchParams()
            ElseIf Session.Item("PaymentsAdvancedSearch") IsNot Nothing Then
                SetAdvancedSearchParams()
            ElseIf sCurrentDefaultQueryID.Trim().Length > 0 Then
                ' Converting through CInt normalises the id, so a stored value such as "07"
                ' matches an item whose value is "7"; a non-numeric value raises an exception.
                Dim oQBItem As ListItem = ddlNamedSearch.Items.FindByValue(CStr(CInt(sCurrentDefaultQueryID)))
                If Not oQBItem Is Nothing Then
                    oQBItem.Selected = True
                    ' Storing the default as the advanced search makes SetGridQuery apply it when
                    ' the grid first binds.
                    SaveAdvancedSearchParams()
                End If
            End If
            ' A saved layout is applied only when one exists; otherwise the grid keeps the
            ' settings from its markup.
            If m_DatabaseStorageProvider.HasDefinedSetting Then
                RadPersistenceManager1.LoadState()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the Results.aspx edit URL used by both the OpenColumn command and a row double-click.
    ''' For PaymentID 15 the WhereClause part is (Results_Payments.PaymentID='15').
    ''' </summary>
    Public Function getNavForQuickView(ByVal PaymentID As String) As String
        Dim sURL As String
        sURL = "~/Results.aspx?TableNumber=" & System.Configuration.ConfigurationManager.AppSettings("Payments").ToString & "&WhereClause=(Results_Payments.PaymentID='" & PaymentID & "')&UserString=" & Sys.objSecurity.UserString & "&ActType=Edit&FormOnly=Y"

        Return sURL
    End Function

    Protected Sub RadGrid1_NeedDataSource(ByVal source As Object, ByVal e As Telerik.Web.UI.GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource
        ' NeedDataSource lets the grid rebind on its own for paging, sorting and similar actions,
        ' using the same query as PopulateGrid.
        Me.RadGrid1.DataSource = GetDataSource()
    End Sub

    Protected Sub RadGrid1_ItemCreated(sender As Object, e As GridItemEventArgs) Handles RadGrid1.ItemCreated
        ' The export buttons are registered as full postback controls so the exported file is sent
        ' in a normal response rather than through a partial-page update.
        If TypeOf e.Item Is GridCommandItem Then
            Dim rbtnCommandItem As GridCommandItem = TryCast(e.Item, GridCommandItem)
            Dim btnExcel As Telerik.Web.UI.RadButton = CType(rbtnCommandItem.FindControl("cmdExportExcel"), Telerik.Web.UI.RadButton)
            ScriptManager.GetCurrent(Page).RegisterPostBackControl(btnExcel)
            Dim btnPDF As Telerik.Web.UI.RadButton = CType(rbtnCommandItem.FindControl("cmdExportPDF"), Telerik.Web.UI.RadButton)
            ScriptManager.GetCurrent(Page).RegisterPostBackControl(btnPDF)

            ' The configuration lookup is skipped when the system object has not been built.
            If Sys IsNot Nothing Then
                Dim objArraySet As New CommonDBLayer.Arrayset
                Dim strSQL As String = "Select BelnoRenID From Results_SystemConfiguration"
                If Sys.objCommonDB.OpenArraySet(strSQL, objArraySet) Then
                    ' The document button is shown only when the system configuration has a
                    ' non-empty BelnoRenID. This query runs each time the command item is
                    ' created.
                    If Not objArraySet.IsEmptySet AndAlso Not String.IsNullOrEmpty(CStr(objArraySet.DefField("BelnoRenID").Value)) Then
                        rbtnCommandItem.FindControl("rtbSV").Visible = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds SELECT columns + FROM + an optional WHERE. sTableSQL is handed to AdvancedFindAuto
    ''' together with sWhere, and FROM uses sTableSQL as it stands after that call.
    ''' </summary>
    Private Function SetGridQuery() As String
        Dim sTableSQL As String = "Results_Payments LEFT JOIN Results_Contacts " & _
               "ON Results_Payments.ContactID = Results_Contacts.CONTACTID "


        Dim sSQL As String = ""
        Dim sSecurity As String = ""
        Dim sWhere As String = ""
        'set up the columns and data to be returned.
        sSQL = "SELECT distinct Results_Payments.PaymentID, Results_Payments.ContactID, Results_Contacts.DisplayName, " & _
               " Results_Payments.InvoiceID, Results_Payments.PaymentDate, Results_Payments.PaymentAmount, " & _
               " Results_Payments.PaymentType, Results_Payments.PaymentReference, Results_Payments.CCExpiration, Results_Payments.CCAuthorization, " & _
               " Results_Payments.PaymentDescription, Results_Payments.CategoryCode, Results_Payments.ProductCode, Results_Payments.BatchNumber, " & _
               " Results_Payments.UpdatedOn, Results_Payments.UpdatedBy, Results_Payments.QBI_ExportOn, Results_Payments.QBI_ImportOn, Results_Payments.QBI_MATCH "

        'Set up the security for the data in the query.
        sSecurity = SecurityHTML.GetRecordRestrictions(Sys, 61, "", "")

        ' The advanced path is taken whenever its session key exists. If the selected value is
        ' blank or not a positive number, sWhere stays empty and only the security restriction
        ' filters rows.
        If Session.Item("PaymentsAdvancedSearch") IsNot Nothing Then
            Dim lQueryID As Long = 0
            Long.TryParse(Me.ddlNamedSearch.SelectedValue, lQueryID)
            If lQueryID > 0 Then
                'Get the values for making a where clause.
                CommonQuery.AdvancedFindAuto(Sys, lQueryID, m_lngTableNumber, False, False, _
                    sWhere, sTableSQL, True)
            End If

        Else
            ' Compile the WHERE clause.
            sWhere = GetBasicSearchWhere()
        End If

        'add any where and security parts to the overall query.
        If sWhere.Length > 0 Then
            ' Example: sWhere "InvoiceID = 12" with a non-empty restriction R gives "... FROM
            ' Results_Payments LEFT JOIN Results_Contacts ... WHERE InvoiceID = 12 AND R". With
            ' both empty there is no WHERE at all.
            If sSecurity.Length > 0 Then
                sSQL &= "FROM " & sTableSQL & " WHERE " & sWhere & " AND " & sSecurity
            Else
                sSQL &= "FROM " & sTableSQL & " WHERE " & sWhere
            End If
        Else
            If sSecurity.Length > 0 Then
                sSQL &= "FROM " & sTableSQL & " WHERE " & sSecurity
            Else
                sSQL &= "FROM " & sTableSQL
            End If
        End If

        Return sSQL
    End Function

    ''' <summary>
    ''' Event handlers call this after changing the search, because NeedDataSource fires only when
    ''' the grid itself asks for data.
    ''' </summary>
    Public Sub PopulateGrid()
        RadGrid1.DataSource = GetDataSource()
        RadGrid1.DataBind()
    End Sub

    ''' <summary>
    ''' Opens a new connection for each call; the Using blocks close it and dispose the adapter even
    ''' if the fill throws.
    ''' </summary>
    Public Function GetDataSource() As System.Data.DataTable
        Dim dtDataSource As New System.Data.DataTable

        Dim sSQL As String = SetGridQuery()

        Dim sRENVARELConnString As String = SecurityHTML.BuildRENVARELConnectionString(Sys)
        Using RENVARELConn As New System.Data.SqlClient.SqlConnection(sRENVARELConnString)
            RENVARELConn.Open()
            Using adapter As New System.Data.SqlClient.SqlDataAdapter(sSQL, RENVARELConn)
                adapter.Fill(dtDataSource)
            End Using
        End Using

        Return dtDataSource
    End Function

    Protected Sub RadGrid1_DataBound(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadGrid1.DataBound
        ' cmdNew visibility is set only on the first request. This needs the grid to render a
        ' command item, since item 0 of that type is read directly.
        If Not Page.IsPostBack Then
            Dim commandItem As GridCommandItem = CType(Me.RadGrid1.MasterTableView.GetItems(GridItemType.CommandItem)(0), GridCommandItem)
            Dim cmdNew As Telerik.Web.UI.RadButton = DirectCast(commandItem.FindControl("cmdNew"), Telerik.Web.UI.RadButton)
            If m_bViewOnly = True Then
                cmdNew.Visible = False
            Else : cmdNew.Visible = True
            End If
        End If
        ' After every bind, the selection is reset to the first row when there are rows, which
        ' gives SV_Docs the single selected row it requires.
        Me.RadGrid1.SelectedIndexes.Clear()
        If Me.RadGrid1.MasterTableView.Items.Count > 0 Then
            If Me.RadGrid1.SelectedItems.Count = 0 Then
                Me.RadGrid1.MasterTableView.Items(0).Selected = True
            End If
        End If
    End Sub

#Region "Toolbar Buttons"
    Protected Sub RadGrid1_ItemComand(ByVal source As Object, ByVal e As GridCommandEventArgs) Handles RadGrid1.ItemCommand
        Select Case e.CommandName
            Case "New"
                ' New opens Results.aspx for a new payment record in the same window.
                Dim sURL As String = "~/Results.aspx?TableNumber=" & System.Configuration.ConfigurationManager.AppSettings("Payments").ToString & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                Response.Redirect(sURL)
            Case "ExportExcel"
                Me.RadGrid1.MasterTableView.ExportToExcel()
            Case "ExportPDF"
                Me.RadGrid1.MasterTableView.ExportToPdf()
            Case "OpenColumn"
                Dim dbID As String = CStr(CType(e, Telerik.Web.UI.GridCommandEventArgs).CommandArgument)
                Response.Redirect(getNavForQuickView(dbID))
            ' The state is written through m_DatabaseStorageProvider under the per-user key built
            ' in Page_Load.
            Case "SaveSettings"
                '=====================================================================================
                'Call the PersistenceManager(RadPersistenceManager1)  to Save current state of grid
                RadPersistenceManager1.SaveState()
            Case "ClearSettings"
                ' Redirecting to the same URL starts a fresh first request, so Page_Load decides
                ' again whether there is a layout to load.
                m_DatabaseStorageProvider.ClearUserSetting()
                Response.Redirect(Request.RawUrl)
            Case "SV_Docs"
                ' Exactly one selected row is required; with none or several, the command does
                ' nothing.
                If Me.RadGrid1.SelectedItems.Count <> 1 Then
                    Exit Sub
                End If
                ' The array has six slots (0 to 5); only slot 1 (the "PAYMENT" tag) and slot 2
                ' (the selected row's PaymentID text) are filled, and it goes through session to
                ' the popup page.
                Dim SV_Params(5) As String
                SV_Params(1) = "PAYMENT"
                SV_Params(2) = Me.RadGrid1.MasterTableView.Items(RadGrid1.SelectedItems(0).ItemIndex)("PaymentID").Text
                Session("SV_Params") = SV_Params

                Dim features As String = "toolbar=no,status=no,menubar=no,location=no,scrollbars=yes,resizable=Yes,height=600,width=800"
                ' The startup script opens the popup in a new window on the next page render, with
                ' the user string in its query string.
                Me.Page.ClientScript.RegisterStartupScript(Me.GetType(), "showSVWindow", String.Format("<SCRIPT>window.open('./BelnoRen/SV_View2.aspx?UserString={0}','_blank','{1}');</SCRIPT>", Sys.objSecurity.UserString, features))
            ' This command currently takes no action.
            Case "SV_Notes"

        End Select
    End Sub

#End Region

#Region "Row Selected Event"
    ''' <summary>
    ''' The base handler runs first so normal postback events are raised. For an argument such as
    ''' "RowDblClicked:42" the part after the colon parses to 42 and becomes the PaymentID; a
    ''' non-numeric part throws.
    ''' </summary>
    Protected Overrides Sub RaisePostBackEvent(ByVal sourceControl As System.Web.UI.IPostBackEventHandler, ByVal eventArgument As String)
        MyBase.RaisePostBackEvent(sourceControl, eventArgument)
        Dim dbID As String = ""
        If sourceControl Is RadGrid1 AndAlso eventArgument.IndexOf("RowDblClicked") <> -1 Then
            dbID = Integer.Parse(eventArgument.Split(CChar(":"))(1)).ToString()
            Response.Redirect(getNavForQuickView(dbID))
        End If
    End Sub

#End Region

#Region "Search Type Controls Click Events"

    ''' <summary>
    ''' Switches to the named search: drops the basic search, keeps the selected query in session
    ''' and rebinds.
    ''' </summary>
    Protected Sub cmdSearchNamed_Click(sender As Object, e As EventArgs) Handles cmdSearchNamed.Click
        ClearBasicSearchParams()
        SaveAdvancedSearchParams()
        PopulateGrid()
    End Sub

    ''' <summary>
    ''' Only the basic search is cleared; if a named search key is still in session the rebind
    ''' applies it, otherwise only the security restriction filters.
    ''' </summary>
    Protected Sub cmdResetBasic_Click(sender As Object, e As EventArgs) Handles cmdResetBasic.Click
        ClearBasicSearchParams()
        PopulateGrid()
    End Sub

    ''' <summary>
    ''' ClearAdvancedSearchParams runs before validation, so even an invalid date removes a kept
    ''' named search, though the grid is rebound only when the dates pass.
    ''' </summary>
    Protected Sub cmdSearchBasic_Click(sender As Object, e As EventArgs) Handles cmdSearchBasic.Click
        Dim bValid As Boolean = True
        Dim newTime As DateTime
        ClearAdvancedSearchParams()
        If dpDateStart.SelectedDate.HasValue Then
            If Not DateTime.TryParse(CStr(dpDateStart.SelectedDate.Value), CultureInfo.CurrentCulture, DateTimeStyles.None, newTime) Then
                bValid = False
            End If
        End If
        If dpDateEnd.SelectedDate.HasValue Then
            If Not DateTime.TryParse(CStr(dpDateEnd.SelectedDate.Value), CultureInfo.CurrentCulture, DateTimeStyles.None, newTime) Then
                bValid = False
            End If
        End If
        If bValid Then
            SaveBasicSearchParams()
            PopulateGrid()
            lblErrors.Visible = False
        Else
            lblErrors.Visible = True
            lblErrors.Text = "Invalid Date Format"
        End If
    End Sub

    ''' <summary>
    ''' Joins each filled field with AND and returns an empty string when no field is filled.
    ''' Example: name "Smi" and invoice "12" give "DISPLAYNAME Like 'Smi%'  AND InvoiceID = 12";
    ''' with Soundex checked, the Soundex code is matched as a prefix of SOUNDEXLASTNAME instead.
    ''' </summary>
    Private Function GetBasicSearchWhere() As String
        Dim strDBValue As String
        Dim sWherePart As String = ""

        If Me.txtDispName.Text.Length > 0 Then
            strDBValue = ""
            strDBValue = ResultsCommon.sqlEncode(Me.txtDispName.Text)
            If chkDispNameSoundex.Checked Then
                strDBValue = Utility.Soundex(strDBValue).Trim()
                sWherePart = sWherePart & "SOUNDEXLASTNAME Like '" & strDBValue & "%' "
            Else
                sWherePart = sWherePart & "DISPLAYNAME Like '" & strDBValue & "%' "
            End If
        End If
        Dim strDBValueInvoiceID As String = Utility.CC(Me.txtInvoiceID.Text)
        If strDBValueInvoiceID.Length > 0 Then
            strDBValueInvoiceID = ResultsCommon.sqlEncode(strDBValueInvoiceID.Trim)
            Dim lInvoiceID As Long
            If Long.TryParse(strDBValueInvoiceID, lInvoiceID) Then
                sWherePart = sWherePart & IIf(sWherePart.Length > 0, " AND ", "") & "InvoiceID = " & lInvoiceID.ToString
            Else
                ' A non-numeric invoice number adds an always-false condition, so the search
                ' returns no rows rather than ignoring the field.
                sWherePart = sWherePart & IIf(sWherePart.Length > 0, " AND ", "") & "1 = 0"
            End If
        End If
        If Me.dpDateStart.SelectedDate.HasValue Then
            Dim strDBValueds As String = Utility.CC(Me.dpDateStart.SelectedDate.Value)
            If strDBValueds.Length > 0 Then
                strDBValueds = ResultsCommon.sqlEncode(strDBValueds.Trim)
                ' Both bounds are inclusive. A payment dated on the end day is returned.
                sWherePart = sWherePart & IIf(sWherePart.Length > 0, " AND ", "") & "PaymentDate >= '" & strDBValueds & "'"
            End If
        End If
        If Me.dpDateEnd.SelectedDate.HasValue Then
            Dim strDBValueDe As String = Utility.CC(Me.dpDateEnd.SelectedDate.Value)
            If strDBValueDe.Length > 0 Then
                strDBValueDe = ResultsCommon.sqlEncode(strDBValueDe.Trim)
                ' Comparing against the start of the next day keeps times on the end day: an end
                ' date of 5 March matches PaymentDate values before 6 March 00:00, including 5
                ' March 17:30.
                sWherePart = sWherePart & IIf(sWherePart.Length > 0, " AND ", "") & "PaymentDate < DATEADD(day, 1, '" & strDBValueDe & "')"
            End If
        End If
        Return sWherePart
    End Function

    ''' <summary>
    ''' Unlike ClearBasicSearchParams, this leaves PaymentsBasicSearch in session, sets SearchType
    ''' to 0 and rebinds the grid itself.
    ''' </summary>
    Private Sub ResetSearchParams()
        Me.txtInvoiceID.Text = ""
        Me.dpDateStart.SelectedDate = Nothing
        Me.dpDateEnd.SelectedDate = Nothing
        Me.txtDispName.Text = ""
        Me.chkDispNameSoundex.Checked = False
        Me.lblErrors.Visible = False
        Session("SearchType") = 0
        PopulateGrid()
    End Sub

    ''' <summary>
    ''' Removing the session key is what stops Page_Load and SetGridQuery from treating the basic
    ''' search as active.
    ''' </summary>
    Private Sub ClearBasicSearchParams()
        Me.txtInvoiceID.Text = ""
        Me.dpDateStart.SelectedDate = Nothing
        Me.dpDateEnd.SelectedDate = Nothing
        Me.txtDispName.Text = ""
        Me.chkDispNameSoundex.Checked = False
        Me.lblErrors.Visible = False
        Session.Remove("PaymentsBasicSearch")
    End Sub

    ''' <summary>
    ''' SaveBasicSearchParams always writes all five keys, so these lookups find them. A date that
    ''' fails to parse leaves its picker empty.
    ''' </summary>
    Private Sub SetBasicSearchParams()
        If Session.Item("PaymentsBasicSearch") IsNot Nothing Then
            Dim dtParams As Dictionary(Of String, String) = CType(Session.Item("PaymentsBasicSearch"), Dictionary(Of String, String))
            Me.txtInvoiceID.Text = dtParams.Item("txtInvoiceID")
            Dim newTime As DateTime
            If DateTime.TryParse(dtParams.Item("dpDateStart"), CultureInfo.CurrentCulture, DateTimeStyles.None, newTime) Then
                Me.dpDateStart.SelectedDate = newTime
            End If
            If DateTime.TryParse(dtParams.Item("dpDateEnd"), CultureInfo.CurrentCulture, DateTimeStyles.None, newTime) Then
                Me.dpDateEnd.SelectedDate = newTime
            End If
            Me.txtDispName.Text = dtParams.Item("txtDispName")
            Me.chkDispNameSoundex.Checked = CBool(dtParams.Item("chkDispNameSoundex"))
        End If
    End Sub

    ''' <summary>
    ''' Dates are stored as current-culture strings and parsed back with the same culture. An unset
    ''' date is stored through CStr(Nothing), which SetBasicSearchParams cannot parse, so that
    ''' picker stays empty.
    ''' </summary>
    Private Sub SaveBasicSearchParams()
        Dim dtParams As New Dictionary(Of String, String)
        dtParams.Add("txtInvoiceID", Me.txtInvoiceID.Text)
        dtParams.Add("dpDateStart", CStr(IIf(dpDateStart.SelectedDate.HasValue, dpDateStart.SelectedDate, Nothing)))
        dtParams.Add("dpDateEnd", CStr(IIf(dpDateEnd.SelectedDate.HasValue, dpDateEnd.SelectedDate, Nothing)))
        dtParams.Add("txtDispName", Me.txtDispName.Text)
        dtParams.Add("chkDispNameSoundex", CStr(chkDispNameSoundex.Checked))
        Session.Item("PaymentsBasicSearch") = dtParams
    End Sub

    Private Sub ClearAdvancedSearchParams()
        Me.ddlNamedSearch.ClearSelection()
        Session.Remove("PaymentsAdvancedSearch")
    End Sub

    ''' <summary>
    ''' Page_Load binds ddlNamedSearch before calling this, so the stored value can be matched
    ''' against its items.
    ''' </summary>
    Private Sub SetAdvancedSearchParams()
        If Session.Item("PaymentsAdvancedSearch") IsNot Nothing Then
            Me.ddlNamedSearch.SelectedValue = CStr(Session.Item("PaymentsAdvancedSearch"))
        End If
    End Sub

    ''' <summary>
    ''' The value may be the blank item's empty string; the key's presence alone sends SetGridQuery
    ''' down the advanced path, where an empty value adds no condition.
    ''' </summary>
    Private Sub SaveAdvancedSearchParams()
        Session.Item("PaymentsAdvancedSearch") = Me.ddlNamedSearch.SelectedValue
    End Sub
#End Region

End Class
