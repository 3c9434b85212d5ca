' Lists service activities (ActivityGroup 'Services') in a Telerik grid, filtered either by a
' basic search form or by a saved named query, and keeps each user's grid layout. Page_Load checks
' access, records the request URL in session, attaches the per-user layout store and, on the first
' request, fills the dropdowns and restores whichever search was saved in session. Each search
' button saves its inputs under ServiceOrdersBasicSearch or ServiceOrdersAdvancedSearch and clears
' the other key. SetGridQuery reads that session state to build the SQL that GetDataSource runs
' for both NeedDataSource and PopulateGrid. Grid commands and row double-clicks redirect to
' Results.aspx, export the grid, or save and clear the layout.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections
Imports System.ComponentModel
Imports System.Configuration
Imports System.Data
Imports System.Data.SqlClient
Imports System.Linq
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports CommonSystem
Imports CommonDBLayer
Imports CommonWebLayer
Imports Telerik.Web.UI
Imports Telerik.Web.UI.Grid.Export
Imports Telerik.Web.UI.GridExcelBuilder

Partial Class RENVAREL_ServiceOrders
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Filled by ResultsCommon.SetSys in Page_Load and used by every query, URL and security check
    ''' below, so it is Nothing until that call succeeds.
    ''' </summary>
    Private Sys As clsSystem
    ''' <summary>
    ''' Screen number taken from the ServiceOrdersNameSearch app setting. It filters QBProperties to
    ''' this screen, forms the QBID session key and is passed to AdvancedFindAuto. The setting
    ''' string is converted to Integer implicitly, so a non-numeric setting raises an exception.
    ''' </summary>
    Private m_lngTableNumber As Integer = 0
    ''' <summary>
    ''' Starts True and is passed to ValidUser in Page_Load. RadGrid1_DataBound hides the New button
    ''' while it is True.
    ''' </summary>
    Private m_bViewOnly As Boolean = True
    ''' <summary>
    ''' Rebuilt on every request, including postbacks, so the SaveSettings and ClearSettings
    ''' commands always find a provider bound to the current user.
    ''' </summary>
    Private m_DatabaseStorageProvider As DatabaseStorageProvider
    Protected Shadows ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property
    Protected Shadows ReadOnly Property ApplicationInstance() As ASP.global_asax
        Get
            Return CType(Me.Context.ApplicationInstance, ASP.global_asax)
        End Get
    End Property
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' An unset session value is Nothing, which converts to False, so only sessions flagged as
        ' iPad get the shorter splitter and 10-row pages.
        If Me.Session("IsiPad") Then
            RadSplitter1.Height = 400
            RadGrid1.PageSize = 10
        End If

        ' When Sys cannot be set up or has no security object, the user goes to the security
        ' activity and nothing else on the page runs.
        If Not ResultsCommon.SetSys(Me, Sys) Or Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If
        ResultsCommon.SetLicensingValues(Sys)

        ' Screen-level permission check. On failure the user string is carried to
        ' Unauthorized.aspx and the response ends.
        If Sys.objSecurity.ValidUser(1078, m_bViewOnly) = False Then
            Me.Response.Redirect("Unauthorized.aspx?UserString=" & Sys.objSecurity.UserString, True)
            Exit Sub
        End If

        ' The counter is reset to 0, and requestString is replaced by a new SortedList that holds
        ' only this request's full URL (server host plus raw URL) under key 0.
        Me.Session("Counter") = 0 'initializing counter for session variable
        If Me.Session("requestString") IsNot Nothing Then
            Me.Session("requestString") = Nothing
        End If
        Dim langRY As System.Collections.SortedList = New System.Collections.SortedList()

        langRY.Add(Me.Session("Counter"), MainWeb.SysSWServerHost + Sys.WebParent.request.rawURL)
        Me.Session("requestString") = langRY

        m_lngTableNumber = ConfigurationManager.AppSettings("ServiceOrdersNameSearch").ToString
        ' One connection string feeds the three SqlDataSources below and is rebuilt in
        ' GetDataSource on each query.
        Dim connStr As String = SecurityHTML.BuildRENVARELConnectionString(Sys)
        ' Layout is stored per user, for example "42_RENVAREL_ServiceOrders" for UserID 42.
        m_DatabaseStorageProvider = New DatabaseStorageProvider(Sys, Sys.objSecurity.UserID & "_RENVAREL_ServiceOrders")
        RadPersistenceManager1.StorageProvider = m_DatabaseStorageProvider
        ' Dropdown binding and search restoring happen only on the first request; on postbacks the
        ' controls keep the values they posted.
        If Not IsPostBack Then
            Dim strQuery As String = ""
            Dim blnCompleted As Boolean = True
            ' The UNION adds an empty row so the list can show "no named search". Because
            ' blnCompleted is always True, only QueryType 'S' rows are listed. Shared queries
            ' (QBTemp null or 0) are included, along with temporary ones owned by the current
            ' user's RowID. Rows with a higher QBTemp sort first.
            strQuery = "SELECT '' as RowID,  '' as QueryID, 0 as QBTemp UNION SELECT RowID, QueryID, QBTemp " &
                "FROM QBProperties WHERE QueryID <> '-New-' AND ScreenNum = " & m_lngTableNumber.ToString &
                " AND QueryType " & IIf(blnCompleted, "=", "<>") &
                " 'S' AND (IsNull(QBTemp,0) = 0 OR SecUsers_RowID = " & Sys.objSecurity.RowID & ") " &
                "ORDER BY QBTemp DESC, QueryID"
            SqlNamedSearch.ConnectionString = connStr
            SqlNamedSearch.SelectCommand = strQuery
            ddlNamedSearch.DataBind()

            SqlAssignedTo.ConnectionString = connStr
            ddlAssignedTo.DataBind()

            SqlActivityType.ConnectionString = connStr
            ddlActType.DataBind()

            ' A query remembered in XSession under "QBID" plus the screen number takes priority.
            ' The QueryID request value is used only when that is empty.
            Dim strQueryName As String = Utility.CC(Sys.WebParent.XSession.Value("QBID" & CStr(m_lngTableNumber)))
            If String.IsNullOrEmpty(strQueryName) Then
                strQueryName = UtilityWeb.GetCgiValue(Sys, "QueryID")
            End If
            ' Only return=y keeps the searches saved by an earlier visit. Any other entry starts
            ' from the default basic filter with no named search.
            Dim blnReturn As Boolean = (Me.Request.QueryString("return") = "y")
            If Not blnReturn Then
                ClearBasicSearchParams()
                ClearAdvancedSearchParams()
            End If
            ddlAssignedTo.DataBind()
            ' viewmode=my preselects the current user and keeps ChkToday checked, which leaves out
            ' the StartDate lower bound. Saving this as the basic search lets the restore step
            ' below apply it.
            If Me.Request.QueryString("viewmode") = "my" Then
                ' A ProperUserID that is not one of the list's values is passed over.
                If ddlAssignedTo.Items.FindByValue(Sys.objSecurity.ProperUserID) IsNot Nothing Then
                    ddlAssignedTo.Items.FindByValue(Sys.objSecurity.ProperUserID).Selected = True
                End If
                ChkToday.Checked = True
                SaveBasicSearchParams()
            End If

            ' A saved basic search wins over a saved named search. The XSession or QueryID query
            ' is used only when neither is in session.
            If Me.Session("ServiceOrdersBasicSearch") IsNot Nothing Then
                SetBasicSearchParams()
            ElseIf Me.Session("ServiceOrdersAdvancedSearch") IsNot Nothing Then
                SetAdvancedSearchParams()
            ElseIf strQueryName.Trim.Length > 0 Then
                ' A query ID that is not numeric or no longer in ddlNamedSearch is passed over.
                Dim intQueryID As Integer
                Dim oQBItem As ListItem = Nothing
                ' The parsed number is converted back to a string before the lookup, so "007"
                ' matches an item whose value is "7".
                If Integer.TryParse(strQueryName, intQueryID) Then oQBItem = ddlNamedSearch.Items.FindByValue(CStr(intQueryID))
                If Not oQBItem Is Nothing Then
                    oQBItem.Selected = True
                    SaveAdvancedSearchParams()
                End If
            End If

            ' The stored layout is loaded only when this user has one; otherwise the grid keeps
            ' its markup defaults.
            If m_DatabaseStorageProvider.HasDefinedSetting Then
                RadPersistenceManager1.LoadState()
            End If
        End If

    End Sub

    Public Function getNavForQuickView(ByVal ActivityID As String) As String
        ' Builds the edit-form URL for one activity. For example, ActivityID 123 gives
        ' WhereClause=(Results_Activities.ActivityID=123) on the ServiceOrders table number, with
        ' FormOnly=Y.
        getNavForQuickView = "~/Results.aspx?TableNumber=" & ConfigurationManager.AppSettings("ServiceOrders").ToString & "&WhereClause=(Results_Activities.ActivityID=" & ActivityID & ")&UserString=" & Sys.objSecurity.UserString & "&ActType=Edit&FormOnly=Y"
    End Function


    ''' <summary>
    ''' Runs for every grid item on every request, so the command item's buttons are registered
    ''' again each time the grid is rebuilt.
    ''' </summary>
    Protected Sub RadGrid1_ItemCreated(ByVal sender As Object, ByVal e As Telerik.Web.UI.GridItemEventArgs) Handles RadGrid1.ItemCreated
        If TypeOf e.Item Is GridCommandItem Then
            Dim cmditmTop As GridCommandItem = TryCast(e.Item, GridCommandItem)
            ' third party export button does not come with async (ajax) support
            ' registering it as a postback control will enable the partial post needed
            Dim btnExportExcel As RadButton = DirectCast(cmditmTop.FindControl("cmdExportExcel"), RadButton)
            ScriptManager.GetCurrent(Page).RegisterPostBackControl(btnExportExcel)
            Dim btnExportPDF As RadButton = DirectCast(cmditmTop.FindControl("cmdExportPDF"), RadButton)
            ScriptManager.GetCurrent(Page).RegisterPostBackControl(btnExportPDF)
            ' Sys can still be Nothing here if the grid builds its items before Page_Load has set
            ' it, so the configuration lookup is skipped in that case.
            If Sys IsNot Nothing Then
                Dim SysConfig As Arrayset = New Arrayset()
                Dim sql As String = "Select BelnoRenID From Results_SystemConfiguration"
                If Sys.objCommonDB.OpenArraySet(sql, SysConfig) Then
                    ' The BelnoRen button is shown only when the configuration has a non-empty
                    ' BelnoRenID. This query runs each time the command item is created.
                    If Not SysConfig.IsEmptySet AndAlso (Not String.IsNullOrEmpty(CStr(SysConfig.DefField("BelnoRenID").Value(-1)))) Then
                        cmditmTop.FindControl("rtbSV").Visible = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The grid raises this event whenever it needs data (first bind, paging, sorting, rebind), and
    ''' each time the full query is rebuilt from the current session state and run again.
    ''' </summary>
    Protected Sub RadGrid1_NeedDataSource(ByVal source As Object, ByVal e As Telerik.Web.UI.GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource
        RadGrid1.DataSource = GetDataSource()
    End Sub

    ''' <summary>
    ''' Builds a SELECT DISTINCT over activities left-joined to contacts, associates and activity
    ''' types. Up to three conditions are ANDed in a fixed order: the Services group, the search
    ''' clause, then record restrictions. Either of the last two is left out when it is empty.
    ''' </summary>
    Private Function SetGridQuery() As String
        Dim strTables As String = "Results_Activities LEFT JOIN  Results_Contacts  ON  Results_Activities.ContactID =  Results_Contacts.ContactID LEFT JOIN  Results_ContactAssociates  ON  Results_Activities.AssociateID = Results_ContactAssociates.AssociateID LEFT JOIN  Lookup_ActivityTypes  ON  Results_Activities.ActivityType = Lookup_ActivityTypes.Code "
        Dim strRestrictions As String = "" 'Place RecStat restrictions and other general criteria here for the Primary Table
        Dim strWhere As String
        Dim strColumns As String
        Dim strSearchWhere As String = ""

        ' Every result is limited to Services activities, whatever search is active.
        strWhere = "Results_Activities.ActivityGroup='Services' "

        'Create the standard columns to display on every report
        strColumns = "SELECT distinct Results_Activities.Completed, Results_Activities.AssignedTo, Results_Activities.ActivityID, " &
                     "Results_Activities.ActivityType, Results_Activities.Priority, Results_Activities.Location, " &
                     "Results_Activities.StartDate, Results_Activities.StartTime, " & _
                     " Results_Activities.DurationTotal/60 as TotalHours, Results_Activities.Description, " &
                     "Results_Activities.ContactID, Results_Contacts.DisplayName, " &
                     " Results_Activities.AssociateID, Results_ContactAssociates.DisplayName as AssociateDisplayName, " &
                     "Results_Activities.CategoryCode as ProjectCode, " &
                     " Results_Activities.BillableActivity, Results_Activities.BillQuantity, " &
                     " results_Activities.UpdatedOn, results_Activities.Updatedby, " &
                     "Results_Activities.StartDateTime "

        'Apply Record Level Restrictions for the Primary Table to the Base Where Clause
        strRestrictions = SecurityHTML.GetRecordRestrictions(Sys, 112, "", "")

        'First check if there is a filter defined.
        If Me.Session("ServiceOrdersAdvancedSearch") IsNot Nothing AndAlso Me.ddlNamedSearch.SelectedValue.Length > 0 Then
            ' The selected value must be numeric; the blank first row uses the basic filter instead.
            Dim lngQueryID As Long = CLng(Me.ddlNamedSearch.SelectedValue)
            ' Only a positive query ID runs AdvancedFindAuto. For other IDs strSearchWhere stays
            ' empty, so only the group filter and record restrictions apply.
            If lngQueryID > 0 Then
                CommonQuery.AdvancedFindAuto(Sys, lngQueryID, m_lngTableNumber, False, False, strSearchWhere, strTables, True)
            End If
        Else
            strSearchWhere = GetBasicSearchWhere()
        End If

        ' For example, a basic search of "Results_Activities.ActivityID=5" with no restrictions
        ' gives "... WHERE Results_Activities.ActivityGroup='Services'  AND
        ' Results_Activities.ActivityID=5".
        If strSearchWhere.Length > 0 Then
            If strRestrictions.Length > 0 Then
                strColumns += "FROM " & strTables & " WHERE " & strWhere & " AND " & strSearchWhere & " AND " & strRestrictions
            Else
                strColumns += "FROM " & strTables & " WHERE " & strWhere & " AND " & strSearchWhere
            End If
        Else
            If strRestrictions.Length > 0 Then
                strColumns += "FROM " & strTables & " WHERE " & strWhere & " AND " & strRestrictions
            Else
                strColumns += "FROM " & strTables & " WHERE " & strWhere
            End If
        End If

        'Return the SQL Statement
        SetGridQuery = strColumns

    End Function

    ''' <summary>
    ''' Used by the search buttons: it rebuilds the query from the search state they just saved and
    ''' binds right away.
    ''' </summary>
    Sub PopulateGrid()
        RadGrid1.DataSource = GetDataSource()
        RadGrid1.DataBind()
    End Sub

    ''' <summary>
    ''' Opens a new connection for each call. The Using blocks dispose the adapter and connection
    ''' even if Fill throws, and any such exception reaches the caller.
    ''' </summary>
    Function GetDataSource() As DataTable
        Dim ds As DataTable = New DataTable()
        Dim strSQL As String = SetGridQuery()
        Dim connStr As String = SecurityHTML.BuildRENVARELConnectionString(Sys)
        Using Conn As SqlConnection = New SqlConnection(connStr)
            Conn.Open()
            Using da As SqlDataAdapter = New SqlDataAdapter(strSQL, Conn)
                da.Fill(ds)
            End Using
        End Using
        GetDataSource = ds
    End Function

    Protected Sub RadGrid1_DataBound(sender As Object, e As EventArgs) Handles RadGrid1.DataBound
        ' The New button's visibility is set only on the first request, based on m_bViewOnly.
        If Not Page.IsPostBack Then
            Dim masterTable As GridTableView = RadGrid1.MasterTableView
            Dim commandItem As GridCommandItem = DirectCast(masterTable.GetItems(GridItemType.CommandItem)(0), GridCommandItem)
            Dim newAct As RadButton = CType(commandItem.FindControl("cmdNew"), RadButton)
            If m_bViewOnly Then
                newAct.Visible = False
            Else
                newAct.Visible = True
            End If
        End If
        ' Any previous selection is dropped and the first row is selected, so whenever there is
        ' data exactly one row is selected, which is the state SV_Docs requires.
        RadGrid1.SelectedIndexes.Clear()

        If RadGrid1.MasterTableView.Items.Count > 0 Then
            If RadGrid1.SelectedItems.Count = 0 Then
                RadGrid1.MasterTableView.Items(0).Selected = True
            End If
        End If

    End Sub

    Protected Sub RadGrid1_ItemComand(ByVal source As Object, ByVal e As Telerik.Web.UI.GridCommandEventArgs) Handles RadGrid1.ItemCommand
        Dim urlStr As String
        Select Case e.CommandName
            Case "New"
                ' Opens a blank ServiceOrders form in Results.aspx for a new activity.
                urlStr = "~/Results.aspx?TableNumber=" & ConfigurationManager.AppSettings("ServiceOrders").ToString & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                Me.Response.Redirect(urlStr)

            Case "ExportExcel"
                RadGrid1.MasterTableView.ExportToExcel()

            Case "ExportPDF"
                RadGrid1.MasterTableView.ExportToPdf()

            Case "OpenColumn"
                ' For this command the grid puts the row's activity ID in CommandArgument.
                Dim strActID As String = CStr(e.CommandArgument)
                Me.Response.Redirect(getNavForQuickView(strActID))

            Case "SaveSettings"
                ' Writes the current grid layout through m_DatabaseStorageProvider under this
                ' user's key.
                RadPersistenceManager1.SaveState()

            Case "ClearSettings"
                ' After the stored layout is removed, the same URL is reloaded so the grid is
                ' rebuilt from its markup defaults.
                m_DatabaseStorageProvider.ClearUserSetting()
                Me.Response.Redirect(Me.Request.RawUrl)
            Case "SV_Docs"
                ' Acts only when exactly one row is selected. The six-slot array carries
                ' "ACTIVITY" in slot 1 and the row's ActivityID text in slot 2 to the popup page
                ' through session.
                If RadGrid1.SelectedItems.Count = 1 Then
                    Dim strParams(5) As String
                    strParams(1) = "ACTIVITY"
                    ' The selected item's ItemIndex locates the row in the master table, and its
                    ' ActivityID column cell supplies the text.
                    strParams(2) = RadGrid1.MasterTableView.Items(RadGrid1.SelectedItems(0).ItemIndex)("ActivityID").Text
                    Me.Session("SV_Params") = strParams
                    Dim strFeatures As String = "toolbar=no,status=no,menubar=no,location=no,scrollbars=yes,resizable=Yes,height=600,width=800"
                    ' A startup script opens SV_View2.aspx in a new 800x600 window, passing the
                    ' user string in the query string.
                    Page.ClientScript.RegisterStartupScript(Me.GetType(), "showSVWindow", String.Format("<SCRIPT>window.open('./BelnoRen/SV_View2.aspx?UserString={0}','_blank','{1}');</SCRIPT>", Sys.objSecurity.UserString, strFeatures))
                End If
            Case "SV_Notes"
        End Select
    End Sub

    ''' <summary>
    ''' The base class handles the event first. Then grid postbacks whose argument contains
    ''' RowDblClicked open that activity's form.
    ''' </summary>
    Protected Overrides Sub RaisePostBackEvent(sourceControl As IPostBackEventHandler, eventArgument As String)
        MyBase.RaisePostBackEvent(sourceControl, eventArgument)

        If (sourceControl Is RadGrid1) Then
            If eventArgument.IndexOf("RowDblClicked") <> -1 Then
                ' For example, an argument of "RowDblClicked:123" is split on ':' and gives "123".
                ' That is parsed as Integer, so a non-numeric part throws, and the result is then
                ' stored as a string.
                Dim activityID As String = Integer.Parse(eventArgument.Split(":")(1))
                Me.Response.Redirect(getNavForQuickView(activityID))
            End If
        End If
    End Sub

#Region "Search Code"
    ''' <summary>
    ''' Clearing the basic search first makes SetGridQuery take the named-query branch. If the blank
    ''' item is selected, the basic branch runs with cleared controls and returns every Services
    ''' row.
    ''' </summary>
    Protected Sub cmdSearchNamed_Click(sender As Object, e As EventArgs) Handles cmdSearchNamed.Click
        ClearBasicSearchParams()
        SaveAdvancedSearchParams()
        PopulateGrid()
    End Sub
    ''' <summary>
    ''' The saved named search is left in session, so if one exists it still drives the grid after
    ''' the reset.
    ''' </summary>
    Protected Sub cmdResetBasic_Click(sender As Object, e As EventArgs) Handles cmdResetBasic.Click
        ClearBasicSearchParams()
        PopulateGrid()
    End Sub
    Protected Sub cmdSearchBasic_Click(sender As Object, e As EventArgs) Handles cmdSearchBasic.Click
        ' Each chosen date is checked with TryParse under the current culture. A failure shows the
        ' error label and leaves the saved search and the grid unchanged.
        Dim bValid As Boolean = True
        Dim dtTemp As Date
        If dpDateStart.SelectedDate IsNot Nothing Then
            If Not Date.TryParse(dpDateStart.SelectedDate.Value, System.Globalization.CultureInfo.CurrentCulture, System.Globalization.DateTimeStyles.None, dtTemp) Then
                bValid = False
            End If
        End If
        If dpDateEnd.SelectedDate IsNot Nothing Then
            If Not Date.TryParse(dpDateEnd.SelectedDate.Value, System.Globalization.CultureInfo.CurrentCulture, System.Globalization.DateTimeStyles.None, dtTemp) Then
                bValid = False
            End If
        End If
        If bValid Then
            ClearAdvancedSearchParams()
            SaveBasicSearchParams()
            PopulateGrid()
            lblErrors.Visible = False
        Else
            lblErrors.Visible = True
            lblErrors.Text = "Invalid Date format"
        End If

    End Sub

    ''' <summary>
    ''' Joins one clause per filled-in criterion with AND, and returns an empty string when nothing
    ''' narrows the search. For example, ActivityID "12" with ChkToday unchecked gives
    ''' "Results_Activities.ActivityID=12 AND Results_Activities.StartDate &gt;= '&lt;today as
    ''' yyyyMMdd&gt;'".
    ''' </summary>
    Private Function GetBasicSearchWhere() As String
        GetBasicSearchWhere = ""
        Dim strWhere As String = ""
        Dim strTmp As String = ""
        Dim strReturn As String
        Dim strCriteria As String
        Dim strContact As String
        Dim strAA As String
        Dim strAt As String

        strTmp = ""
        strTmp = txtActivityID.Text
        If strTmp.Length > 0 Then
            strTmp = ResultsCommon.sqlEncode(strTmp.Trim)
            ' Non-numeric input becomes NULL, so "abc" yields "ActivityID=NULL", which matches no
            ' rows instead of breaking the SQL.
            strTmp = SqlNumber(strTmp)
            strWhere = strWhere & IIf(strWhere.Length > 0, " And ", "")
            strWhere = strWhere & "Results_Activities.ActivityID=" & strTmp
        End If

        strContact = Utility.CC(Me.txtContactID.Text)
        If strContact.Length > 0 Then
            strContact = ResultsCommon.sqlEncode(strContact.Trim)
            strContact = SqlNumber(strContact)
            strWhere = strWhere & IIf(strWhere.Length > 0, " AND ", "")
            strWhere = strWhere & "Results_Activities.CONTACTID = " & strContact
        End If


        ' The list's empty item gives an empty value, which adds no assigned-to filter.
        strAA = Me.ddlAssignedTo.SelectedValue
        If strAA.Length > 0 Then

            strWhere = strWhere & IIf(Len(Trim(strWhere)) > 0, " AND ", "")
            strWhere = strWhere & "Results_Activities.AssignedTo = '" & strAA & "'"

        End If

        strAt = Me.ddlActType.SelectedValue
        If strAt.Length > 0 Then

            strWhere = strWhere & IIf(Len(Trim(strWhere)) > 0, " AND ", "")
            strWhere = strWhere & "Results_Activities.ACTIVITYTYPE = '" & strAt & "'"

        End If

        ' Checking chkCompleted keeps only rows whose Completed is 'N'.
        If Me.chkCompleted.Checked Then
            strWhere = strWhere & IIf(strWhere.Length > 0, " AND ", "")
            strWhere = strWhere & "Results_Activities.Completed = 'N'"
        End If

        ' Keeps billable activities whose BilledInvoiceID is 0.
        If Me.ChkInvoice.Checked Then
            strWhere = strWhere & IIf(strWhere.Length > 0, " And ", "")
            strWhere = strWhere & " (BillableActivity =  'Y') AND (BilledInvoiceID = 0)"
        End If

        ' Unchecking ChkToday adds a lower bound of today's date. The default checked state, set
        ' by ClearBasicSearchParams, applies no date lower bound.
        If Not Me.ChkToday.Checked Then
            strWhere = strWhere & IIf(strWhere.Length > 0, " AND ", "")
            strWhere = strWhere & "Results_Activities.StartDate >= '" & Now.Date.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "'"
        End If

        ' N days gives EndDate <= today + N; for example, 7 becomes DateAdd(day,7,'<today as
        ' yyyyMMdd>'). A non-numeric entry becomes NULL through SqlNumber.
        strCriteria = Utility.CC(Me.TxtNextDays.Text)
        If strCriteria.Length > 0 Then
            strCriteria = ResultsCommon.sqlEncode(strCriteria.Trim)
            strCriteria = SqlNumber(strCriteria)
            strWhere = strWhere & IIf(strWhere.Length > 0, " And ", "")
            strWhere = strWhere & "EndDate <= DateAdd(day," & strCriteria & ",'" & Now.Date.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "')"
        End If

        ' Both bounds are inclusive: StartDate must be on or after the start date and before the
        ' day after the end date.
        If dpDateStart.SelectedDate IsNot Nothing Then
            Dim strSD As String = Utility.CC(dpDateStart.SelectedDate.Value)
            If strSD.Length > 0 Then
                strSD = ResultsCommon.sqlEncode(strSD.Trim)
                strWhere = strWhere & IIf(strWhere.Length > 0, " AND ", "")
                strWhere = strWhere & "Results_Activities.StartDate >= '" & strSD & "'"
            End If
        End If

        If dpDateEnd.SelectedDate IsNot Nothing Then
            Dim strED As String = Utility.CC(dpDateEnd.SelectedDate.Value)
            If strED.Length > 0 Then
                strED = ResultsCommon.sqlEncode(strED.Trim)
                strWhere = strWhere & IIf(strWhere.Length > 0, " AND ", "")
                ' Adding one day keeps all times on the end date. For example, an end date D gives
                ' StartDate < D+1, which includes times on D up to the end of that day.
                strWhere = strWhere & "Results_Activities.StartDate < DATEADD(day, 1, '" & strED & "')"
            End If
        End If

        strReturn = strWhere
        GetBasicSearchWhere = strReturn
    End Function

    ''' <summary>
    ''' Accepts only text that Long.TryParse reads as a whole number, such as " 42", which returns
    ''' "42" in invariant form. Text such as "4.5" or an empty string returns the SQL literal NULL.
    ''' </summary>
    Private Shared Function SqlNumber(ByVal strValue As String) As String
        Dim lngValue As Long
        If Long.TryParse(strValue, lngValue) Then
            SqlNumber = lngValue.ToString(System.Globalization.CultureInfo.InvariantCulture)
        Else
            SqlNumber = "NULL"
        End If
    End Function

    ''' <summary>
    ''' Restores the defaults: everything empty, and ChkToday checked so there is no date lower
    ''' bound. It also removes the saved basic search, so SetGridQuery and Page_Load no longer see
    ''' it.
    ''' </summary>
    Private Sub ClearBasicSearchParams()
        chkCompleted.Checked = False
        ChkToday.Checked = True
        ChkInvoice.Checked = False
        TxtNextDays.Text = ""
        txtActivityID.Text = ""
        Dim dtClear As Nullable(Of Date)
        dpDateStart.SelectedDate = dtClear
        dpDateEnd.SelectedDate = dtClear
        ddlAssignedTo.ClearSelection()
        txtContactID.Text = ""
        ddlActType.ClearSelection()
        TxtProjectCode.Text = ""
        lblErrors.Visible = False
        Me.Session.Remove("ServiceOrdersBasicSearch")
    End Sub

    ''' <summary>
    ''' Saved values come back as strings: "True" and "False" convert back to Boolean. A date saved
    ''' as Nothing fails TryParse, so that picker stays empty. The saved dropdown values must still
    ''' be among the bound items.
    ''' </summary>
    Private Sub SetBasicSearchParams()
        If Me.Session("ServiceOrdersBasicSearch") IsNot Nothing Then
            Dim objSavedParams As Dictionary(Of String, String) = CType(Me.Session("ServiceOrdersBasicSearch"), Dictionary(Of String, String))
            Me.chkCompleted.Checked = CType(objSavedParams("chkCompleted"), Boolean)
            Me.ChkToday.Checked = CType(objSavedParams("ChkToday"), Boolean)
            Me.ChkInvoice.Checked = CType(objSavedParams("ChkInvoice"), Boolean)
            Me.TxtNextDays.Text = objSavedParams("TxtNextDays")
            Me.txtActivityID.Text = objSavedParams("txtActivityID")
            Dim dteTemp As Date
            If Date.TryParse(objSavedParams("dpDateStart"), System.Globalization.CultureInfo.CurrentCulture, System.Globalization.DateTimeStyles.None, dteTemp) Then
                Me.dpDateStart.SelectedDate = dteTemp
            End If
            If Date.TryParse(objSavedParams("dpDateEnd"), System.Globalization.CultureInfo.CurrentCulture, System.Globalization.DateTimeStyles.None, dteTemp) Then
                Me.dpDateEnd.SelectedDate = dteTemp
            End If
            Me.ddlAssignedTo.SelectedValue = objSavedParams("ddlAssignedTo")
            Me.txtContactID.Text = objSavedParams("txtContactID")
            Me.ddlActType.SelectedValue = objSavedParams("ddlActType")
            Me.TxtProjectCode.Text = objSavedParams("TxtProjectCode")
        End If
    End Sub

    ''' <summary>
    ''' Every value is stored as a string. Booleans become "True" or "False", and an unset date
    ''' picker stores Nothing, which SetBasicSearchParams skips.
    ''' </summary>
    Private Sub SaveBasicSearchParams()
        Dim objSaveParms As New Dictionary(Of String, String)
        objSaveParms.Add("chkCompleted", Me.chkCompleted.Checked)
        objSaveParms.Add("ChkToday", Me.ChkToday.Checked)
        objSaveParms.Add("ChkInvoice", Me.ChkInvoice.Checked)
        objSaveParms.Add("TxtNextDays", Me.TxtNextDays.Text)
        objSaveParms.Add("txtActivityID", Me.txtActivityID.Text)
        objSaveParms.Add("dpDateStart", IIf(Me.dpDateStart.SelectedDate IsNot Nothing, Me.dpDateStart.SelectedDate, Nothing))
        objSaveParms.Add("dpDateEnd", IIf(Me.dpDateEnd.SelectedDate IsNot Nothing, Me.dpDateEnd.SelectedDate, Nothing))
        objSaveParms.Add("ddlAssignedTo", Me.ddlAssignedTo.SelectedValue)
        objSaveParms.Add("txtContactID", Me.txtContactID.Text)
        objSaveParms.Add("ddlActType", Me.ddlActType.SelectedValue)
        objSaveParms.Add("TxtProjectCode", Me.TxtProjectCode.Text)
        Me.Session("ServiceOrdersBasicSearch") = objSaveParms
    End Sub

    ''' <summary>
    ''' Deselects the named query and drops the saved ID, so SetGridQuery falls back to the basic
    ''' filter.
    ''' </summary>
    Private Sub ClearAdvancedSearchParams()
        Me.ddlNamedSearch.ClearSelection()
        Me.Session.Remove("ServiceOrdersAdvancedSearch")
    End Sub
    ''' <summary>
    ''' The saved ID must still be one of the bound items in ddlNamedSearch.
    ''' </summary>
    Private Sub SetAdvancedSearchParams()
        If Me.Session("ServiceOrdersAdvancedSearch") IsNot Nothing Then
            Me.ddlNamedSearch.SelectedValue = CStr(Me.Session("ServiceOrdersAdvancedSearch"))
        End If
    End Sub
    ''' <summary>
    ''' Only the selected value is stored. An empty value still creates the key, but SetGridQuery
    ''' ignores it because the value is empty.
    ''' </summary>
    Private Sub SaveAdvancedSearchParams()
        Me.Session("ServiceOrdersAdvancedSearch") = Me.ddlNamedSearch.SelectedValue
    End Sub
#End Region

End Class
