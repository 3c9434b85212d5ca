' Lists project records in a Telerik grid, filtered either by a basic search panel or by a saved
' named search, and remembers the chosen filter in session so the page can restore it. Page_Load
' checks security, binds the lookup lists on the first request, and decides which saved filter to
' restore. When the grid needs data, GetDataSource runs the SQL built by SetGridQuery, which uses
' the named search when the "ProjectsAdvancedSearch" session key exists and GetBasicSearchWhere
' otherwise. GetBasicSearchWhere fills the shared m_lstSearchParameters list, which GetDataSource
' then attaches to the command, so the query must be built before the parameters are read. Grid
' layout can be saved and restored per user through a database-backed persistence provider.
Imports CommonSystem
Imports Telerik.Web.UI.Calendar
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data
Imports Telerik.Web
Imports Telerik.Web.UI
Imports CommonDBLayer
Imports System.Configuration

Partial Class RENVAREL_Projects
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Set by ResultsCommon.SetSys in Page_Load and used by nearly every member for security,
    ''' connection strings and database access.
    ''' </summary>
    Private Sys As clsSystem
    ''' <summary>
    ''' Screen number read from the "ProjectsNameSearch" app setting; it chooses which saved
    ''' searches are listed, forms the "QBID" session key and is passed to AdvancedFindAuto.
    ''' </summary>
    Private m_lngTableNumber As Integer = 0
    ''' <summary>
    ''' Starts True and is passed to ValidUser in Page_Load; when it is True the New button is
    ''' hidden in RadGrid1_DataBound.
    ''' </summary>
    Private m_bViewOnly As Boolean = True
    ''' <summary>
    ''' Rebuilt on every request because page fields do not survive postbacks; it must be assigned
    ''' to the persistence manager before LoadState or SaveState runs.
    ''' </summary>
    Private m_DatabaseStorageProvider As DatabaseStorageProvider
    Private m_lstSearchParameters As New List(Of SqlParameter)

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        ' A tablet session shrinks the splitter and shows ten rows per grid page.
        If CBool(Session.Item("IsiPad")) Then
            RadSplitter1.Height = 400
            RadGrid1.PageSize = 10
        End If

        ' If Sys cannot be set up or has no security object, the user is sent to the security
        ' activity page and nothing else loads.
        If Not ResultsCommon.SetSys(Me, Sys) Or Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If

        ResultsCommon.SetLicensingValues(Sys)
        ' The user must pass ValidUser for this screen id; otherwise the user is redirected to
        ' Unauthorized.aspx with their UserString.
        If Not Sys.objSecurity.ValidUser(1067, m_bViewOnly) Then
            Response.Redirect("Unauthorized.aspx?UserString=" & Sys.objSecurity.UserString, True)
            Exit Sub
        End If

        ' Replaces any earlier "requestString" list with a single entry mapping counter 0 to this
        ' request's full URL.
        Session.Item("Counter") = 0

        If Session.Item("requestString") IsNot Nothing Then
            Session.Item("requestString") = Nothing
        End If

        Dim list As New SortedList
        list.Add(Session("Counter"), MainWeb.SysSWServerHost + Sys.WebParent.request.rawURL)
        Session.Item("requestString") = list

        ' Throws if the app setting is missing or not numeric, because ToString is called on its
        ' value before the conversion.
        m_lngTableNumber = CType(ConfigurationManager.AppSettings("ProjectsNameSearch").ToString, Integer)
        Dim strConnection As String = SecurityHTML.BuildRENVARELConnectionString(Sys)

        m_DatabaseStorageProvider = New DatabaseStorageProvider(Sys, Sys.objSecurity.UserID & "_RENVAREL_Projects")
        RadPersistenceManager1.StorageProvider = m_DatabaseStorageProvider

        ' Lists are bound and filters restored only on the first request; postbacks rely on view
        ' state.
        If Page.IsPostBack = False Then

            Dim bReturn As Boolean
            Dim bSearchFirst As Boolean = True
            Dim strSQLNamedSearch As String = ""
            Dim strQueryID As String

            ' The first SELECT adds a blank row for "no named search". Rows are limited to this
            ' screen's type 'S' queries that are shared (QBTemp null or 0) or owned by the current
            ' user. Rows with a non-zero QBTemp sort first; the blank row then leads the rest
            ' because its QueryID is empty.
            strSQLNamedSearch = "SELECT '' as RowID,  '' as QueryID, 0 as QBTemp UNION " & _
                                "SELECT RowID, QueryID, QBTemp FROM QBProperties " & _
                                "WHERE QueryID <> '-New-' AND ScreenNum = " & m_lngTableNumber.ToString & " AND QueryType " & _
                                IIf(bSearchFirst = True, "=", "<>") & " 'S' AND (IsNull(QBTemp,0) = 0 OR SecUsers_RowID = " & Sys.objSecurity.RowID & ") " & _
                                "ORDER BY QBTemp DESC, QueryID"

            Me.SqlNamedSearch.ConnectionString = strConnection
            Me.SqlNamedSearch.SelectCommand = strSQLNamedSearch
            Me.ddlNamedSearch.DataBind()

            Me.SqlProjSource.ConnectionString = strConnection
            Me.cboSource.DataBind()

            Me.SqlProjStage.ConnectionString = strConnection
            Me.cboProjStage.DataBind()

            Me.SqlProjStat.ConnectionString = strConnection
            Me.CboProjStat.DataBind()

            Me.SqlSalesRep.ConnectionString = strConnection
            Me.cboSalesRep.DataBind()

            ' The query id comes from the "QBID" session entry for this screen, and falls back to
            ' the "QueryID" request value.
            strQueryID = Utility.CC(Sys.WebParent.XSession.Value("QBID" & CStr(m_lngTableNumber)))
            If String.IsNullOrEmpty(strQueryID) Then
                strQueryID = UtilityWeb.GetCgiValue(Sys, "QueryID")
            End If

            ' Without return=y, both search modes are wiped, so a fresh visit starts from the
            ' defaults (active projects only).
            bReturn = Request.QueryString("return") = "y"
            If bReturn = False Then
                ClearBasicSearchParams()
                ClearAdvancedSearchParams()
            End If

            ' viewmode=my preselects the current user as sales rep when that user is listed, and
            ' saves the result as the basic search so the branch below restores it.
            If Request.QueryString("viewmode") = "my" Then
                If Me.cboSalesRep.Items.FindByValue(Sys.objSecurity.ProperUserID) IsNot Nothing Then
                    Me.cboSalesRep.Items.FindByValue(Sys.objSecurity.ProperUserID).Selected = True
                End If
                Me.chkIncludeActiveProjOnly.Checked = True
                SaveBasicSearchParams()
            End If


            ' A saved basic search wins over a saved named search, and the incoming query id is
            ' used only when neither session key exists.
            If Session.Item("ProjectsBasicSearch") IsNot Nothing Then
                SetBasicSearchParams()
            ElseIf Session.Item("ProjectsAdvancedSearch") IsNot Nothing Then
                SetAdvancedSearchParams()
            ElseIf strQueryID.Trim.Length > 0 Then
                Dim intQueryID As Integer
                Dim oQBItem As ListItem = Nothing
                ' A non-numeric id leaves oQBItem as Nothing. A numeric id is matched by its
                ' integer text, so "007" finds the item "7".
                If Integer.TryParse(strQueryID, intQueryID) Then oQBItem = Me.ddlNamedSearch.Items.FindByValue(CStr(intQueryID))
                If Not oQBItem Is Nothing Then
                    oQBItem.Selected = True
                    SaveAdvancedSearchParams()
                End If
            End If

            ' Grid layout is loaded only when the user has saved one.
            If m_DatabaseStorageProvider.HasDefinedSetting Then
                RadPersistenceManager1.LoadState()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Builds the URL that opens a single project's form. Quotes are doubled before URL encoding,
    ''' so the code O'Neil becomes O''Neil inside the WhereClause.
    ''' </summary>
    Public Function getNavForQuickView(ProjectCode As String) As String

        Dim ResultsQueryString As String = ""
        ResultsQueryString = "~/Results.aspx?TableNumber=" & CStr(142) _
            & "&WhereClause=(Results_Projects.Code='" & Server.UrlEncode(Replace(ProjectCode, "'", "''")) & "')" _
            & "&UserString=" & Sys.objSecurity.UserString _
            & "&ActType=Edit&FormOnly=Y"

        Return ResultsQueryString
    End Function

    ''' <summary>
    ''' Export buttons are registered as full postback controls so that export responses are not
    ''' sent through an async postback. The rtbSV toolbar item is shown only when the system
    ''' configuration has a non-empty BelnoRenID.
    ''' </summary>
    Protected Sub RadGrid1_ItemCreated(sender As Object, e As GridItemEventArgs) Handles RadGrid1.ItemCreated

        If TypeOf e.Item Is GridCommandItem Then
            Dim commandItem As GridCommandItem = TryCast(e.Item, GridCommandItem)
            Dim rbtExportExcel As RadButton = CType(commandItem.FindControl("cmdExportExcel"), RadButton)
            ScriptManager.GetCurrent(Page).RegisterPostBackControl(rbtExportExcel)

            Dim rbtExportPDF As RadButton = CType(commandItem.FindControl("cmdExportPDF"), RadButton)
            ScriptManager.GetCurrent(Page).RegisterPostBackControl(rbtExportPDF)

            If Sys IsNot Nothing Then

                Dim A As New CommonDBLayer.Arrayset
                Dim strSQL As String = "Select BelnoRenID From Results_SystemConfiguration"
                If Sys.objCommonDB.OpenArraySet(strSQL, A) Then

                    If Not A.IsEmptySet Then
                        If Not String.IsNullOrEmpty(A.DefField("BelnoRenID").Value(-1)) Then
                            commandItem.FindControl("rtbSV").Visible = True
                        End If
                    End If
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Telerik calls this whenever the grid needs rows, for example on paging or sorting, so every
    ''' call rebuilds the query and reads the database again.
    ''' </summary>
    Protected Sub RadGrid1_NeedDataSource(source As Object, e As GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource
        RadGrid1.DataSource = GetDataSource()
    End Sub

    ''' <summary>
    ''' Assembles the grid SELECT and adds a WHERE only when there is a search filter or a record
    ''' restriction for table 142. The parameter list is cleared first, so a named search runs with
    ''' no parameters.
    ''' </summary>
    Private Function SetGridQuery() As String

        Dim strBaseSQL As String
        Dim strWhere As String = ""


        Dim strFromClause As String
        Dim strRestrictions As String = ""

        strBaseSQL = "SELECT Results_Projects.ProjectType, Results_Projects.Code, Results_Projects.ProjectName, Results_Projects.ProjectStarted, " _
                    & "Results_Projects.ContractExpectedDate, Results_Projects.ProjectCompleted, Results_Projects.PercentComplete, " _
                    & "Results_Projects.AssignedTo, Results_Projects.SalesRep, Results_Projects.ProjectStatus, Results_Projects.ProjectStage, Results_Projects.ProjectSource, " _
                    & "Results_Projects.ContactID, Results_Contacts.DisplayName, Results_Projects.Description, Results_Projects.UpdatedOn, Results_Projects.Updatedby "

        strFromClause = "Results_Projects LEFT JOIN Results_Contacts ON Results_Projects.ContactID = Results_Contacts.CONTACTID "
        strRestrictions = SecurityHTML.GetRecordRestrictions(Sys, 142, "", "")
        m_lstSearchParameters.Clear()

        If Session.Item("ProjectsAdvancedSearch") IsNot Nothing Then

            Dim lngSearchNum As Long = 0
            Long.TryParse(ddlNamedSearch.SelectedValue, lngSearchNum)

            ' The blank item and non-numeric values parse to 0, which skips AdvancedFindAuto and
            ' leaves only the record restrictions in force. AdvancedFindAuto receives strWhere and
            ' strFromClause, and whatever they hold afterwards goes into the query.
            If lngSearchNum > 0 Then
                CommonQuery.AdvancedFindAuto(Sys, lngSearchNum, m_lngTableNumber, False, False, strWhere, strFromClause, True)
            End If
        Else
            strWhere = GetBasicSearchWhere()
        End If


        ' For example, a filter "A" with a restriction "R" gives "FROM ... WHERE A AND R"; with
        ' neither, no WHERE clause is added.
        If strWhere.Length > 0 Then
            If strRestrictions.Length > 0 Then
                strBaseSQL = strBaseSQL & "FROM " & strFromClause & " WHERE " & strWhere & " AND " & strRestrictions
            Else
                strBaseSQL = strBaseSQL & "FROM " & strFromClause & " WHERE " & strWhere
            End If
        Else
            If strRestrictions.Length > 0 Then
                strBaseSQL = strBaseSQL & "FROM " & strFromClause & " WHERE " & strRestrictions
            Else
                strBaseSQL = strBaseSQL & "FROM " & strFromClause
            End If
        End If

        Return strBaseSQL

    End Function
    ''' <summary>
    ''' Used after the search buttons, which change the filter outside the grid's own NeedDataSource
    ''' cycle.
    ''' </summary>
    Public Sub PopulateGrid()

        RadGrid1.DataSource = GetDataSource()
        RadGrid1.DataBind()

    End Sub

    ''' <summary>
    ''' Calls SetGridQuery first so that m_lstSearchParameters is rebuilt with new parameter objects
    ''' before being added here; a SqlParameter that already belongs to another command's collection
    ''' cannot be added again. The connection is opened and disposed within this call.
    ''' </summary>
    Public Function GetDataSource() As DataTable

        Dim strSQL As String = SetGridQuery()
        Dim strConnection As String = SecurityHTML.BuildRENVARELConnectionString(Sys)
        Dim DT As New DataTable

        Using conn As New SqlClient.SqlConnection(strConnection)
            conn.Open()

            Using SDA As New SqlClient.SqlDataAdapter(strSQL, conn)
                For Each prm As SqlParameter In m_lstSearchParameters
                    SDA.SelectCommand.Parameters.Add(prm)
                Next
                SDA.Fill(DT)
            End Using
        End Using

        Return DT

    End Function

    Protected Sub RadGrid1_DataBound(sender As Object, e As EventArgs) Handles RadGrid1.DataBound
        ' On the first request only, hides the New button in the grid's first command item for
        ' view-only users.
        If Not Page.IsPostBack Then
            Dim secDedupCheckChange As Telerik.Web.UI.GridCommandItem = CType(Me.RadGrid1.MasterTableView.GetItems(GridItemType.CommandItem)(0), GridCommandItem)
            Dim btnNew As Telerik.Web.UI.RadButton = CType(secDedupCheckChange.FindControl("cmdNew"), RadButton)
            If m_bViewOnly Then
                btnNew.Visible = False
            Else
                btnNew.Visible = True
            End If
        End If
        ' Every bind resets the selection to the first row, when rows exist, so SV_Docs has a
        ' selected row to act on.
        RadGrid1.SelectedIndexes.Clear()

        If RadGrid1.MasterTableView.Items.Count > 0 AndAlso RadGrid1.SelectedItems.Count = 0 Then
            RadGrid1.MasterTableView.Items(0).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Handles the grid toolbar and column commands. The New and OpenColumn commands redirect, and
    ''' ClearSettings deletes the user's saved layout, then reloads the same URL so the default
    ''' layout renders.
    ''' </summary>
    Protected Sub RadGrid1_ItemComand(source As Object, e As GridCommandEventArgs) Handles RadGrid1.ItemCommand

        Dim strCommand As String = e.CommandName
        Dim strURL As String
        Dim strOption As String
        Dim value As String


        Select Case strCommand

            Case "New"
                strURL = "~/Results.aspx?TableNumber=" & ConfigurationManager.AppSettings("Project").ToString & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                Response.Redirect(strURL)

            Case "ExportExcel"
                RadGrid1.MasterTableView.ExportToExcel()

            Case "ExportPDF"
                RadGrid1.MasterTableView.ExportToPdf()

            Case "OpenColumn"
                value = CStr(e.CommandArgument)
                Response.Redirect(getNavForQuickView(value))

            Case "SaveSettings"
                RadPersistenceManager1.SaveState()

            Case "ClearSettings"
                m_DatabaseStorageProvider.ClearUserSetting()
                Response.Redirect(Request.RawUrl)

            Case "SV_Docs"

                ' Acts only when exactly one row is selected. It stores a six-slot array in the
                ' "SV_Params" session entry, with "PROJECT" in slot 1 and the row's HTML-decoded
                ' Code in slot 2, then opens SV_View2.aspx in a popup.
                If RadGrid1.SelectedItems.Count = 1 Then

                    Dim arrCodes(5) As String

                    arrCodes(1) = "PROJECT"
                    arrCodes(2) = Server.HtmlDecode(RadGrid1.MasterTableView.Items(RadGrid1.SelectedItems(0).ItemIndex)("Code").Text)

                    Session.Item("SV_Params") = arrCodes

                    strOption = "toolbar=no,status=no,menubar=no,location=no,scrollbars=yes,resizable=Yes,height=600,width=800"
                    Me.ClientScript.RegisterStartupScript(Me.GetType(), "showSVWindow", String.Format("<SCRIPT>window.open('./BelnoRen/SV_View2.aspx?UserString={0}','_blank','{1}');</SCRIPT>", Sys.objSecurity.UserString, strOption))
                End If

            Case "SV_Notes"

        End Select

    End Sub

    ''' <summary>
    ''' The base handler runs first. A grid postback whose argument contains "RowDblClicked" then
    ''' opens the project named by the text after the first colon, so "RowDblClicked:P100" opens
    ''' P100.
    ''' </summary>
    Protected Overloads Overrides Sub RaisePostBackEvent(ByVal sourceControl As System.Web.UI.IPostBackEventHandler, ByVal eventArgument As String)

        MyBase.RaisePostBackEvent(sourceControl, eventArgument)

        If sourceControl Is RadGrid1 AndAlso eventArgument.IndexOf("RowDblClicked") <> -1 Then

            Dim value As String = eventArgument.Split(":"c)(1)

            Response.Redirect(getNavForQuickView(value))

        End If

    End Sub

    ''' <summary>
    ''' Switches to named-search mode by clearing the basic filter and its session key before saving
    ''' the chosen named search.
    ''' </summary>
    Protected Sub cmdSearchNamed_Click(sender As Object, e As EventArgs) Handles cmdSearchNamed.Click

        ClearBasicSearchParams()
        SaveAdvancedSearchParams()
        PopulateGrid()

    End Sub

    ''' <summary>
    ''' Restores the basic defaults and rebinds. Any saved named search still in session keeps
    ''' taking precedence in SetGridQuery.
    ''' </summary>
    Protected Sub cmdResetBasic_Click(sender As Object, e As EventArgs) Handles cmdResetBasic.Click

        ClearBasicSearchParams()
        PopulateGrid()

    End Sub
    ''' <summary>
    ''' Switches to basic mode by clearing the named search first, so SetGridQuery takes the basic
    ''' branch.
    ''' </summary>
    Protected Sub cmdSearchBasic_Click(sender As Object, e As EventArgs) Handles cmdSearchBasic.Click

        ClearAdvancedSearchParams()
        SaveBasicSearchParams()
        PopulateGrid()

    End Sub

    Private Function GetBasicSearchWhere() As String

        Dim strWhere As String = ""
        Dim strLoc As String
        Dim strProjCode As String
        Dim strSource As String
        Dim strStat As String
        Dim strStage As String

        Dim strExp As String = ""
        Dim dtExpectedDate As DateTime

        m_lstSearchParameters.Clear()

        If chkIncludeActiveProjOnly.Checked = True Then
            strExp = strExp & IIf(Len(Trim(strExp)) > 0, " AND ", "") & _
                    "((Results_Projects.ISCOMPLETE = 'N' OR Results_Projects.IsComplete Is Null) and (Results_Projects.EXCLUDEFROMLIST = 'N' OR Results_Projects.EXCLUDEFROMLIST Is Null))"
        End If

        If chkIncludeCompletedProj.Checked = True Then
            strExp = strExp & IIf(Len(Trim(strExp)) > 0, " AND ", "") & _
                    "(Results_Projects.ISCOMPLETE = 'Y')"
        End If

        ' Opportunities are excluded unless the box is checked; a null IsOpportunity counts as not
        ' an opportunity.
        If chkShowSalesOps.Checked = False Then
            strExp = strExp & IIf(Len(Trim(strExp)) > 0, " AND ", "") & _
                    "((Results_Projects.IsOpportunity = 'N') OR (Results_Projects.IsOpportunity IS Null))"
        End If

        ' Val reads the leading number, so "30 days" gives 30, and "999" is compared as a number.
        ' Values from 1 to 998 keep contracts expected on or before today plus that many days, so
        ' 30 means today+30.
        If Val(txtProjExpectedWithin.Text) > 0 And Val(txtProjExpectedWithin.Text) < "999" Then
            dtExpectedDate = DateAdd(DateInterval.Day, Val(txtProjExpectedWithin.Text), Today)
            strExp = strExp & IIf(Len(Trim(strExp)) > 0, " AND ", "") & _
                    "(ContractExpectedDate <= @ExpectedDate)"
            m_lstSearchParameters.Add(New SqlParameter("@ExpectedDate", SqlDbType.DateTime) With {.Value = dtExpectedDate})
        End If

        ' One @SalesRep parameter serves both columns, matching rows where the person is either
        ' sales rep or assignee.
        strLoc = cboSalesRep.SelectedValue
        If strLoc.Length > 0 Then
            strExp = strExp & IIf(Len(Trim(strExp)) > 0, " AND ", "") & _
                        "((Results_Projects.SalesRep = @SalesRep) OR " & _
                        "(Results_Projects.AssignedTo = @SalesRep))"
            m_lstSearchParameters.Add(New SqlParameter("@SalesRep", SqlDbType.NVarChar) With {.Value = strLoc})
        End If

        strProjCode = txtProjCode.Text
        If strProjCode.Length > 0 Then
            strProjCode = strProjCode.Trim
            strExp = strExp & IIf(strExp.Length > 0, " AND ", "")
            ' The code is trimmed and used as a prefix, so "PR" matches "PR001".
            strExp = strExp & "Code LIKE @ProjCode + '%'"
            m_lstSearchParameters.Add(New SqlParameter("@ProjCode", SqlDbType.NVarChar) With {.Value = strProjCode})
        End If

        strSource = cboSource.SelectedValue

        If strSource.Length > 0 Then
            strExp = strExp & IIf(Len(Trim(strExp)) > 0, " AND ", "") & _
                    "(PROJECTSOURCE = @ProjSource)"
            m_lstSearchParameters.Add(New SqlParameter("@ProjSource", SqlDbType.NVarChar) With {.Value = strSource})
        End If

        strStat = CboProjStat.SelectedValue

        If strStat.Length > 0 Then
            strExp = strExp & IIf(Len(Trim(strExp)) > 0, " AND ", "") & _
                    "(PROJECTSTATUS = @ProjStatus)"
            m_lstSearchParameters.Add(New SqlParameter("@ProjStatus", SqlDbType.NVarChar) With {.Value = strStat})
        End If

        strStage = cboProjStage.SelectedValue

        If strStage.Length > 0 Then
            strExp = strExp & IIf(Len(Trim(strExp)) > 0, " AND ", "") & _
                    "(PROJECTSTAGE = @ProjStage)"
            m_lstSearchParameters.Add(New SqlParameter("@ProjStage", SqlDbType.NVarChar) With {.Value = strStage})
        End If


        Return strExp

    End Function

    ''' <summary>
    ''' Restores the panel defaults (active projects only, everything else off or blank) and drops
    ''' the saved basic search; it does not rebind the grid.
    ''' </summary>
    Private Sub ClearBasicSearchParams()

        chkIncludeActiveProjOnly.Checked = True
        chkIncludeCompletedProj.Checked = False
        chkShowSalesOps.Checked = False
        txtProjExpectedWithin.Text = ""
        cboProjStage.ClearSelection()
        CboProjStat.ClearSelection()
        cboSalesRep.ClearSelection()
        cboSource.ClearSelection()
        txtProjCode.Text = ""
        lblErrors.Visible = False
        Session.Remove("ProjectsBasicSearch")

    End Sub

    ''' <summary>
    ''' Reads back the strings written by SaveBasicSearchParams; the checkbox values are "True" or
    ''' "False" text that CBool converts.
    ''' </summary>
    Private Sub SetBasicSearchParams()

        If Session.Item("ProjectsBasicSearch") IsNot Nothing Then

            Dim hstParams As Dictionary(Of String, String) = CType(Session.Item("ProjectsBasicSearch"), Dictionary(Of String, String))

            chkIncludeActiveProjOnly.Checked = CBool(hstParams("chkIncludeActiveProjOnly"))
            chkIncludeCompletedProj.Checked = CBool(hstParams("chkIncludeCompletedProj"))
            chkShowSalesOps.Checked = CBool(hstParams("chkShowSalesOps"))
            txtProjExpectedWithin.Text = hstParams("txtProjExpectedWithin")
            cboProjStage.SelectedValue = hstParams("cboProjStage")
            CboProjStat.SelectedValue = hstParams("CboProjStat")
            cboSalesRep.SelectedValue = hstParams("cboSalesRep")
            cboSource.SelectedValue = hstParams("cboSource")
            txtProjCode.Text = hstParams("txtProjCode")

        End If

    End Sub

    ''' <summary>
    ''' A new dictionary is built on each call, so Add never meets a duplicate key. Booleans are
    ''' stored as their "True" or "False" text.
    ''' </summary>
    Private Sub SaveBasicSearchParams()

        Dim hstParams As New Dictionary(Of String, String)

        hstParams.Add("chkIncludeActiveProjOnly", chkIncludeActiveProjOnly.Checked)
        hstParams.Add("chkIncludeCompletedProj", chkIncludeCompletedProj.Checked)
        hstParams.Add("chkShowSalesOps", chkShowSalesOps.Checked)
        hstParams.Add("txtProjExpectedWithin", txtProjExpectedWithin.Text)
        hstParams.Add("cboProjStage", cboProjStage.SelectedValue)
        hstParams.Add("CboProjStat", CboProjStat.SelectedValue)
        hstParams.Add("cboSalesRep", cboSalesRep.SelectedValue)
        hstParams.Add("cboSource", cboSource.SelectedValue)
        hstParams.Add("txtProjCode", txtProjCode.Text)

        Session.Item("ProjectsBasicSearch") = hstParams

    End Sub

    Private Sub ClearAdvancedSearchParams()
        Me.ddlNamedSearch.ClearSelection()
        Session.Remove("ProjectsAdvancedSearch")
    End Sub

    ''' <summary>
    ''' Reselects the saved named search id in the dropdown so SetGridQuery can read it from
    ''' SelectedValue.
    ''' </summary>
    Private Sub SetAdvancedSearchParams()
        If Session.Item("ProjectsAdvancedSearch") IsNot Nothing Then
            Me.ddlNamedSearch.SelectedValue = Session.Item("ProjectsAdvancedSearch")
        End If
    End Sub

    ''' <summary>
    ''' Stores the dropdown value, possibly the blank item, and the mere presence of this key makes
    ''' SetGridQuery use named-search mode.
    ''' </summary>
    Private Sub SaveAdvancedSearchParams()
        Session.Item("ProjectsAdvancedSearch") = Me.ddlNamedSearch.SelectedValue
    End Sub

End Class
