' Lists a user's home page items in a grid and lets them be added, edited, copied, deleted, run as
' a search or opened as a report, using a separate properties panel for editing. Page_Load builds
' Sys and HomePage on every request before any handler runs, reads access rights, and on the first
' request fills the grid for the logged-in user and the user picker. Grid data is cached per user
' ID under "DataCenterGrid" plus the ID, so each handler that changes data removes that entry
' before reloading. The grid panel and the properties panel are switched by LoadDataCenterGrid and
' LoadProperties. The hidden lblRecordID decides what Save does: empty means insert, a record ID
' means update.
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports ElriVia.WebActivities

Public Class ResultsHome
    Inherits System.Web.UI.Page

    Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents ltlHeader As Literal
    Protected WithEvents MainMenu As Literal
    Protected WithEvents lblTitle As Label
    Protected WithEvents lblErrors As Label
    Protected WithEvents pnlProperties As Panel
    Protected WithEvents lblRecordID As Label
    Protected WithEvents ddlDataCenter As DropDownList
    Protected WithEvents regDataCenter As RequiredFieldValidator
    Protected WithEvents ddlNamedSearch As DropDownList
    Protected WithEvents ReqNamedSeach As RequiredFieldValidator
    Protected WithEvents txtbDescription As TextBox
    Protected WithEvents reqDescription As RequiredFieldValidator
    Protected WithEvents ddlAssignedTo As DropDownList
    Protected WithEvents ReqAssignedTo As RequiredFieldValidator
    Protected WithEvents txtbSequence As TextBox
    Protected WithEvents rngSequence As RangeValidator
    Protected WithEvents chkbShowCount As CheckBox
    Protected WithEvents txtbCalcDescription As TextBox
    Protected WithEvents ReqCalcDescription As RequiredFieldValidator
    Protected WithEvents ddlCalcType As DropDownList
    Protected WithEvents ddlCalcValue As DropDownList
    Protected WithEvents btnSave As Button
    Protected WithEvents btnCopy As Button
    Protected WithEvents btnCancel As Button
    Protected WithEvents pnlGrid As Panel
    Protected WithEvents gridHomePage As GridView
    Protected WithEvents btnAdd As Button
    Protected WithEvents btnRefresh As Button
    Protected WithEvents lblUsers As Label
    Protected WithEvents ddlUsers As DropDownList

    ''' <summary>
    ''' Created fresh in Page_Load on each request; every handler below calls through it, so it must
    ''' be set before any event handler runs.
    ''' </summary>
    Public HomePage As clsHomePage
    ''' <summary>
    ''' Filled from ValidUser in Page_Load, together with m_blnViewOnly, which is passed into that
    ''' call; RetrieveHomePageRecord reads both to limit work on {All Users} items.
    ''' </summary>
    Dim m_blnAllowedAccess As Boolean = False
    Dim m_blnViewOnly As Boolean = False
    Public Sys As CommonSystem.clsSystem

    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Response.Redirect(url) ends the current response, so a failed SetSys stops the rest of
        ' the load from running.
        If SetSys(Me, Sys) = False Then
            Response.Redirect("Results.aspx?activity=security")
        End If

        SetLicensingValues(Sys)
        Sys.BannerHTML = BannerString(Sys, Sys.BannerHeight)
        HomePage = New clsHomePage
        HomePage.Sys = Sys
        HomePage.Sys.objCommonDB.ContinuousConnection = False

        lblErrors.Visible = False
        ltlHeader.Text = Sys.BannerHTML
        MainMenu.Text = SecurityHTML.SOLROTIAMainMenu(Sys)
        ' The ScreenWidth cookie is optional; when it is absent, HomePage keeps whatever
        ' ScreenWidth it already holds.
        If Not Request.Cookies("ScreenWidth") Is Nothing Then
            HomePage.ScreenWidth = Request.Cookies("ScreenWidth").Value
        End If

        ' Runs on postbacks too, so the access flags are current when a grid command or button
        ' handler uses them.
        m_blnAllowedAccess = Sys.objSecurity.ValidUser("Contact &Types", m_blnViewOnly)

        ' Only on the first request; on postbacks the grid and user list come back from view
        ' state, and rebinding here would undo the user's selection before the event handlers run.
        If Not Page.IsPostBack Then
            Response.Cookies("NoMenu").Value = Nothing     ' used to turn on or off the main menu
            Response.Cookies("Message").Value = Nothing      ' 135431
            Response.Cookies("WAM").Value = Nothing          ' 135431

            LoadDataCenterGrid(Sys.objSecurity.UserID)
            LoadUsersDropDown()
        End If

    End Sub

    ''' <summary>
    ''' Shows the grid panel and hides properties, then takes the DataSet from the ASP.NET Cache or
    ''' loads and stores it on a miss. No expiry is set here, so the entry stays until it is removed
    ''' or evicted, and callers that change data must remove it first. An empty UserID gives the key
    ''' "DataCenterGrid", which is the all-users view.
    ''' </summary>
    Private Sub LoadDataCenterGrid(ByVal UserID As String)
        Dim dsDataCenterGrid As DataSet = New DataSet
        Dim key As String = "DataCenterGrid" & UserID

        pnlGrid.Visible = True
        pnlProperties.Visible = False

        dsDataCenterGrid = Cache(key)
        If dsDataCenterGrid Is Nothing Then
            dsDataCenterGrid = HomePage.LoadDataCenterGrid(Sys, UserID)
            Cache(key) = dsDataCenterGrid
        End If

        'data bind the grid
        gridHomePage.DataSource = dsDataCenterGrid.Tables(0)
        gridHomePage.DataBind()
        ' Assumes the grid declares at least eight columns. The column is hidden after binding, so
        ' it is left out of the rendered table.
        gridHomePage.Columns(7).Visible = False
        ' Only the passed ID is trimmed. Example: " abc" against logged-in "ABC" gives "ABC" =
        ' "ABC", so the title uses the user's own name. A blank ID shows All Users. Any other ID
        ' uses the text of the item selected in ddlUsers, so that list must already be bound.
        If UserID.ToUpper.Trim = Sys.objSecurity.UserID.ToUpper Then
            lblTitle.Text = "Home Page for " & Sys.objSecurity.FirstName & " " & Sys.objSecurity.LastName
        Else
            If UserID.Trim.Length = 0 Then
                lblTitle.Text = "Home Page for All Users"
            Else
                lblTitle.Text = "Home Page for " & ddlUsers.SelectedItem.Text
            End If
        End If

    End Sub

    ''' <summary>
    ''' Binds names (text) to user IDs (value), then selects the logged-in user, ignoring case and
    ''' outer spaces. ClearSelection before each match keeps a single selected item, which a
    ''' DropDownList requires. If nothing matches, the list keeps its default first item.
    ''' </summary>
    Private Sub LoadUsersDropDown()
        Dim intCounter As Integer
        Dim intMax As Integer

        ddlUsers.DataSource = HomePage.RetrieveUserNames(Sys)
        ddlUsers.DataTextField = "FullName"
        ddlUsers.DataValueField = "UserID"
        ddlUsers.DataBind()

        'set current user as default user
        intMax = ddlUsers.Items.Count - 1
        For intCounter = 0 To intMax
            If ddlUsers.Items(intCounter).Value.ToUpper.Trim = Sys.objSecurity.UserID.ToUpper.Trim Then
                ddlUsers.ClearSelection()
                ddlUsers.Items(intCounter).Selected = True
            End If
        Next
        ' Users limited to their own assignments lose the picker, so their grid stays on their own
        ' ID.
        If Sys.objSecurity.LimitToAssigned = True Then
            ddlUsers.Visible = False
            lblUsers.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Switches to the properties panel and rebinds both lists. Assigned To shows the user ID as
    ''' text, and btnSave sends that text, not the RowID value.
    ''' </summary>
    Private Sub LoadProperties(ByVal RowID As String)
        pnlGrid.Visible = False
        pnlProperties.Visible = True

        ddlAssignedTo.DataSource = HomePage.GetUserList(True)
        ddlAssignedTo.DataTextField = "UserID"
        ddlAssignedTo.DataValueField = "RowID"
        ddlAssignedTo.DataBind()
        ddlDataCenter.DataSource = HomePage.LoadDataCenters(Sys)
        ddlDataCenter.DataTextField = "DCName"
        ddlDataCenter.DataValueField = "DataCenterID"
        ddlDataCenter.DataBind()
    End Sub

    ''' <summary>
    ''' The value is the named search RowID. Save stores this value, and RetrieveHomePageRecord
    ''' matches it against HPNamedSearchID.
    ''' </summary>
    Private Sub LoadNamedSearches(ByVal ScreenNumber As Integer)
        ddlNamedSearch.DataSource = HomePage.LoadNamedSearches(Sys, ScreenNumber)
        ddlNamedSearch.DataTextField = "QueryID"
        ddlNamedSearch.DataValueField = "RowID"
        ddlNamedSearch.DataBind()
    End Sub

    ''' <summary>
    ''' strFields holds "value^text" pairs joined by "|". Example: "A^Alpha|B^Beta|" gives a blank
    ''' item, then A/Alpha and B/Beta; the trailing empty segment is skipped because its value part
    ''' is "". An empty string gives only the blank item.
    ''' </summary>
    Private Sub LoadCalcFields(ByVal strFields As String)
        Dim arrList() As String
        Dim arrFields() As String
        ' Read before Items.Clear so the earlier choice can be selected again below if its value
        ' is still in the new list.
        Dim strCalcValue As String = CC(ddlCalcValue.SelectedValue)
        Dim intCounter As Integer = 0
        Dim item As ListItem
        Dim intMax As Integer

        ddlCalcValue.Items.Clear()
        ddlCalcValue.Items.Add(" ")
        arrList = strFields.Split("|")
        For intCounter = 0 To arrList.Length - 1
            arrFields = arrList.GetValue(intCounter).Split("^")
            If arrFields(0) <> "" Then
                item = New ListItem
                item.Value = arrFields(0)
                item.Text = arrFields(1)
                ddlCalcValue.Items.Add(item)
            End If
        Next
        ddlCalcValue.DataBind()

        intMax = ddlCalcValue.Items.Count - 1
        For intCounter = 0 To intMax
            If ddlCalcValue.Items(intCounter).Value = strCalcValue Then
                ddlCalcValue.Items(intCounter).Selected = True
            End If
        Next

    End Sub

    ''' <summary>
    ''' Despite the name, this handles RowCommand. CommandArgument carries the home page record ID
    ''' for each command.
    ''' </summary>
    Protected Sub gridHomePage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles gridHomePage.RowCommand
        Dim strScreenNaviagte As String = ""
        Dim strWAM As String = ""
        Dim dt As DataTable
        Dim strTable As String
        Dim dtEdit As DataTable
        Dim dtCopy As DataTable
        Dim dtReport As DataTable
        Dim strIDList As String
        Dim strNamedSearch As String

        Select Case e.CommandName
            Case "SELECT"
                dt = New DataTable
                dt = HomePage.GetHomePageRecord(Sys, e.CommandArgument())

                strTable = ConvertToWeb(dt.Rows(0)("DCScreenNumber"))
                AdvancedFindAuto(Sys, dt.Rows(0)("HPNamedSearchID"), dt.Rows(0)("DCScreenNumber"), True, False, strIDList, strNamedSearch)
                ' Calendar items are matched after trimming and upper-casing, so " calendar " also
                ' goes to Calendar.aspx. Any other item opens the screen's web form with its table
                ' number, its record restrictions as WhereClause, and Activity=SEARCH.
                If CC(dt.Rows(0)("DCName")).Trim().ToUpper() = "CALENDAR" Then
                    strScreenNaviagte = Sys.SWServerName & "Calendar.aspx?UserString=" & Sys.objSecurity.UserString
                Else
                    strScreenNaviagte = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & strTable & _
                        "&WhereClause=" & SecurityHTML.GetRecordRestrictions(Sys, strTable, "", "", "") & "&UserString=" & _
                        Sys.objSecurity.UserString & "&Activity=SEARCH"
                End If
                dt.Dispose()
                ' The redirect ends the response, so nothing after this case runs.
                Response.Redirect(strScreenNaviagte)

            Case "EDITREC"
                dtEdit = New DataTable
                dtEdit = HomePage.GetHomePageRecord(Sys, e.CommandArgument())
                ' lblRecordID keeps the ID, so the next Save updates this record.
                RetrieveHomePageRecord(dtEdit, e.CommandArgument, "EDIT")
                lblRecordID.Text = e.CommandArgument
                lblTitle.Text = "Edit Home Page Item"
                dtEdit.Dispose()

            Case "COPY"
                dtCopy = New DataTable
                dtCopy = HomePage.GetHomePageRecord(Sys, e.CommandArgument())
                RetrieveHomePageRecord(dtCopy, e.CommandArgument, "COPY")
                ' The sequence default is taken for the assignee stored on the source record.
                ' Clearing lblRecordID makes the next Save insert a new record.
                txtbSequence.Text = HomePage.SetSequenceDefault(dtCopy.Rows(0)("HPAssignedTo"))
                lblRecordID.Text = ""
                lblTitle.Text = "Add Home Page Item"
                dtCopy.Dispose()

            Case "DELETEREC"
                Dim blnSuccess As Boolean
                blnSuccess = HomePage.DeleteRecord(e.CommandArgument)
                If blnSuccess = True Then
                    ' The key uses the user shown in ddlUsers, which is the grid being displayed,
                    ' so dropping it forces the reload to query again.
                    Cache.Remove("DataCenterGrid" & ddlUsers.SelectedValue)
                    LoadDataCenterGrid(ddlUsers.SelectedValue)
                Else
                    lblErrors.Text = "Could not delete record. Please try again."
                    lblErrors.Visible = True
                End If
            Case "REPORT"
                dtReport = New DataTable
                dtReport = HomePage.GetHomePageRecord(Sys, e.CommandArgument())
                AdvancedFindAuto(Sys, dtReport.Rows(0)("HPNamedSearchID"), dtReport.Rows(0)("DCScreenNumber"), True, True, strNamedSearch, strIDList)
                strScreenNaviagte = Sys.SWServerName & "Reports.aspx?ReportsModule=" & dtReport.Rows(0)("DCReportModule") & "&UserString=" & Sys.objSecurity.UserString
                dtReport.Dispose()
                Response.Redirect(strScreenNaviagte)
        End Select


    End Sub

    ''' <summary>
    ''' A new data center needs its own screen's named searches and calc fields. If no screen
    ''' information comes back, screen 0 and an empty field list leave only the blank calc item. A
    ''' returned table must have at least one row.
    ''' </summary>
    Protected Sub ddlDataCenter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlDataCenter.SelectedIndexChanged
        Dim intScreenNum As Integer = 0
        Dim strFieldList As String = ""
        Dim dt As New DataTable

        dt = HomePage.GetScreenInformation(Sys, ddlDataCenter.SelectedValue)
        If Not IsNothing(dt) Then
            intScreenNum = dt.Rows(0)("ScreenNumber")
            strFieldList = dt.Rows(0)("FieldList")
        End If
        LoadNamedSearches(intScreenNum)
        LoadCalcFields(strFieldList)
        If Not IsNothing(dt) Then dt.Dispose()
    End Sub

    Protected Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        ' A list with at most one item means the lists have not been bound yet, for example on the
        ' first Add, so LoadProperties binds them. Otherwise the bound lists are reused and only
        ' the inputs and selections are reset.
        If ddlDataCenter.Items.Count <= 1 Or ddlAssignedTo.Items.Count <= 1 Then
            LoadProperties(0)
        Else
            pnlGrid.Visible = False
            pnlProperties.Visible = True
            txtbDescription.Text = ""
            chkbShowCount.Checked = True
            txtbCalcDescription.Text = ""
            ddlDataCenter.ClearSelection()

            ddlNamedSearch.ClearSelection()
            ddlAssignedTo.ClearSelection()
            ddlCalcType.ClearSelection()
            ddlCalcValue.ClearSelection()

        End If
        ' Runs in both branches, so a new item starts with the logged-in user's next default
        ' sequence.
        txtbSequence.Text = HomePage.SetSequenceDefault(Sys.objSecurity.UserID)
        lblTitle.Text = "Add Home Page Item"
    End Sub

    Protected Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        ' Dropping the cached entry makes the reload query the database instead of reusing stale
        ' rows.
        Cache.Remove("DataCenterGrid" & ddlUsers.SelectedValue)
        LoadDataCenterGrid(ddlUsers.SelectedValue)
    End Sub

    ''' <summary>
    ''' Save only runs when validation passes. An empty lblRecordID inserts, and any record ID
    ''' updates. strReturn is compared as a number: an insert succeeds when it is greater than 0,
    ''' and an update fails when it is 0, so the returned text must be numeric. On success the grid
    ''' reloads and its panel is shown; on failure the properties panel stays open with the error.
    ''' </summary>
    Protected Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim strReturn As String
        lblErrors.Text = ""
        lblErrors.Visible = False
        Page.Validate()
        If Page.IsValid Then
            strReturn = 0
            If CC(lblRecordID.Text).Length = 0 Then

                ' Assigned To is sent as the selected item's text (the user ID), and Show Count as
                ' "Y" or "N".
                strReturn = HomePage.AddHomePageRecord(Sys, ddlDataCenter.SelectedValue, ddlNamedSearch.SelectedValue, _
                        txtbDescription.Text, txtbSequence.Text, ddlAssignedTo.SelectedItem.Text, _
                        IIf(chkbShowCount.Checked = True, "Y", "N"), txtbCalcDescription.Text, ddlCalcType.SelectedValue, _
                                ddlCalcValue.SelectedValue)
                If strReturn > 0 Then
                    Cache.Remove("DataCenterGrid" & ddlUsers.SelectedValue)
                    LoadDataCenterGrid(ddlUsers.SelectedValue)
                Else
                    lblErrors.Text = "Unable to add record."
                    lblErrors.Visible = True
                End If
            Else
                strReturn = HomePage.UpdateHomePageRecord(Sys, ddlDataCenter.SelectedValue, ddlNamedSearch.SelectedValue, _
                                        txtbDescription.Text, txtbSequence.Text, ddlAssignedTo.SelectedItem.Text, _
                                        IIf(chkbShowCount.Checked = True, "Y", "N"), txtbCalcDescription.Text, ddlCalcType.SelectedValue, _
                                                ddlCalcValue.SelectedValue, lblRecordID.Text)
                If strReturn = 0 Then
                    lblErrors.Text = "Unable to update record."
                    lblErrors.Visible = True
                Else
                    Cache.Remove("DataCenterGrid" & ddlUsers.SelectedValue)
                    LoadDataCenterGrid(ddlUsers.SelectedValue)
                End If
            End If
        End If
    End Sub

    Protected Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Reloads without clearing the cache, so the grid shows the same rows as before editing.
        LoadDataCenterGrid(ddlUsers.SelectedValue)
    End Sub

    ''' <summary>
    ''' Turns the item being edited into a new one. The entered values stay, the record ID is
    ''' cleared so Save inserts, and the sequence is recalculated for the chosen assignee.
    ''' </summary>
    Protected Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        txtbSequence.Text = HomePage.SetSequenceDefault(ddlAssignedTo.SelectedItem.Text)
        lblRecordID.Text = ""
        lblTitle.Text = "Add Home Page Item"
    End Sub

    ''' <summary>
    ''' Re-enables every input first, because view state can keep them disabled after an earlier
    ''' read-only edit. It then rebinds the lists and sets the fields from row 0 of dt. Action
    ''' selects the rule for Assigned To: "COPY", "EDIT", or any other value, whose default is "".
    ''' </summary>
    Private Sub RetrieveHomePageRecord(ByVal dt As DataTable, ByVal HomePageID As Integer, Optional ByVal Action As String = "")
        Dim intCounter As Integer
        Dim intMax As Integer
        Dim intMax2 As Integer
        Dim strAssignedTo As String
        Dim intCalcValueMax As Integer
        Dim intCalcTypeMax As Integer

        'this is used in the case when the user tries to edit a record that they are not allowed to edit
        txtbDescription.Enabled = True
        chkbShowCount.Enabled = True
        txtbCalcDescription.Enabled = True
        txtbSequence.Enabled = True
        ddlDataCenter.Enabled = True
        ddlNamedSearch.Enabled = True
        ddlAssignedTo.Enabled = True
        ddlCalcType.Enabled = True
        ddlCalcValue.Enabled = True
        btnSave.Enabled = True

        'this enables all the entries in the ddl dropdown except {All Users}
        intMax = ddlAssignedTo.Items.Count - 1
        For intCounter = 0 To intMax
            If ddlAssignedTo.Items(intCounter).Text <> "{All Users}" Then
                ddlAssignedTo.Items(intCounter).Enabled = True
            End If
        Next
        LoadProperties(HomePageID)
        ' The named searches and calc fields must be bound before the selection loops below can
        ' match HPNamedSearchID and HPCalcField.
        LoadNamedSearches(dt.Rows(0)("DCScreenNumber"))
        LoadCalcFields(dt.Rows(0)("DCFields"))
        txtbDescription.Text = dt.Rows(0)("HPSearchDescr")
        txtbSequence.Text = dt.Rows(0)("HPSequence")
        ' Only "Y" checks the box; any other stored value leaves it unchecked.
        chkbShowCount.Checked = IIf(dt.Rows(0)("HPShowCount") = "Y", True, False)
        txtbCalcDescription.Text = dt.Rows(0)("HPCalcDescr")
        intMax = ddlDataCenter.Items.Count - 1
        For intCounter = 0 To intMax
            If ddlDataCenter.Items(intCounter).Value = dt.Rows(0)("HPDataCenterID") Then
                ddlDataCenter.ClearSelection()
                ddlDataCenter.Items(intCounter).Selected = True
            End If
        Next
        intMax = ddlNamedSearch.Items.Count - 1
        For intCounter = 0 To intMax
            If ddlNamedSearch.Items(intCounter).Value = dt.Rows(0)("HPNamedSearchID") Then
                ddlNamedSearch.ClearSelection()
                ddlNamedSearch.Items(intCounter).Selected = True
            End If
        Next
        Select Case Action
            ' Users without access, or with view-only rights, get the copy assigned to themselves,
            ' and {All Users} is disabled so they cannot create a shared item. Matching ignores
            ' case and outer spaces.
            Case "COPY"
                strAssignedTo = dt.Rows(0)("HPAssignedTo")
                If m_blnAllowedAccess = False Or m_blnViewOnly = True Then
                    strAssignedTo = Sys.objSecurity.UserID
                End If
                intMax2 = ddlAssignedTo.Items.Count - 1
                For intCounter = 0 To intMax2
                    If (m_blnAllowedAccess = False Or m_blnViewOnly = True) AndAlso _
                        ddlAssignedTo.Items(intCounter).Text.ToUpper.Trim = "{ALL USERS}" Then
                        ddlAssignedTo.Items(intCounter).Enabled = False
                    End If
                    If ddlAssignedTo.Items(intCounter).Text.ToUpper.Trim = strAssignedTo.ToUpper.Trim Then
                        ddlAssignedTo.ClearSelection()
                        ddlAssignedTo.Items(intCounter).Selected = True
                    End If
                Next
            ' When the record belongs to {All Users} and the user lacks rights or is view-only,
            ' every input and Save are disabled, making the panel read-only. The check does not
            ' depend on the loop counter, so each pass gives the same result. The assignee match
            ' here is exact text, unlike COPY.
            Case "EDIT"
                'check to see if the assigned to is {all users} and if the user allowed access to home page creation
                intMax2 = ddlAssignedTo.Items.Count - 1
                For intCounter = 0 To intMax2
                    If (dt.Rows(0)("HPAssignedTo").ToUpper.Trim = "{ALL USERS}" AndAlso (m_blnAllowedAccess = False Or m_blnViewOnly = True)) Then
                        'this is used in the case when the user tries to edit a record that they are not allowed to edit
                        'or modify the records that they ARE allowed to see
                        txtbDescription.Enabled = False
                        chkbShowCount.Enabled = False
                        txtbCalcDescription.Enabled = False
                        txtbSequence.Enabled = False
                        ddlDataCenter.Enabled = False
                        ddlNamedSearch.Enabled = False
                        ddlAssignedTo.Enabled = False
                        ddlCalcType.Enabled = False
                        ddlCalcValue.Enabled = False
                        btnSave.Enabled = False

                    End If
                    If ddlAssignedTo.Items(intCounter).Text = dt.Rows(0)("HPAssignedTo") Then
                        ddlAssignedTo.ClearSelection()
                        ddlAssignedTo.Items(intCounter).Selected = True
                    End If
                Next
            Case Else
                ' Any other action only selects the stored assignee by exact text.
                intMax2 = ddlAssignedTo.Items.Count - 1
                For intCounter = 0 To intMax2
                    If ddlAssignedTo.Items(intCounter).Text = dt.Rows(0)("HPAssignedTo") Then
                        ddlAssignedTo.ClearSelection()
                        ddlAssignedTo.Items(intCounter).Selected = True
                    End If
                Next
        End Select
        ' These run last because ddlCalcValue was just rebuilt from DCFields by LoadCalcFields.
        intCalcTypeMax = 0
        intCalcTypeMax = ddlCalcType.Items.Count - 1
        For intCounter = 0 To intCalcTypeMax
            If ddlCalcType.Items(intCounter).Value = dt.Rows(0)("HPCalcType") Then
                ddlCalcType.ClearSelection()
                ddlCalcType.Items(intCounter).Selected = True
            End If
        Next
        intCalcValueMax = ddlCalcValue.Items.Count - 1
        For intCounter = 0 To intCalcValueMax
            If ddlCalcValue.Items(intCounter).Value = dt.Rows(0)("HPCalcField") Then
                ddlCalcValue.ClearSelection()
                ddlCalcValue.Items(intCounter).Selected = True
            End If
        Next
    End Sub

    Protected Sub ddlAssignedTo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlAssignedTo.SelectedIndexChanged
        ' Each assignee has its own sequence default, so changing the assignee recalculates it
        ' from that user ID text.
        txtbSequence.Text = HomePage.SetSequenceDefault(ddlAssignedTo.SelectedItem.Text)
    End Sub

    Protected Sub ddlUsers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlUsers.SelectedIndexChanged
        ' Uses the cached rows for that user if present. A blank value shows all users.
        LoadDataCenterGrid(ddlUsers.SelectedValue)
    End Sub

End Class
