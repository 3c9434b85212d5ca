' Lists expense records in a Telerik grid, filtered either by a basic search (paid-to name or its
' soundex, a date range, the person the expense is by) or by a saved named query picked from a
' dropdown. Page_Load checks the session's security object and access rights, then on the first
' request fills both dropdowns and restores whichever search is kept in session. The search
' handlers clear one mode's session key before saving the other, and SetGridQuery looks at
' "ExpensesAdvancedSearch" first to choose which WHERE clause to build. Data flows NeedDataSource
' or PopulateGrid → GetDataSource → SetGridQuery. Grid commands and row double-clicks redirect to
' the single-expense form through getNavForQuickView.
Imports Telerik.Web.UI
Imports System.Web.UI
Imports System.Data.SqlClient

Partial Public Class RENVAREL_Expenses
    Inherits XForm

    ''' <summary>
    ''' Filled by ResultsCommon.SetSys in Page_Load; queries, connection strings and navigation URLs
    ''' all read from it, so they depend on Page_Load having run first.
    ''' </summary>
    Private Sys As CommonSystem.clsSystem
    ''' <summary>
    ''' Loaded from the "ExpensesNameSearch" app setting on every request; it filters named searches
    ''' by ScreenNum, suffixes the "QBID" session key and is passed to AdvancedFindAuto.
    ''' </summary>
    Private m_lngTableNumber As Integer = 0
    ''' <summary>
    ''' Passed to ValidUser with the access check; RadGrid1_DataBound hides the New button while
    ''' this is True.
    ''' </summary>
    Private m_bViewOnly As Boolean = True
    ''' <summary>
    ''' Rebuilt on every request; RadPersistenceManager1 saves and loads through it, and the
    ''' ClearSettings command deletes through it.
    ''' </summary>
    Private m_DatabaseStorageProvider As DatabaseStorageProvider

#Region "Page Events"

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return Context.Profile
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As ASP.global_asax
        Get
            Return Context.ApplicationInstance
        End Get
    End Property

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' CBool of a missing session value gives False, so without the flag the splitter and page
        ' size keep their markup defaults.
        If CBool(Session("IsiPad")) Then
            RadSplitter1.Height = 400
            RadGrid1.PageSize = 10
        End If

        ' OrElse skips the objSecurity test when SetSys fails; either failure ends the request
        ' with a redirect.
        If Not ResultsCommon.SetSys(Me, Sys) OrElse Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If

        ResultsCommon.SetLicensingValues(Sys)

        If Not (Sys.objSecurity.ValidUser(460, m_bViewOnly)) Then
            Response.Redirect("Unauthorized.aspx?UserString=" & Sys.objSecurity.UserString, True)
            Exit Sub
        End If

        ' Restarts the navigation history: the counter goes back to 0 and a fresh SortedList holds
        ' a single entry, key 0, with the server host plus this request's raw URL.
        Session("Counter") = 0
        If Session("requestString") IsNot Nothing Then Session("requestString") = Nothing
        Dim myList As New SortedList()
        myList.Add(Session("Counter"), MainWeb.SysSWServerHost + Sys.WebParent.request.rawURL)
        Session("requestString") = myList

        ' The setting must exist and hold an integer, otherwise ToString or CInt throws before the
        ' page renders.
        m_lngTableNumber = CInt(Configuration.ConfigurationManager.AppSettings("ExpensesNameSearch").ToString)
        Dim cn As String = SecurityHTML.BuildRENVARELConnectionString(Sys)
        ' Grid layout is stored per user under a key such as "42_RENVAREL_Expenses" for user ID 42.
        m_DatabaseStorageProvider = New DatabaseStorageProvider(Sys, Sys.objSecurity.UserID & "_RENVAREL_Expenses")
        RadPersistenceManager1.StorageProvider = m_DatabaseStorageProvider

        If Not Page.IsPostBack Then
            Dim sqlSearch As String = ""
            Dim QueryID As String
            Dim bFindMySearch As Boolean

            bFindMySearch = True

            ' The first SELECT adds a blank row so the dropdown has an empty choice; UNION also
            ' drops duplicate rows. bFindMySearch is always True, so only QueryType 'S' rows are
            ' listed, and temporary rows only when owned by the current user; temporary queries
            ' sort first, then by name, with the blank row at the top of the non-temporary ones.
            sqlSearch = "SELECT '' as RowID,  '' as QueryID, 0 as QBTemp UNION " _
            & "SELECT RowID, QueryID, QBTemp FROM QBProperties WHERE QueryID <> '-New-' AND ScreenNum = " & m_lngTableNumber.ToString _
            & " AND QueryType " & IIf(bFindMySearch, "=", "<>") & " 'S'" _
            & " AND (IsNull(QBTemp,0) = 0 OR SecUsers_RowID = " & Sys.objSecurity.RowID & ") " _
            & "ORDER BY QBTemp DESC, QueryID"

            SqlNamedSearch.ConnectionString = cn
            SqlNamedSearch.SelectCommand = sqlSearch
            ddlNamedSearch.DataBind()

            ' The session key is "QBID" plus the table number, e.g. "QBID12" for table 12; the
            ' "QueryID" request value is the fallback.
            QueryID = Utility.CC(Sys.WebParent.XSession.Value("QBID" & CStr(m_lngTableNumber)))
            If String.IsNullOrEmpty(QueryID) Then
                QueryID = UtilityWeb.GetCgiValue(Sys, "QueryID")
            End If

            ' Only a return=y request keeps the previous search; any other entry starts with both
            ' search modes cleared.
            Dim bReturning As Boolean = Request.QueryString("return") = "y"
            If Not bReturning Then
                ClearBasicSearchParams()
                ClearAdvancedSearchParams()
            End If

            ' bind the Expense By dropdown
            SqlExpenseBy.ConnectionString = cn
            ddlExpenseBy.DataBind()

            If Request.QueryString("viewmode") = "my" Then
                ' The current user's ProperUserID must be a dropdown value, because FindByValue
                ' returns Nothing otherwise and .Selected would throw.
                ddlExpenseBy.Items.FindByValue(Sys.objSecurity.ProperUserID).Selected = True
                SaveBasicSearchParams()
            End If

            ' Exactly one source is restored, in this order: basic search, advanced search, then
            ' the incoming QueryID.
            If Session("ExpensesBasicSearch") IsNot Nothing Then
                SetBasicSearchParams()
            ElseIf Session("ExpensesAdvancedSearch") IsNot Nothing Then
                SetAdvancedSearchParams()
            ElseIf QueryID.Trim.Length > 0 Then
                ' CStr(CInt(...)) normalises the ID, so " 007" becomes "7" to match the dropdown
                ' values; a non-numeric QueryID makes CInt throw.
                Dim oQBItem As ListItem = ddlNamedSearch.Items.FindByValue(CStr(CInt(QueryID)))
                If Not oQBItem Is Nothing Then
                    oQBItem.Selected = True
                    SaveAdvancedSearchParams()
                End If
            End If

            ' The saved grid layout is applied only when this user has one stored.
            If m_DatabaseStorageProvider.HasDefinedSetting Then
                RadPersistenceManager1.LoadState()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the edit-form URL for a single expense; for ExpenseID 15 the WhereClause becomes
    ''' (Results_Expenses.ExpenseID=15). The ID is inserted as given.
    ''' </summary>
    Public Function getNavForQuickView(ByVal ExpenseID As String) As String
        getNavForQuickView = "~/Results.aspx?TableNumber=" & Configuration.ConfigurationManager.AppSettings("Expense").ToString _
            & "&WhereClause=(Results_Expenses.ExpenseID=" & ExpenseID & ")" _
            & "&UserString=" & Sys.objSecurity.UserString _
            & "&ActType=Edit&FormOnly=Y"
    End Function

    Protected Sub RadGrid1_ItemCreated(ByVal sender As Object, ByVal e As Telerik.Web.UI.GridItemEventArgs) Handles RadGrid1.ItemCreated
        If TypeOf e.Item Is GridCommandItem Then
            Dim commandItem As GridCommandItem = DirectCast(e.Item, GridCommandItem)
            Dim btnExcel As RadButton = CType(commandItem.FindControl("cmdExportExcel"), RadButton)
            ' Registering the export buttons as full postback controls lets the exported file be
            ' sent as a whole response instead of a partial page update.
            ScriptManager.GetCurrent(Page).RegisterPostBackControl(btnExcel)
            Dim btnPDF As RadButton = CType(commandItem.FindControl("cmdExportPDF"), RadButton)
            ScriptManager.GetCurrent(Page).RegisterPostBackControl(btnPDF)

            If Sys IsNot Nothing Then
                Dim rsTemp As New CommonDBLayer.Arrayset
                Dim sSQL As String

                ' The SV button stays hidden unless the configuration row has a non-empty
                ' BelnoRenID; this query runs each time a command item is created.
                sSQL = "Select BelnoRenID From Results_SystemConfiguration"
                If Sys.objCommonDB.OpenArraySet(sSQL, rsTemp) Then
                    If Not rsTemp.IsEmptySet AndAlso Not String.IsNullOrEmpty(CStr(rsTemp.DefField("BelnoRenID").Value())) Then
                        commandItem.FindControl("rtbSV").Visible = True
                    End If
                End If
            End If

            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Runs whenever the grid rebinds itself (paging, sorting, export), so the query is rebuilt
    ''' from the current controls and session each time.
    ''' </summary>
    Protected Sub RadGrid1_NeedDataSource(ByVal source As Object, ByVal e As Telerik.Web.UI.GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource
        RadGrid1.DataSource = GetDataSource()
    End Sub

    ''' <summary>
    ''' Builds the full SELECT DISTINCT over expenses left-joined to contacts; the record
    ''' restrictions from GetRecordRestrictions are ANDed onto whichever search condition applies.
    ''' </summary>
    Private Function SetGridQuery() As String
        Dim FromClause As String = "Results_Expenses LEFT JOIN Results_Contacts ON Results_Expenses.ContactID = Results_Contacts.ContactID "
        Dim sRestrict As String = ""
        Dim sqlStmt As String
        Dim sWhere As String = ""

        sqlStmt = "SELECT distinct Results_Expenses.ExpenseID, Results_Expenses.ExpenseCategory, Results_Expenses.ExpenseType, " _
            & " Results_Expenses.ExpensePaidToID, Results_Expenses.ExpensePaidTo, Results_Expenses.ExpenseDate, Results_Expenses.ExpenseAmount, " _
            & " Results_Expenses.ExpensePaymentType, Results_Expenses.ExpensePaymentReference, Results_Expenses.ExpenseDescription, " _
            & " Results_Expenses.ExpenseBy, Results_Expenses.REIMBURSABLE, Results_Expenses.ReimbursementRequestedDate, Results_Expenses.ReimbursedDate, " _
            & " Results_Expenses.ContactID, Results_Contacts.DisplayName, Results_Expenses.CategoryCode, Results_Expenses.BilledInvoiceID, " _
            & " Results_Expenses.UpdatedBy, Results_Expenses.UpdatedOn "

        sRestrict = SecurityHTML.GetRecordRestrictions(Sys, 59, "", "")

        If Session("ExpensesAdvancedSearch") IsNot Nothing Then
            Dim lQueryID As Long = 0
            ' The blank placeholder fails TryParse and leaves 0, so no search condition is added
            ' and only the restrictions, if any, filter the grid.
            Long.TryParse(ddlNamedSearch.SelectedValue, lQueryID)
            If lQueryID > 0 Then
                ' sWhere and FromClause are handed to AdvancedFindAuto, and whatever they hold
                ' afterwards goes into the statement.
                CommonQuery.AdvancedFindAuto(Sys, lQueryID, m_lngTableNumber, False, False, sWhere, FromClause, True)
            End If
        Else
            sWhere = GetBasicSearchWhere()
        End If

        ' With sWhere "ExpenseDate >= '...'" and restriction R, the tail is "FROM <from> WHERE
        ' ExpenseDate >= '...' AND R"; with neither, no WHERE is added.
        If sWhere.Length > 0 Then
            If sRestrict.Length > 0 Then
                sqlStmt &= "FROM " & FromClause & " WHERE " & sWhere & " AND " & sRestrict
            Else
                sqlStmt &= "FROM " & FromClause & " WHERE " & sWhere
            End If
        ElseIf sRestrict.Length > 0 Then
            sqlStmt &= "FROM " & FromClause & " WHERE " & sRestrict
        Else
            sqlStmt &= "FROM " & FromClause
        End If

        Return sqlStmt
    End Function

    ''' <summary>
    ''' Explicit rebind used by the search buttons after they change the session state SetGridQuery
    ''' reads.
    ''' </summary>
    Sub PopulateGrid()
        RadGrid1.DataSource = GetDataSource()
        RadGrid1.DataBind()
    End Sub

    ''' <summary>
    ''' Opens a new connection per call and fills a DataTable with the statement from SetGridQuery;
    ''' the Using blocks close the connection even if Fill throws.
    ''' </summary>
    Public Function GetDataSource() As DataTable
        Dim ds As New DataTable()
        Dim sqlStatement As String = SetGridQuery()

        Dim connectionString As String = SecurityHTML.BuildRENVARELConnectionString(Sys)
        Using connection As New SqlConnection(connectionString)
            connection.Open()
            Using adapter As New SqlDataAdapter(sqlStatement, connection)
                adapter.Fill(ds)
            End Using
        End Using

        Return ds
    End Function

    Protected Sub RadGrid1_DataBound(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadGrid1.DataBound
        ' The New button's visibility is set only on the first request; postbacks leave it as it
        ' was.
        If Not Page.IsPostBack Then
            Dim masterTable As GridTableView = RadGrid1.MasterTableView
            ' Assumes the master table has a command item, since index 0 is read without a check.
            Dim commandItem As GridCommandItem = CType(masterTable.GetItems(GridItemType.CommandItem)(0), GridCommandItem)
            Dim btnNew As RadButton = CType(commandItem.FindControl("cmdNew"), RadButton)
            If m_bViewOnly Then
                btnNew.Visible = False
            Else
                btnNew.Visible = True
            End If
        End If

        ' After every bind the selection is reset and the first row, if any, is selected.
        RadGrid1.SelectedIndexes.Clear()
        If RadGrid1.MasterTableView.Items.Count > 0 AndAlso RadGrid1.SelectedItems.Count = 0 Then
            RadGrid1.MasterTableView.Items(0).Selected = True
        End If
    End Sub

    Protected Sub RadGrid1_ItemComand(ByVal source As Object, ByVal e As GridCommandEventArgs) Handles RadGrid1.ItemCommand
        Dim sUrl As String
        Dim vArgs As String()
        Dim sWindowArgs As String
        Dim ID As String
        Select Case e.CommandName
            Case "New"
                ' Opens the expense form in new-record mode, using the same "Expense" table
                ' setting as getNavForQuickView.
                sUrl = "~/Results.aspx?TableNumber=" & Configuration.ConfigurationManager.AppSettings("Expense").ToString & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                Response.Redirect(sUrl)
                Exit Sub
            Case "ExportExcel"
                RadGrid1.MasterTableView.ExportToExcel()
            Case "ExportPDF"
                RadGrid1.MasterTableView.ExportToPdf()
            Case "OpenColumn"
                ID = e.CommandArgument
                Response.Redirect(getNavForQuickView(ID))
            Case "SaveSettings"
                RadPersistenceManager1.SaveState()
            Case "ClearSettings"
                ' After the stored setting is deleted the page reloads its own URL, so
                ' HasDefinedSetting is false and the default layout shows.
                m_DatabaseStorageProvider.ClearUserSetting()
                Response.Redirect(Request.RawUrl)
            Case "SV_Docs"
                ' Acts only with exactly one row selected; vArgs has six slots (0 to 5) but only 1
                ' and 2 are filled before being stored in session for the popup page.
                If RadGrid1.SelectedItems.Count = 1 Then
                    ReDim vArgs(5)
                    vArgs(1) = "EXPENSE"
                    vArgs(2) = RadGrid1.MasterTableView.Items(RadGrid1.SelectedItems(0).ItemIndex)("ExpenseID").Text
                    Session("SV_Params") = vArgs
                    sWindowArgs = "toolbar=no,status=no,menubar=no,location=no,scrollbars=yes,resizable=Yes,height=600,width=800"

                    Page.ClientScript.RegisterStartupScript(Me.GetType, "showSVWindow", String.Format("<SCRIPT>window.open('./BelnoRen/SV_View2.aspx?UserString={0}','_blank','{1}');</SCRIPT>", Sys.objSecurity.UserString, sWindowArgs))
                End If
            Case "SV_Notes"
        End Select
    End Sub

    Protected Overrides Sub RaisePostBackEvent(ByVal sourceControl As System.Web.UI.IPostBackEventHandler, ByVal eventArgument As String)
        ' The base call runs first so normal postback events still fire; the double-click handling
        ' only adds a redirect.
        MyBase.RaisePostBackEvent(sourceControl, eventArgument)

        If sourceControl Is RadGrid1 AndAlso eventArgument.IndexOf("RowDblClicked") <> -1 Then
            Dim ID As String = String.Empty
            ' An argument such as "RowDblClicked:42" splits on ':' to give 42; a non-numeric
            ' second part makes Integer.Parse throw.
            ID = Integer.Parse(eventArgument.Split(New Char() {":"c})(1))
            Response.Redirect(getNavForQuickView(ID))
        End If
    End Sub
#End Region

#Region "Search Events"

    ''' <summary>
    ''' Basic fields are cleared first so SetGridQuery builds the named query's condition.
    ''' </summary>
    Protected Sub cmdSearchNamed_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSearchNamed.Click
        ClearBasicSearchParams()
        SaveAdvancedSearchParams()
        PopulateGrid()
    End Sub

    ''' <summary>
    ''' Only the basic search is cleared; a stored advanced search still drives the grid.
    ''' </summary>
    Protected Sub cmdResetBasic_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdResetBasic.Click
        ClearBasicSearchParams()
        PopulateGrid()
    End Sub

    Protected Sub cmdSearchBasic_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSearchBasic.Click
        Dim dt As Date
        Dim ok As Boolean = True

        ' Clearing the advanced search first makes SetGridQuery fall back to GetBasicSearchWhere.
        ClearAdvancedSearchParams()
        If dpDateStart.SelectedDate.HasValue Then
            ' The picked date is turned into text and parsed back under the current culture; a
            ' failure shows the error label and leaves the grid unchanged.
            If Not Date.TryParse(dpDateStart.SelectedDate.Value, System.Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, dt) Then
                ok = False
            End If
        End If
        If dpDateEnd.SelectedDate.HasValue Then
            If Not Date.TryParse(dpDateEnd.SelectedDate.Value, System.Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, dt) Then
                ok = False
            End If
        End If

        If ok Then
            SaveBasicSearchParams()
            PopulateGrid()

            lblErrors.Visible = False

        Else
            lblErrors.Visible = True
            lblErrors.Text = "Invalid Date Format"
        End If
    End Sub

    ''' <summary>
    ''' Returns the basic-search conditions joined with AND, or an empty string when no field is
    ''' set. A name "Smi" without soundex gives "ExpensePaidTo Like 'Smi%' "; with soundex the
    ''' name's code is prefix-matched against SOUNDEXLASTNAME.
    ''' </summary>
    Private Function GetBasicSearchWhere() As String
        Dim myWhere As String = ""
        Dim sSoundex As String
        Dim dVerbiage As String
        Dim dText As String
        Dim sValue As String

        If txtDispName.Text.Length > 0 Then
            dText = ""
            dText = ResultsCommon.sqlEncode(txtDispName.Text)
            If chkDispNameSoundex.Checked Then
                sSoundex = Utility.Soundex(dText).Trim
                myWhere &= "SOUNDEXLASTNAME Like '" & sSoundex & "%' "
            Else
                myWhere &= "ExpensePaidTo Like '" & dText & "%' "
            End If
        End If

        If dpDateStart.SelectedDate.HasValue Then
            dVerbiage = Utility.CC(dpDateStart.SelectedDate.Value)
            If dVerbiage.Length > 0 Then
                dVerbiage = ResultsCommon.sqlEncode(dVerbiage.Trim)
                myWhere = myWhere & IIf(myWhere.Length > 0, " AND ", "")
                ' The start bound is inclusive: a start date of 1 March keeps expenses dated exactly
                ' 1 March at midnight.
                myWhere = myWhere & "ExpenseDate >= '" & dVerbiage & "'"
            End If
        End If

        If dpDateEnd.SelectedDate.HasValue Then
            dVerbiage = Utility.CC(dpDateEnd.SelectedDate.Value)
            If dVerbiage.Length > 0 Then
                dVerbiage = ResultsCommon.sqlEncode(dVerbiage.Trim)
                myWhere = myWhere & IIf(myWhere.Length > 0, " AND ", "")
                ' The end bound is exclusive of the next day, so an end date of 31 March still
                ' keeps an expense dated 31 March at 23:59.
                myWhere = myWhere & "ExpenseDate < DATEADD(day, 1, '" & dVerbiage & "')"
            End If
        End If

        ' Index 0 is treated as "anyone"; the match is an exact match on ExpenseBy.
        If ddlExpenseBy.SelectedIndex > 0 Then
            ' Doubling single quotes keeps a value such as O'Neil inside the SQL string literal.
            sValue = ddlExpenseBy.SelectedValue.Replace("'", "''")
            myWhere = myWhere & IIf(Len(Trim(myWhere)) > 0, " AND ", "")
            myWhere = myWhere & "(Results_Expenses.ExpenseBy = '" & sValue & "')"
        End If

        Return myWhere
    End Function

    Private Sub ClearBasicSearchParams()
        dpDateStart.SelectedDate = Nothing
        dpDateEnd.SelectedDate = Nothing
        txtDispName.Text = ""
        chkDispNameSoundex.Checked = False
        ddlExpenseBy.ClearSelection()

        lblErrors.Visible = False

        ' Removing the session key is what makes Page_Load and SetGridQuery stop treating the
        ' basic search as active.
        Session.Remove("ExpensesBasicSearch")
    End Sub

    Private Sub SetBasicSearchParams()
        If Session("ExpensesBasicSearch") IsNot Nothing Then
            Dim dt As Date
            ' A date saved as Nothing, or unparseable under the current culture, leaves that
            ' picker empty.
            Dim col As Dictionary(Of String, String) = Session("ExpensesBasicSearch")
            If Date.TryParse(col("dpDateStart"), System.Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, dt) Then
                dpDateStart.SelectedDate = dt
            End If
            If Date.TryParse(col("dpDateEnd"), System.Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, dt) Then
                dpDateEnd.SelectedDate = dt
            End If
            txtDispName.Text = col("txtDispName")
            ' The flag was stored as "True" or "False" text, which CBool reads back.
            chkDispNameSoundex.Checked = CBool(col("chkDispNameSoundex"))
            ddlExpenseBy.SelectedValue = col("ddlExpenseBy")
        End If
    End Sub

    Private Sub SaveBasicSearchParams()
        Dim col As New Dictionary(Of String, String)
        ' The dictionary holds strings, so a date is stored as its current-culture text and an
        ' unset date as Nothing, which SetBasicSearchParams cannot parse and skips.
        col.Add("dpDateStart", IIf(dpDateStart.SelectedDate.HasValue, dpDateStart.SelectedDate, Nothing))
        col.Add("dpDateEnd", IIf(dpDateEnd.SelectedDate.HasValue, dpDateEnd.SelectedDate, Nothing))
        col.Add("txtDispName", txtDispName.Text)
        col.Add("chkDispNameSoundex", chkDispNameSoundex.Checked)
        col.Add("ddlExpenseBy", ddlExpenseBy.SelectedValue)
        Session("ExpensesBasicSearch") = col
    End Sub

    Private Sub ClearAdvancedSearchParams()
        ddlNamedSearch.ClearSelection()

        Session.Remove("ExpensesAdvancedSearch")
    End Sub

    Private Sub SetAdvancedSearchParams()
        If Session("ExpensesAdvancedSearch") IsNot Nothing Then
            ddlNamedSearch.SelectedValue = Session("ExpensesAdvancedSearch")
        End If
    End Sub

    Private Sub SaveAdvancedSearchParams()
        ' Only the selected dropdown value is kept; SetGridQuery parses it as the query ID.
        Session("ExpensesAdvancedSearch") = ddlNamedSearch.SelectedValue
    End Sub

#End Region

End Class
