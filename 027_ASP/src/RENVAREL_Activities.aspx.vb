' Lists activity records in a Telerik grid, with a basic search form, a named (advanced) search
' list, Excel and PDF export, per-user saved grid layouts and links to each record's form.
' Page_Load checks security, binds the lookup drop-downs on first load and restores whichever
' search the session last held. The grid's NeedDataSource event calls GetDataSource, which builds
' its SQL through SetGridQuery. Basic and advanced searches exclude each other: each search button
' clears the other's session key before saving its own, and SetGridQuery checks the advanced key
' first. GetBasicSearchWhere fills m_BasicSearchParameters, which GetDataSource attaches to the
' command, so the SQL must be built before the parameters are read.
Imports Telerik.Web.UI
Imports System.Web.UI.WebControls
Imports CustomControls
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports CommonSystem
Imports CommonDBLayer
Imports Telerik.Web.UI.PersistenceFramework
Imports System.Data.SqlClient
Imports System.Configuration

Partial Public Class RENVAREL_Activities
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Filled by ResultsCommon.SetSys in Page_Load and read by most handlers; RadGrid1_ItemCreated
    ''' checks it for Nothing before use.
    ''' </summary>
    Dim Sys As clsSystem
    ''' <summary>
    ''' Screen number read from the ActivitiesNameSearch app setting. It filters the named searches
    ''' in QBProperties, forms the "QBID" session key and is passed to CommonQuery.AdvancedFindAuto.
    ''' </summary>
    Private m_lngTableNumber As Int32 = 0
    ''' <summary>
    ''' Passed to ValidUser in Page_Load; RadGrid1_DataBound hides the New button while it is True.
    ''' </summary>
    Private m_bViewOnly As Boolean = True
    ''' <summary>
    ''' Created on every load, post-backs included, so the SaveSettings and ClearSettings grid
    ''' commands always have a provider for the current user key.
    ''' </summary>
    Private m_DatabaseStorageProvider As DatabaseStorageProvider
    ''' <summary>
    ''' Emptied at the start of each SetGridQuery and filled by GetBasicSearchWhere. GetDataSource
    ''' adds its contents to the adapter command, so the parameters match the SQL text built in the
    ''' same call.
    ''' </summary>
    Private m_BasicSearchParameters As New List(Of SqlParameter)

    ''' 
    '''<summary>Page load event.</summary>
    ''' 
    ''' 
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim bValid As Boolean

        ' When the IsiPad session flag is true, the splitter height is cut to 400 and the grid
        ' shows 10 rows per page.
        If Session("IsiPad") Then
            RadSplitter1.Height = 400
            RadGrid1.PageSize = 10
        End If

        ' SetSys fills Sys. A false result or a missing security object sends the user to the
        ' security activity before anything else reads Sys.
        bValid = ResultsCommon.SetSys(Me, Sys)
        If bValid = False Or Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
        Else
            ResultsCommon.SetLicensingValues(Sys)
            If Sys.objSecurity.ValidUser(1043, m_bViewOnly) = False Then
                Response.Redirect(String.Concat("Unauthorized.aspx?UserString=", Sys.objSecurity.UserString), True)
            Else

                ' The request history starts over on each load of this page. Counter is reset to 0
                ' and becomes the key of a new SortedList whose only entry is the server host
                ' joined to this request's raw URL; any earlier requestString list is replaced.
                Session("Counter") = 0
                If Page.Session("requestString") IsNot Nothing Then
                    Session("requestString") = Nothing
                End If
                Dim requestList As New SortedList
                requestList.Add(Session("Counter"), MainWeb.SysSWServerHost + Sys.WebParent.request.rawURL)
                Session("requestString") = requestList
                ' If the setting is absent, ToString throws; if it is not numeric, CInt throws.
                m_lngTableNumber = CInt(ConfigurationManager.AppSettings.Item("ActivitiesNameSearch").ToString)


                Dim strConnect As String = SecurityHTML.BuildRENVARELConnectionString(Sys)
                Dim strSQL As String
                Dim strQueryParams As String
                Dim bReturning As Boolean
                Dim bBasicSearch As Boolean

                ' Grid layouts are stored per user, so user ID 42 reads and writes the key
                ' "42_RENVAREL_Activities".
                m_DatabaseStorageProvider = New DatabaseStorageProvider(Sys, CStr(Sys.objSecurity.UserID & "_RENVAREL_Activities"))
                RadPersistenceManager1.StorageProvider = m_DatabaseStorageProvider


                ' Drop-downs, search restore and the saved layout are handled only on the first
                ' load; post-backs keep control values from view state.
                If Not IsPostBack Then
                    strSQL = ""
                    bBasicSearch = True

                    ' The first SELECT adds a row with empty RowID and QueryID, which gives the
                    ' list an empty choice. Only searches for this screen are listed, excluding
                    ' QueryID '-New-'; because bBasicSearch is True here, QueryType must equal
                    ' 'S'. Searches with a non-zero QBTemp appear only to the user whose security
                    ' RowID owns them.
                    strSQL = "SELECT '' as RowID,  '' as QueryID, 0 as QBTemp " & _
                        "UNION " & _
                        "SELECT RowID, QueryID, QBTemp " & _
                        "FROM QBProperties " & _
                        "WHERE QueryID <> '-New-' AND ScreenNum = " & m_lngTableNumber.ToString & " AND QueryType " & IIf(bBasicSearch, "=", "<>") & " 'S' " & _
                        "AND (IsNull(QBTemp,0) = 0 OR SecUsers_RowID = " & Sys.objSecurity.RowID & ") " & _
                        "ORDER BY QBTemp DESC, QueryID"
                    SqlNamedSearch.ConnectionString = strConnect
                    SqlNamedSearch.SelectCommand = strSQL
                    ddlNamedSearch.DataBind()

                    SqlAssignedTo.ConnectionString = strConnect
                    ddlAssignedTo.DataBind()
                    SqlActivityType.ConnectionString = strConnect
                    ddlActType.DataBind()
                    SqlActivityStatus.ConnectionString = strConnect
                    ddlStatus.DataBind()

                    ' The query ID comes first from the XSession value keyed "QBID" plus the table
                    ' number (table 5 gives "QBID5"). When that is empty, it falls back to the
                    ' QueryID request value.
                    strQueryParams = Utility.CC(Sys.WebParent.XSession.Value("QBID" & m_lngTableNumber))
                    If String.IsNullOrEmpty(strQueryParams) Then
                        strQueryParams = UtilityWeb.GetCgiValue(Sys, "QueryID")
                    End If
                    ' Only return=y keeps the stored searches. Any other value, or none, clears
                    ' both the basic and the advanced session state, so a fresh visit starts with
                    ' default filters.
                    bReturning = Request.QueryString("return") = "y"

                    If bReturning = False Then
                        'start fresh
                        ClearBasicSearchParams()
                        ClearAdvancedSearchParams()
                    End If

                    'Users could select their tasks by URL.
                    ddlAssignedTo.DataBind()

                    ' viewmode=my selects the current user in the assigned-to list, ticks
                    ' Completed and saves the result as the basic search, which the restore step
                    ' below then reads back.
                    If Request.QueryString("viewmode") = "my" Then
                        ' A user who is not in the list is passed over.
                        If ddlAssignedTo.Items.FindByValue(Sys.objSecurity.ProperUserID) IsNot Nothing Then
                            ddlAssignedTo.Items.FindByValue(Sys.objSecurity.ProperUserID).Selected = True
                        End If
                        ' A ticked Completed box makes GetBasicSearchWhere require Completed =
                        ' 'N', so only open activities are listed.
                        chkCompleted.Checked = True
                        SaveBasicSearchParams()
                        lblHeading.Text = "My To-Do List"
                    End If

                    'Restore search parameters
                    If Session("ActivitiesBasicSearch") IsNot Nothing Then
                        ' The basic key is checked first, so when both keys exist, the basic
                        ' fields are restored on the form.
                        SetBasicSearchParams()
                    ElseIf Session("ActivitiesAdvancedSearch") IsNot Nothing Then
                        SetAdvancedSearchParams()

                    Else
                        If strQueryParams.Trim.Length > 0 Then
                            ' The value is parsed as an integer, so "007" becomes "7" and matches the
                            ' item value. Text that is not numeric is ignored.
                            Dim intQueryID As Integer
                            Dim oQBItem As ListItem = Nothing
                            ' The selection is tried only when the text parses as an integer and
                            ' that number is a value in the named search list.
                            If Integer.TryParse(strQueryParams, intQueryID) Then oQBItem = ddlNamedSearch.Items.FindByValue(CStr(intQueryID))
                            If Not oQBItem Is Nothing Then
                                oQBItem.Selected = True
                                ' Saving makes this named search the active one that SetGridQuery
                                ' uses when the grid asks for data.
                                SaveAdvancedSearchParams()
                            End If
                        End If
                    End If

                    'load saved grid preferences.
                    If m_DatabaseStorageProvider.HasDefinedSetting Then
                        ' A layout is loaded only when one is stored under this user's key;
                        ' otherwise the grid keeps the layout defined in its markup.
                        RadPersistenceManager1.LoadState()
                    End If

                End If ' not ispostback
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds an app-relative link that opens one activity in Results.aspx in edit, form-only mode,
    ''' using the Activities table number from app settings. The ID is placed into the WhereClause
    ''' as given, so "15" yields WhereClause=(Results_Activities.ActivityID=15).
    ''' </summary>
    Public Function getNavForQuickView(ByVal ActivityID As String) As String
        Dim str As String
        str = "~/Results.aspx?TableNumber=" + (System.Configuration.ConfigurationManager.AppSettings("Activities").ToString) + "&WhereClause=(Results_Activities.ActivityID=" + (ActivityID) + ")&UserString=" + (Sys.objSecurity.UserString) + "&ActType=Edit&FormOnly=Y"
        Return str
    End Function

    Protected Sub RadGrid1_ItemCreated(sender As Object, e As Telerik.Web.UI.GridItemEventArgs) Handles RadGrid1.ItemCreated
        ' ItemCreated fires for every grid item; only the command toolbar is changed here.
        If TypeOf e.Item Is GridCommandItem Then
            Dim tbItem As GridCommandItem = TryCast(e.Item, GridCommandItem)

            ' The mass-update button and the selection checkbox column are shown only when
            ' AllowMassUpdate is true; otherwise they keep their markup settings.
            If Not Sys Is Nothing AndAlso Not Sys.objSecurity Is Nothing AndAlso Sys.objSecurity.AllowMassUpdate = True Then
                Dim massUpdateButton As Telerik.Web.UI.RadButton = DirectCast(tbItem.FindControl("cmdMassUpdate"), Telerik.Web.UI.RadButton)
                massUpdateButton.Visible = True
                RadGrid1.MasterTableView.GetColumn("ClientSelectColumn").Display = Sys.objSecurity.AllowMassUpdate
            End If

            Dim rbExcel As Telerik.Web.UI.RadButton = DirectCast(tbItem.FindControl("cmdExportExcel"), Telerik.Web.UI.RadButton)
            ' Export buttons are registered for full post-backs because exporting writes a file to
            ' the response, which a partial (AJAX) update cannot deliver.
            ScriptManager.GetCurrent(Page).RegisterPostBackControl(rbExcel)
            Dim rbPDF As Telerik.Web.UI.RadButton = DirectCast(tbItem.FindControl("cmdExportPDF"), Telerik.Web.UI.RadButton)
            ScriptManager.GetCurrent(Page).RegisterPostBackControl(rbPDF)


            ' The document button appears only when a BelnoRenID is configured. This query runs
            ' every time a command item is created.
            If Sys IsNot Nothing Then
                Dim arr As New Arrayset
                Dim selectStr As String = "Select BelnoRenID From Results_SystemConfiguration"
                Dim bValid As Boolean
                bValid = Sys.objCommonDB.OpenArraySet(selectStr, arr)
                If bValid = True Then
                    ' A failed query, an empty result or an empty BelnoRenID leaves rtbSV at its
                    ' markup visibility.
                    If Not arr.IsEmptySet AndAlso Not String.IsNullOrEmpty(CType(arr.DefField("BelnoRenID").Value(-1), String)) Then
                        tbItem.FindControl("rtbSV").Visible = True
                    End If
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' The grid raises this whenever it needs rows (first bind, paging, sorting, rebind), and each
    ''' time the query is rebuilt from the current controls and session state.
    ''' </summary>
    Protected Sub RadGrid1_NeedDataSource(ByVal source As Object, ByVal e As Telerik.Web.UI.GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource
        RadGrid1.DataSource = GetDataSource()
    End Sub

    ''' <summary>
    ''' LEFT JOINs attach contacts, associates, activity types and statuses, so activities that lack
    ''' any of these links are still returned. The result is the SELECT list plus FROM, with the
    ''' search condition and the administrator restrictions joined by AND when both are present.
    ''' </summary>
    Private Function SetGridQuery() As String
        Dim strCoreT As String
        strCoreT = "Results_Activities " & _
                    "LEFT JOIN " & _
                    " Results_Contacts " & _
                    " ON " & _
                    " Results_Activities.ContactID = " & _
                    " Results_Contacts.ContactID " & _
                    "LEFT JOIN " & _
                    " Results_ContactAssociates " & _
                    " ON " & _
                    " Results_Activities.AssociateID = " & _
                    "Results_ContactAssociates.AssociateID " & _
                    "LEFT JOIN " & _
                    " Lookup_ActivityTypes " & _
                    " ON " & _
                    " Results_Activities.ActivityType = " & _
                    "Lookup_ActivityTypes.Code " & _
                    "LEFT JOIN " & _
                    " Lookup_ActivityStatus " & _
                    " ON " & _
                    " Results_Activities.ActivityStatus = " & _
                    "Lookup_ActivityStatus.Code "
        Dim strRest As String = ""
        Dim strSQL As String
        Dim strWhere As String = ""

        ' A fresh list is needed on every call. PopulateGrid and NeedDataSource can both run in
        ' one request, and reusing the list would add duplicate parameter names to the command,
        ' which SQL Server rejects.
        m_BasicSearchParameters = New List(Of SqlParameter)

        ' DISTINCT drops duplicate rows the joins can produce. TotalHours is DurationTotal divided
        ' by 60, so 120 becomes 2.
        strSQL = "SELECT distinct Results_Activities.Completed, Results_Activities.ActivityStatus, Results_Activities.AssignedTo, Results_Activities.ActivityID, Results_Activities.ActivityType, Results_Activities.Priority, " & _
        "Results_Activities.StartDateTime, Results_Activities.Location, Results_Activities.StartDate, Results_Activities.StartTime,  Results_Activities.DurationTotal/60 as TotalHours, " & _
        "Results_Activities.Description, Results_Activities.ContactID, Results_Contacts.DisplayName,  Results_Activities.AssociateID, Results_ContactAssociates.DisplayName as DisplayName1, " & _
        "Results_Activities.CategoryCode as ProjectCode,  Results_Activities.BillableActivity, Results_Activities.BillQuantity,  " & _
        "results_Activities.UpdatedOn, results_Activities.Updatedby, Results_Activities.BilledInvoiceID "

        'get any permanent where clause forced by administrators.
        strRest = SecurityHTML.GetRecordRestrictions(Sys, 57, "", "")

        'if we are returning from an advanced search, processing should start there
        If Not Session("ActivitiesAdvancedSearch") Is Nothing Then
            ' When the empty item is selected or the value does not parse, lngQueryID stays 0 and
            ' strWhere stays empty, so only the record restrictions filter the rows.
            Dim lngQueryID As Int64 = 0
            Long.TryParse(ddlNamedSearch.SelectedValue, lngQueryID)
            If lngQueryID > 0 Then
                CommonQuery.AdvancedFindAuto(Sys, lngQueryID, m_lngTableNumber, False, False, strWhere, strCoreT, True)
            End If
        Else
            'basic search, special computation for where clauses.
            strWhere = GetBasicSearchWhere()
        End If


        ' All four combinations are handled. A search condition "Results_Activities.Completed =
        ' 'N'" plus a restriction R gives "... FROM <joins> WHERE Results_Activities.Completed =
        ' 'N' AND R". With neither, every joined row is returned.
        If strWhere.Length > 0 Then
            If strRest.Length > 0 Then
                strSQL = String.Concat(strSQL, "FROM ", strCoreT, " WHERE ", strWhere, " AND ", strRest)
            Else
                strSQL = String.Concat(strSQL, "FROM ", strCoreT, " WHERE ", strWhere)
            End If
        Else
            If strRest.Length > 0 Then
                strSQL = String.Concat(strSQL, "FROM ", strCoreT, " WHERE ", strRest)
            Else
                strSQL = String.Concat(strSQL, "FROM ", strCoreT)
            End If
        End If
        Return strSQL
    End Function

    ''' <summary>
    ''' Used by the search buttons to rebind at once with the new criteria, instead of waiting for
    ''' NeedDataSource.
    ''' </summary>
    Public Sub PopulateGrid()
        RadGrid1.DataSource = GetDataSource()
        RadGrid1.DataBind()
    End Sub

    Public Function GetDataSource() As DataTable
        Dim dt As New DataTable()
        ' SetGridQuery must run before the parameter list is read below, because building the
        ' basic WHERE clause is what fills that list.
        Dim strSQL As String = SetGridQuery()
        Dim strConnect As String = SecurityHTML.BuildRENVARELConnectionString(Sys)
        Using sqlConnection1 As New SqlClient.SqlConnection(strConnect)
            sqlConnection1.Open()
            Using adapter As New SqlDataAdapter(strSQL, sqlConnection1)
                ' The list holds only parameters for basic-search fields that had values; an
                ' advanced search or empty fields add an empty array.
                adapter.SelectCommand.Parameters.AddRange(m_BasicSearchParameters.ToArray())
                adapter.Fill(dt)
            End Using
        End Using
        Return dt
    End Function
    Protected Sub RadGrid1_DataBound(sender As Object, e As EventArgs) Handles RadGrid1.DataBound
        ' The New button's visibility is set only on the first load; on post-backs it keeps the
        ' value from view state.
        If Not IsPostBack Then
            Dim commandItem As GridCommandItem = DirectCast(RadGrid1.MasterTableView.GetItems(GridItemType.CommandItem)(0), GridCommandItem)
            Dim btnNew As Telerik.Web.UI.RadButton = DirectCast(commandItem.FindControl("cmdNew"), Telerik.Web.UI.RadButton)
            If m_bViewOnly Then
                btnNew.Visible = False
            Else
                btnNew.Visible = True
            End If
        End If


        ' After each bind the selection is reset and the first row is selected when rows exist, so
        ' SV_Docs, which needs exactly one selected row, works without a click.
        RadGrid1.SelectedIndexes.Clear()
        If RadGrid1.MasterTableView.Items.Count > 0 AndAlso RadGrid1.SelectedItems.Count = 0 Then
            RadGrid1.MasterTableView.Items(0).Selected = True
        End If
    End Sub

    Protected Sub RadGrid1_ItemComand(source As Object, e As GridCommandEventArgs) Handles RadGrid1.ItemCommand
        ' Each command name comes from a button or link in the grid markup.
        Select Case e.CommandName
            Case "New"
                Dim str As String = "~/Results.aspx?TableNumber=" + (System.Configuration.ConfigurationManager.AppSettings("Activities").ToString) + "&UserString=" + (Sys.objSecurity.UserString) + "&Activity=NEW&FormOnly=Y"
                Response.Redirect(str)
            Case "ExportExcel"
                RadGrid1.MasterTableView.ExportToExcel()
            Case "ExportPDF"
                RadGrid1.MasterTableView.ExportToPdf()


            Case "OpenColumn"
                Dim ActivityID As String = CStr(e.CommandArgument)
                Response.Redirect(getNavForQuickView(ActivityID))

            Case "SaveSettings"
                RadPersistenceManager1.SaveState()

            Case "ClearSettings"
                m_DatabaseStorageProvider.ClearUserSetting()
                ' Redirecting to the same URL reloads the page so the cleared layout is not
                ' applied again from the current view state.
                Response.Redirect(Request.RawUrl)
            Case "SV_Docs"

                ' Runs only with exactly one selected row. The six-slot array gets "ACTIVITY" at
                ' index 1 and the row's ActivityID cell text at index 2, and is handed to SV_View2
                ' through the SV_Params session value; a startup script opens that page in an 800
                ' by 600 window.
                If RadGrid1.SelectedItems.Count = 1 Then
                    Dim objParameters(5) As String
                    objParameters(1) = "ACTIVITY"
                    objParameters(2) = RadGrid1.MasterTableView.Items(RadGrid1.SelectedItems(0).ItemIndex)("ActivityID").Text
                    Session("SV_Params") = objParameters

                    Dim strWindowAttributes As String = "toolbar=no,status=no,menubar=no,location=no,scrollbars=yes,resizable=Yes,height=600,width=800"
                    Page.ClientScript.RegisterStartupScript(Me.GetType(), "showSVWindow", String.Format("<SCRIPT>window.open('./BelnoRen/SV_View2.aspx?UserString={0}','_blank','{1}');</SCRIPT>", Sys.objSecurity.UserString, strWindowAttributes))
                End If

            Case "SV_Notes"

        End Select
    End Sub

    ''' <summary>
    ''' Base handling runs first so normal post-back events still fire. A grid argument such as
    ''' "RowDblClicked:0015" is split on ':' and the second part is parsed, giving "15", which is
    ''' used as the activity ID in the quick-view link. Int32.Parse throws if that part is not
    ''' numeric.
    ''' </summary>
    Protected Overrides Sub RaisePostBackEvent(ByVal sourceControl As System.Web.UI.IPostBackEventHandler, ByVal eventArgument As String)
        MyBase.RaisePostBackEvent(sourceControl, eventArgument)
        If sourceControl Is RadGrid1 Then
            If eventArgument.IndexOf("RowDblClicked") <> -1 Then
                Dim rowIndex As String
                'rowIndex is available in the event argument
                rowIndex = CStr(Int32.Parse(eventArgument.Split(Char.Parse(":"))(1)))
                Response.Redirect(getNavForQuickView(rowIndex))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the basic fields and their session key, stores the chosen named search as the
    ''' advanced state, and then rebinds.
    ''' </summary>
    Protected Sub cmdSearchNamed_Click(sender As Object, e As EventArgs) Handles cmdSearchNamed.Click
        ClearBasicSearchParams()
        SaveAdvancedSearchParams()
        PopulateGrid()
    End Sub
    ''' <summary>
    ''' Only the basic fields and their session key are cleared; a stored advanced search, if any,
    ''' still drives SetGridQuery.
    ''' </summary>
    Protected Sub cmdResetBasic_Click(sender As Object, e As EventArgs) Handles cmdResetBasic.Click
        ClearBasicSearchParams()
        PopulateGrid()
    End Sub
    ''' <summary>
    ''' Each selected date is turned into text and parsed back with the current culture. If either
    ''' date fails, the search is blocked and the error label is shown, and the grid and the saved
    ''' basic state stay unchanged.
    ''' </summary>
    Protected Sub cmdSearchBasic_Click(sender As Object, e As EventArgs) Handles cmdSearchBasic.Click
        Dim dt As DateTime
        Dim bValid As Boolean = True

        ' The advanced state is cleared before validation, so it is dropped even when the dates
        ' are rejected.
        ClearAdvancedSearchParams()

        If dpDateStart.SelectedDate.HasValue Then
            If Not DateTime.TryParse(CStr(dpDateStart.SelectedDate.Value),
                                     Globalization.CultureInfo.CurrentCulture,
                                     Globalization.DateTimeStyles.None, dt) Then
                bValid = False
            End If
        End If
        If dpDateEnd.SelectedDate.HasValue Then
            If Not DateTime.TryParse(CStr(dpDateEnd.SelectedDate.Value),
                                     Globalization.CultureInfo.CurrentCulture,
                                     Globalization.DateTimeStyles.None, dt) Then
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


    Private Function GetBasicSearchWhere() As String
        Dim strWhere As String = ""
        Dim strAdvWhere As String = ""
        Dim strActivityID As String
        Dim strContactID As String
        Dim strAssignedTo As String
        Dim strActType As String
        Dim strStatus As String
        Dim strNextDays As String
        Dim strStartDate As String
        Dim strEndDate As String

        strActivityID = ""

        strActivityID = txtActivityID.Text
        If strActivityID.Length > 0 Then
            strActivityID = ResultsCommon.sqlEncode((strActivityID.Trim))
            ' Long.Parse turns "012" into "12" and throws FormatException on non-numeric text,
            ' which nothing here catches; the contact ID and next-days fields behave the same way.
            strActivityID = Long.Parse(strActivityID).ToString()
            strAdvWhere = String.Concat(strAdvWhere, IIf(strAdvWhere.Length > 0, " And ", ""))
            strAdvWhere = String.Concat(strAdvWhere, "Results_Activities.ActivityID=", strActivityID)
        End If

        Dim strProjectCode As String = TxtProjectCode.Text
        If strProjectCode.Length > 0 Then
            strProjectCode = strProjectCode.Trim
            strAdvWhere = String.Concat(strAdvWhere, IIf(strAdvWhere.Length > 0, " AND ", ""))
            ' The appended '%' makes this a prefix match, so "AB" matches the codes "AB" and
            ' "ABC".
            strAdvWhere = String.Concat(strAdvWhere, "Results_Activities.CATEGORYCODE LIKE @ProjectCode + '%'")
            m_BasicSearchParameters.Add(New SqlParameter("@ProjectCode", strProjectCode))
        End If

        strContactID = Utility.CC(txtContactID.Text)
        If strContactID.Length > 0 Then
            strContactID = ResultsCommon.sqlEncode(strContactID.Trim)
            strContactID = Long.Parse(strContactID).ToString()
            strAdvWhere = String.Concat(strAdvWhere, IIf(strAdvWhere.Length > 0, " AND ", ""))
            strAdvWhere = String.Concat(strAdvWhere, "Results_Activities.CONTACTID = ", strContactID)
        End If

        strAssignedTo = ddlAssignedTo.SelectedValue
        If strAssignedTo.Length > 0 Then
            strAdvWhere = String.Concat(strAdvWhere, IIf(Len(Trim$(strAdvWhere)) > 0, " AND ", ""))
            strAdvWhere = String.Concat(strAdvWhere, "Results_Activities.AssignedTo = @AssignedTo")
            m_BasicSearchParameters.Add(New SqlParameter("@AssignedTo", strAssignedTo))
        End If

        strActType = ddlActType.SelectedValue
        If strActType.Length > 0 Then
            strAdvWhere = String.Concat(strAdvWhere, IIf(Len(Trim$(strAdvWhere)) > 0, " AND ", ""))
            strAdvWhere = String.Concat(strAdvWhere, "Results_Activities.ACTIVITYTYPE = @ActivityType")
            m_BasicSearchParameters.Add(New SqlParameter("@ActivityType", strActType))
        End If

        strStatus = ddlStatus.SelectedValue
        If strStatus.Length > 0 Then
            strAdvWhere = String.Concat(strAdvWhere, IIf(Len(Trim$(strAdvWhere)) > 0, " AND ", ""))
            strAdvWhere = String.Concat(strAdvWhere, "Results_Activities.ACTIVITYStatus = @ActivityStatus")
            m_BasicSearchParameters.Add(New SqlParameter("@ActivityStatus", strStatus))
        End If

        If chkCompleted.Checked Then
            strAdvWhere = String.Concat(strAdvWhere, IIf(strAdvWhere.Length > 0, " AND ", ""))
            strAdvWhere &= "Results_Activities.Completed = 'N'"
        End If

        If ChkInvoice.Checked Then
            strAdvWhere = String.Concat(strAdvWhere, IIf(strAdvWhere.Length > 0, " And ", ""))
            ' Keeps billable activities that have no invoice yet, meaning BilledInvoiceID is 0.
            strAdvWhere &= " (BillableActivity =  'Y') AND (BilledInvoiceID = 0)"
        End If

        If ChkToday.Checked Then
        Else
            strAdvWhere = String.Concat(strAdvWhere, IIf(strAdvWhere.Length > 0, " AND ", ""))
            strAdvWhere = String.Concat(strAdvWhere, "Results_Activities.StartDate = '", Now.Date.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture), "'")
        End If

        strNextDays = Utility.CC((TxtNextDays.Text))
        If strNextDays.Length > 0 Then
            strNextDays = ResultsCommon.sqlEncode((strNextDays.Trim))
            strNextDays = Long.Parse(strNextDays).ToString()
            strAdvWhere = String.Concat(strAdvWhere, IIf(strAdvWhere.Length > 0, " And ", ""))
            ' A value of 3 keeps rows whose EndDate is no later than three days after today, with
            ' the date written as invariant MM/dd/yyyy.
            strAdvWhere = String.Concat(strAdvWhere, "EndDate <= DateAdd(day,", strNextDays, ",'", Now.Date.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture), "')")
        End If

        If dpDateStart.SelectedDate.HasValue Then
            strStartDate = Utility.CC(dpDateStart.SelectedDate.Value)
            If strStartDate.Length > 0 Then
                strStartDate = strStartDate.Trim
                strAdvWhere = String.Concat(strAdvWhere, IIf(strAdvWhere.Length > 0, " AND ", ""))
                ' Both date bounds are exclusive (> and <), and the values are sent as string
                ' parameters.
                strAdvWhere = String.Concat(strAdvWhere, "Results_Activities.StartDate > @StartDate")
                m_BasicSearchParameters.Add(New SqlParameter("@StartDate", strStartDate))

            End If
        End If
        'strEndDate
        If dpDateEnd.SelectedDate.HasValue Then
            strEndDate = Utility.CC(dpDateEnd.SelectedDate.Value)
            If strEndDate.Length > 0 Then
                strEndDate = strEndDate.Trim
                strAdvWhere = String.Concat(strAdvWhere, IIf(strAdvWhere.Length > 0, " AND ", ""))
                strAdvWhere = String.Concat(strAdvWhere, "Results_Activities.StartDate < @EndDate")
                m_BasicSearchParameters.Add(New SqlParameter("@EndDate", strEndDate))

            End If
        End If

        Return strAdvWhere
    End Function
    ''' <summary>
    ''' Returns every basic field to its default, with ChkToday ticked and the rest empty or
    ''' unticked. The session key is removed so the restore step in Page_Load does not bring the old
    ''' values back.
    ''' </summary>
    Private Sub ClearBasicSearchParams()
        chkCompleted.Checked = False
        dpDateStart.SelectedDate = Nothing
        dpDateEnd.SelectedDate = Nothing
        ddlAssignedTo.ClearSelection()
        ddlActType.ClearSelection()
        ddlStatus.ClearSelection()
        txtContactID.Text = ""
        TxtProjectCode.Text = ""
        TxtNextDays.Text = ""
        txtActivityID.Text = ""
        ChkInvoice.Checked = False
        ChkToday.Checked = True
        lblErrors.Visible = False
        Session.Remove("ActivitiesBasicSearch")
    End Sub

    Private Sub SetBasicSearchParams()
        If Session("ActivitiesBasicSearch") IsNot Nothing Then
            ' Keys must match those written by SaveBasicSearchParams; a missing key throws
            ' KeyNotFoundException. An empty stored date fails TryParse and leaves that picker
            ' unchanged.
            Dim dbState As Dictionary(Of String, String) = CType(Session("ActivitiesBasicSearch"), Dictionary(Of String, String))
            Dim dt As DateTime
            chkCompleted.Checked = CBool(dbState("chkCompleted"))

            If DateTime.TryParse(dbState("dpDateStart"), Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, dt) Then
                dpDateStart.SelectedDate = dt
            End If
            If DateTime.TryParse(dbState("dpDateEnd"), Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, dt) Then
                dpDateEnd.SelectedDate = dt
            End If

            ddlAssignedTo.SelectedValue = dbState("ddlAssignedTo")
            ddlActType.SelectedValue = dbState("ddlActType")
            txtContactID.Text = dbState("txtContactID")
            TxtProjectCode.Text = dbState("TxtProjectCode")
            TxtNextDays.Text = dbState("TxtNextDays")
            txtActivityID.Text = dbState("txtActivityID")
            ChkInvoice.Checked = CBool(dbState("ChkInvoice"))
            ChkToday.Checked = CBool(dbState("ChkToday"))
            ddlStatus.SelectedValue = dbState("ddlStatus")

        End If
    End Sub

    Private Sub SaveBasicSearchParams()

        Dim dbState As New Dictionary(Of String, String)
        dbState.Add("chkCompleted", CStr(chkCompleted.Checked))
        ' An unset picker stores no date text, which SetBasicSearchParams later fails to parse, so
        ' that picker stays clear.
        dbState.Add("dpDateStart", CStr(IIf(dpDateStart.SelectedDate.HasValue, dpDateStart.SelectedDate, Nothing)))
        dbState.Add("dpDateEnd", CStr(IIf(dpDateEnd.SelectedDate.HasValue, dpDateEnd.SelectedDate, Nothing)))
        dbState.Add("ddlAssignedTo", ddlAssignedTo.SelectedValue)
        dbState.Add("ddlActType", ddlActType.SelectedValue)
        dbState.Add("txtContactID", txtContactID.Text)
        dbState.Add("TxtProjectCode", TxtProjectCode.Text)
        dbState.Add("TxtNextDays", TxtNextDays.Text)
        dbState.Add("txtActivityID", txtActivityID.Text)
        dbState.Add("ChkInvoice", CStr(ChkInvoice.Checked))
        dbState.Add("ChkToday", CStr(ChkToday.Checked))
        dbState.Add("ddlStatus", ddlStatus.SelectedValue)

        ' The whole dictionary is replaced, so no field from an earlier search survives.
        Session("ActivitiesBasicSearch") = dbState

    End Sub

    Private Sub ClearAdvancedSearchParams()
        ddlNamedSearch.ClearSelection()
        Session.Remove("ActivitiesAdvancedSearch")
    End Sub

    Private Sub SetAdvancedSearchParams()
        If Session("ActivitiesAdvancedSearch") IsNot Nothing Then
            ' Restores the named search value that SaveAdvancedSearchParams stored as a string.
            ddlNamedSearch.SelectedValue = CType(Session("ActivitiesAdvancedSearch"), String)
        End If
    End Sub

    Private Sub SaveAdvancedSearchParams()
        ' Even the empty item is stored. SetGridQuery then treats the advanced search as active
        ' with an ID of 0, and only the record restrictions apply.
        Session("ActivitiesAdvancedSearch") = ddlNamedSearch.SelectedValue

    End Sub

End Class
