' Drives a home page of saved-search items for the current user. On each request, Page_Load
' resolves Sys, sends some sessions to other pages, and records the current URL in session. It
' then shows either the item grid or the add/edit properties panel. Grid row commands open an
' item's search, fill the panel for edit or copy, delete an item, or open its report. In the
' panel, choosing a data center reloads its named searches and calculation fields, and Save adds
' or updates depending on whether lblRecordID holds an ID. GetLinkNew and CustomMenusNew turn menu
' row numbers into URLs or javascript alerts.
Option Explicit On

Imports Telerik.Web.UI

Imports CommonSystem.clsSystem

Partial Public Class ResultsHome
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState
    ''' <summary>
    ''' Created anew in every Page_Load and given the same Sys. Control event handlers run after
    ''' Load, so they can rely on it being set.
    ''' </summary>
    Public HomePage As clsHomePage
    ''' <summary>
    ''' Filled ByRef by SetSys at the start of Page_Load; every later step reads security, licensing
    ''' and database objects through it.
    ''' </summary>
    Public Sys As CommonSystem.clsSystem
    ''' <summary>
    ''' Set in Page_Load from ValidUser on "Contact &amp;Types". RetrieveHomePageRecord uses it,
    ''' with m_blnViewOnly, to keep users without that right away from "all users" items.
    ''' </summary>
    Private m_blnAllowedAccess As Boolean = False
    ''' <summary>
    ''' Passed ByRef to ValidUser in Page_Load, so it holds whatever view-only state that call
    ''' reports; it starts False on every request.
    ''' </summary>
    Private m_blnViewOnly As Boolean = False

    ''' <summary>
    ''' Exposes the request's profile typed as the default profile class, so the page can read
    ''' profile values without casting.
    ''' </summary>
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return Context.Profile
        End Get
    End Property

    ''' <summary>
    ''' The cast throws an InvalidCastException if the running application object is not of the
    ''' ASP.global_asax type.
    ''' </summary>
    Protected ReadOnly Property ApplicationInstance() As ASP.global_asax
        Get
            Return CType(Context.ApplicationInstance, ASP.global_asax)
        End Get
    End Property

    ''' <summary>
    ''' The order matters: the security and portal redirects come first, then session and licence
    ''' setup, then the choice between grid and properties panel. Every later handler depends on
    ''' HomePage and Sys created here.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' When SetSys cannot build the system object, the user goes to the security activity, and
        ' Exit Sub stops the rest of the load from touching an unset Sys.
        If Not SetSys(Me, Sys) Then
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If

        ' A user flagged WAM but not ValroRix gets the activities tab preselected in session
        ' before being sent to the WAM activities page.
        If Not Sys.objSecurity.ValroRix AndAlso Sys.objSecurity.WAM Then
            Dim requestedURL As String = "WAMActivities.aspx?UserString=" & Sys.objSecurity.UserString
            Session("SelectedTab") = "activities"
            XRedirect(requestedURL, True)
        End If

        ' CBool of a missing session entry gives False, so only a session that has set InfoPortal
        ' to a true value is redirected to the info activities page.
        If CBool(Session("InfoPortal")) Then
            Dim requestedURL As String = "~/Info/Info_Activities.aspx?UserString=" & Sys.objSecurity.UserString
            Session("SelectedTab") = "infoactivities"
            XRedirect(requestedURL, True)
        End If

        SetLicensingValues(Sys) 'License information. Stores it in session variable
        Sys.BannerHTML = BannerString(Sys, Sys.BannerHeight, True) 'For Banner on Results Web.
        lblUser.Text = "Logged in user:  " & Sys.objSecurity.UserID
        ' HomePage gets the same Sys instance, so the next line turns off continuous connection on
        ' the database object that the page itself also uses.
        HomePage = New clsHomePage
        HomePage.Sys = Sys
        HomePage.Sys.objCommonDB.ContinuousConnection = False
        lblErrors.Visible = False

        ' Copies the report licence flag into session; the grid's report column visibility below
        ' is driven by the same flag.
        Session("Reports") = Sys.LIC_Reports


        'This Session Variable hides the Drop Down Lists that cascade.
        'It is defined in the Masterpage of Results V5, which the reporting portal does not use.
        Session("IsMobile") = False

        'Fix the partial height issue when a user enters a new
        'resultshome.aspx page
        If (Request.Cookies("ScreenWidth") IsNot Nothing) Then
            ' The cookie value is copied as text, and only when the cookie exists; otherwise
            ' HomePage keeps its own default width.
            HomePage.ScreenWidth = Request.Cookies("ScreenWidth").Value
        End If

        ' The view-only flag comes back through the ByRef argument, and the return value says
        ' whether the user holds the right at all.
        m_blnAllowedAccess = Sys.objSecurity.ValidUser("Contact &Types", m_blnViewOnly)

        ' The counter restarts at 0 on every load, and that 0 becomes the key of the only entry
        ' stored in the list below.
        Session("Counter") = 0
        
        ' Any earlier URL list is dropped, so the session never keeps a list from a previous page.
        If Session("requestString") IsNot Nothing Then
            Session("requestString") = Nothing
        End If
        
        ' A sorted list holding one entry: key 0, value the server host joined to the raw URL of
        ' this request. Other pages can read it back from Session("requestString").
        Dim dict As New SortedList
        dict.Add(Session("Counter"), MainWeb.SysSWServerHost + Sys.WebParent.request.rawURL)
        Session("requestString") = dict


        ' BtnEditNamed stores a return URL ending in returnNameSearch=y. When the named-search
        ' editor sends the user back with it, this branch reopens the properties panel instead of
        ' the grid.
        If Request.QueryString("returnNameSearch") Is Nothing = False Then
            If Request.QueryString("returnNameSearch").Equals("y") Then
                If Page.IsPostBack = False Then
                    ' If either list has one item or fewer, the panel has never been loaded, so
                    ' LoadProperties binds it. Otherwise the lists are already in view state, and
                    ' only the fields and selections are reset.
                    If ddlDataCenter.Items.Count <= 1 Or ddlAssignedTo.Items.Count <= 1 Then
                        LoadProperties(0)
                    Else
                        lblRecordID.Text = ""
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
                    ' The sequence default is taken for the logged-in user, because the reset form
                    ' has no assigned user selected yet.
                    txtbSequence.Text = HomePage.SetSequenceDefault(Sys.objSecurity.UserID)
                    lblTitle.Text = "Add Home Page Item"
                End If
            Else
                ' A returnNameSearch value other than "y" is treated like no value at all: a fresh
                ' grid for the logged-in user.
                If Page.IsPostBack = False Then
                    XSession.Value("NoMenu") = ""
                    XSession.Value("WAM") = ""
                    LoadDataCenterGrid(Sys.objSecurity.UserID)
                    LoadUsersDropDown()
                End If
            End If
        Else
            If Page.IsPostBack = False Then
                XSession.Value("NoMenu") = ""
                XSession.Value("WAM") = ""
                LoadDataCenterGrid(Sys.objSecurity.UserID)
                LoadUsersDropDown()
            End If

            'next two lines applied for the license scenario that removes the Report Column
            If Sys.LIC_Reports = False Then
                ' Only the plain load path (no returnNameSearch) syncs column 1 with the report
                ' licence; the return-from-search path leaves the column as view state had it.
                gridHomePage.Columns(1).Visible = False
            Else
                gridHomePage.Columns(1).Visible = True
            End If
        End If

        'The Results Home page is isolated when the reporting portal session variable exists.
        'This Session variable is set at the 5.0 Masterpage of the reporting portal.
        'Reporting portal users should not see All users. Hide the User Drop Down List.
        If CBool(Session("DORLEDEXReportingPortal")) Then
            ' With the reporting portal flag set, the first column, the refresh button and the
            ' user filter are hidden, so the grid can only show the user chosen at load.
            gridHomePage.Columns(0).Visible = False
            btnRefresh.Visible = False
            lblUsers.Visible = False
            ddlUsers.Visible = False
        End If


    End Sub

    ''' <summary>
    ''' Shows the grid panel and hides the properties panel, binds the first table HomePage returns
    ''' for UserID, then sets the title. An error text from the load is shown, but binding still
    ''' goes ahead.
    ''' </summary>
    Private Sub LoadDataCenterGrid(ByVal UserID As String)
        pnlGrid.Visible = True
        pnlProperties.Visible = False

        Dim dstHome As New DataSet
        Dim strError As String

        ' strError is passed to the HomePage call and tested afterwards, so a non-empty value
        ' there is treated as a load error.
        dstHome = HomePage.LoadDataCenterGrid(Sys, UserID, strError)

        If (Not String.IsNullOrEmpty(strError)) Then
            lblErrors.Text = "Error Loading: " & strError
            lblErrors.Visible = True
        End If

        gridHomePage.DataSource = dstHome.Tables(0)
        gridHomePage.DataBind()

        'hide the userID column when showing 'Individual User' results
        gridHomePage.Columns(7).Visible = False
        ' Only the argument is trimmed, and both sides are upper-cased. For example, "jdoe "
        ' matches a logged-in "JDOE" and gets the first and last name title. An empty UserID means
        ' the all-users title, and any other ID uses the user list's selected text.
        If UserID.ToUpper.Trim = Sys.objSecurity.UserID.ToUpper Then
            lblTitle.Text = "Home Page for " & Sys.objSecurity.FirstName & " " & Sys.objSecurity.LastName
        Else
            If UserID.Trim.Length = 0 Then
                lblTitle.Text = "Home Page for All Users"
            Else
                lblTitle.Text = "Home Page for " & ddlUsers.SelectedItem.Text
            End If
        End If

        'The reporting portal shows the Company Name for Home page logged in users
        If lblTitle.Text.Length = 15 Then
            ' This branch runs only when the title is exactly 15 characters long. The session
            ' value is read through Sys.WebParent and converted to Boolean implicitly.
            If Sys.WebParent.Session("DORLEDEXReportingPortal") Then
                Dim myContactType As String = Sys.objSecurity.Attributes("ContactType")
                ' The match is case-insensitive, so contact types "D…" and "d…" both qualify.
                ' CompanyName replaces the title only if that attribute key exists.
                If myContactType.ToUpper.StartsWith("D") Then
                    If Sys.objSecurity.Attributes.ContainsKey("CompanyName") Then
                        lblTitle.Text = "Home Page for " & Sys.objSecurity.Attributes("CompanyName")
                    End If

                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Binds every user name (text FullName, value UserID), then preselects the logged-in user,
    ''' then hides the filter for users limited to their assigned records.
    ''' </summary>
    Private Sub LoadUsersDropDown()
        Dim selIndex As Integer = 0

        ddlUsers.DataSource = HomePage.RetrieveUserNames(Sys)
        ddlUsers.DataTextField = "FullName"
        ddlUsers.DataValueField = "UserID"
        ddlUsers.DataBind()

        For selIndex = 0 To ddlUsers.Items.Count - 1
            ' The match ignores case and surrounding spaces. ClearSelection runs before each
            ' match, so if the same ID appears twice, the last one ends up selected.
            If ddlUsers.Items(selIndex).Value.ToUpper.Trim = Sys.objSecurity.UserID.ToUpper.Trim Then
                ddlUsers.ClearSelection()
                ddlUsers.Items(selIndex).Selected = True
            End If
        Next

        'hide filter from user when they are only assigned (have no Admin Rights)
        If (Sys.objSecurity.LimitToAssigned) Then
            ' The list and its label are only hidden, not emptied, so the selected value set above
            ' still drives LoadDataCenterGrid on later postbacks.
            ddlUsers.Visible = False
            lblUsers.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Switches to the properties panel and rebinds the assigned-to list and the data center list.
    ''' Rebinding drops their previous selections, so callers restore selections afterwards.
    ''' </summary>
    Private Sub LoadProperties(ByVal RowID As String)
        pnlGrid.Visible = False
        pnlProperties.Visible = True

        ' In the assigned-to list, each entry's text is the user ID and its value is a row ID.
        ' Save and SetSequenceDefault read SelectedItem.Text, not the value.
        ddlAssignedTo.DataSource = HomePage.GetUserList(True)
        ddlAssignedTo.DataTextField = "UserID"
        ddlAssignedTo.DataValueField = "RowID"
        ddlAssignedTo.DataBind()

        ddlDataCenter.DataSource = HomePage.LoadDataCenters(Sys)
        ddlDataCenter.DataTextField = "DCName"
        ddlDataCenter.DataValueField = "DataCenterID"
        ddlDataCenter.DataBind()
    End Sub

    Private Sub LoadNamedSearches(ByVal ScreenNumber As Integer)
        ' Named searches are bound for the given screen number, with the query name as text and
        ' the row ID as value. ddlDataCenter_SelectedIndexChanged passes 0 when no screen
        ' information is found.
        ddlNamedSearch.DataSource = HomePage.LoadNamedSearches(Sys, ScreenNumber)
        ddlNamedSearch.DataTextField = "QueryID"
        ddlNamedSearch.DataValueField = "RowID"
        ddlNamedSearch.DataBind()
    End Sub
    ''' <summary>
    ''' strFields is a "|"-separated list of "value^text" pairs. For example, "A^Amount|B^Balance|"
    ''' gives a blank item, then A/Amount and B/Balance. The trailing empty segment splits to one
    ''' empty string and is skipped. A non-empty segment without "^" makes strFieldItems(1) throw.
    ''' </summary>
    Private Sub LoadCalcFields(ByVal strFields As String)
        Dim intFieldCounter As Integer = 0
        Dim strFieldArray() As String = Nothing
        Dim strFieldItems() As String = Nothing
        Dim itmField As System.Web.UI.WebControls.ListItem

        ' The current selection is saved before the items are cleared, so it can be restored after
        ' the rebuild.
        Dim strSelValue As String = CC(ddlCalcValue.SelectedValue)
        ddlCalcValue.Items.Clear()

        ' The leading blank item means that no calculation field is a valid choice, and that
        ' nothing is chosen after a rebuild when the old value is gone.
        ddlCalcValue.Items.Add(" ")

        strFieldArray = strFields.Split("|")
        For intFieldCounter = 0 To strFieldArray.Length - 1
            strFieldItems = strFieldArray.GetValue(intFieldCounter).Split("^")
            If strFieldItems(0) <> "" Then
                itmField = New System.Web.UI.WebControls.ListItem
                itmField.Value = strFieldItems(0)
                itmField.Text = strFieldItems(1)
                ddlCalcValue.Items.Add(itmField)
            End If
        Next
        ' Items are added by hand with no data source set, so this DataBind does not replace them.
        ddlCalcValue.DataBind()

        'reselect the entry the user had selected before the PostBack
        For intFieldCounter = 0 To ddlCalcValue.Items.Count - 1
            ' Restores the previous choice by value. If the new field list lacks that value, the
            ' blank first item stays selected.
            If ddlCalcValue.Items(intFieldCounter).Value = strSelValue Then
                ddlCalcValue.Items(intFieldCounter).Selected = True
            End If
        Next

    End Sub
    ''' <summary>
    ''' Handles RowCommand for every grid button. CommandArgument carries the home page record ID,
    ''' and each case loads that record again rather than reading the grid row.
    ''' </summary>
    Protected Sub gridHomePage_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles gridHomePage.RowCommand
        Dim dstRecord As System.Data.DataTable
        Dim TableNumber As String = ""
        Dim link As String = ""
        Dim filterID As String = ""
        Dim QueryName As String = ""
        Dim strMenuURL As String = ""
        Dim returnURL As String = ""

        Select Case e.CommandName
            Case "SELECT"
                dstRecord = New DataTable
                ' The record table is read only at row 0; an ID with no matching record leaves no
                ' row 0 to read.
                dstRecord = HomePage.GetHomePageRecord(Sys, e.CommandArgument)
                ' TableNumber is the record's screen number passed through ConvertToWeb; the
                ' Documents link below uses it.
                TableNumber = ConvertToWeb(CInt(dstRecord.Rows(0).Item("DCScreenNumber")))
                Dim blnApplyRestrict As Boolean = True

                ' Runs the item's named search for its screen before redirecting, with the
                ' restriction flag set to True. QueryName and filterID are passed in as empty
                ' strings.
                CommonQuery.AdvancedFindAuto(Sys, CLng(dstRecord.Rows(0).Item("HPNamedSearchID")), CLng(dstRecord.Rows(0).Item("DCScreenNumber").ToString), True, False, _
                                             QueryName, filterID, blnApplyRestrict)

                ' Picks the target page from the data center name, compared as exact text. A name
                ' not listed here leaves link empty, and XRedirect is then called with an empty
                ' URL.
                Select Case dstRecord.Rows(0).Item("DCName")
                    Case "Contacts"
                        link = Sys.SWServerName & "RENVAREL_Contacts.aspx?UserString=" & Sys.objSecurity.UserString & "&QueryName="
                    Case "Activities"
                        link = Sys.SWServerName & "RENVAREL_Activities.aspx?UserString=" & Sys.objSecurity.UserString
                    Case "Calendar"
                        link = Sys.SWServerName & "Calendar.aspx?UserString=" & Sys.objSecurity.UserString
                    Case "Documents"
                        ' Documents uses the generic search form: the table number plus a where
                        ' clause built by GetRecordRestrictions for that table.
                        link = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & TableNumber & "&WhereClause=" & SecurityHTML.GetRecordRestrictions(Sys, TableNumber, "", "") & "&UserString=" & Sys.objSecurity.UserString & "&Activity=SEARCH"
                        'RENVAREL_Documents didn't exist. Replaced with standard search
                    Case "Projects"
                        link = Sys.SWServerName & "RENVAREL_Projects.aspx?UserString=" & Sys.objSecurity.UserString
                    Case "Invoices"
                        link = Sys.SWServerName & "RENVAREL_Invoices.aspx?UserString=" & Sys.objSecurity.UserString
                    Case "Payments"
                        link = Sys.SWServerName & "RENVAREL_Payments.aspx?&UserString=" & Sys.objSecurity.UserString
                    Case "Expenses"
                        link = Sys.SWServerName & "RENVAREL_Expenses.aspx?UserString=" & Sys.objSecurity.UserString
                    Case "Products"
                        link = Sys.SWServerName & "RENVAREL_Products.aspx?&UserString=" & Sys.objSecurity.UserString
                    Case "Sales Opportunities"
                        link = Sys.SWServerName & "RENVAREL_SalesOpps.aspx?UserString=" & Sys.objSecurity.UserString
                    Case "Quotes"
                        link = Sys.SWServerName & "RENVAREL_Quotes.aspx?&UserString=" & Sys.objSecurity.UserString
                    Case "Service Orders"
                        link = Sys.SWServerName & "RENVAREL_ServiceOrders.aspx?&UserString=" & Sys.objSecurity.UserString
                    Case "Associates"
                        link = Sys.SWServerName & "RENVAREL_ContactAssociates.aspx?&UserString=" & Sys.objSecurity.UserString
                    Case "Sales Orders"
                        link = Sys.SWServerName & "RENVAREL_SalesOrders.aspx?&UserString=" & Sys.objSecurity.UserString
                    Case "Purchase Orders"
                        link = Sys.SWServerName & "RENVAREL_PurchaseOrders.aspx?&UserString=" & Sys.objSecurity.UserString
                End Select

                dstRecord.Dispose()
                XRedirect(link, True)

            Case "EDITREC"
                Dim dt As New System.Data.DataTable
                dt = HomePage.GetHomePageRecord(Sys, e.CommandArgument)

                ' Fills the panel from the record in EDIT mode. EDIT can lock every field when a
                ' user without rights opens an all-users item.
                RetrieveHomePageRecord(dt, e.CommandArgument, "EDIT")

                ' Keeping the record ID in lblRecordID is what makes btnSave_Click call
                ' UpdateHomePageRecord instead of AddHomePageRecord.
                lblRecordID.Text = e.CommandArgument
                lblTitle.Text = "Edit Home Page Item"

                dt.Dispose()


            Case "COPY"
                Dim dt As New System.Data.DataTable
                dt = HomePage.GetHomePageRecord(Sys, e.CommandArgument)

                ' COPY mode may move the assigned user to the current user, so the assigned-to
                ' selection is final only after this call.
                RetrieveHomePageRecord(dt, e.CommandArgument, "COPY")

                'this is to be done *after* the Retrieve as it uses AssignedTo
                txtbSequence.Text = HomePage.SetSequenceDefault(ddlAssignedTo.SelectedItem.Text)

                ' Clearing the ID turns the filled form into a new record for btnSave_Click.
                lblRecordID.Text = ""
                lblTitle.Text = "Add Home Page Item"

                dt.Dispose()

            Case "DELETEREC"
                ' On success, the grid reloads for whichever user the filter shows; on failure,
                ' the grid is left as it was and an error is shown.
                If HomePage.DeleteRecord(e.CommandArgument) Then
                    LoadDataCenterGrid(ddlUsers.SelectedValue)
                Else
                    lblErrors.Text = "Could not delete record. Please try again."
                    lblErrors.Visible = True
                End If

            Case "REPORT"
                Dim dt As New DataTable
                ' The report link needs the record's report module. AdvancedFindAuto runs first
                ' for this record's named search and screen, as in SELECT.
                dt = HomePage.GetHomePageRecord(Sys, e.CommandArgument)

                'get the QueryID - not used, however must be passed to AdvancedFindAuto
                CommonQuery.AdvancedFindAuto(Sys, CLng(dt.Rows(0).Item("HPNamedSearchID")), CLng(dt.Rows(0).Item("DCScreenNumber")), True, True, filterID, QueryName, True)

                'always go back the module of where your start is 
                returnURL = Sys.SWServerName & "Reports.aspx?ReportsModule=" & dt.Rows(0).Item("DCReportModule") & "&UserString=" & Sys.objSecurity.UserString & "&ID=" & e.CommandArgument
                ' The URL carries the report module, the user string and the home page record ID.
                dt.Dispose()
                XRedirect(returnURL, True)
        End Select
    End Sub
    ''' <summary>
    ''' Cascades the data center choice into the named search list and the calculation field list.
    ''' It reads only row 0 of the screen information.
    ''' </summary>
    Protected Sub ddlDataCenter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlDataCenter.SelectedIndexChanged
        Dim intScreenNumber As Integer = 0
        Dim strFields As String = ""
        Dim dst As New System.Data.DataTable

        dst = HomePage.GetScreenInformation(Sys, ddlDataCenter.SelectedValue)
        If Not IsNothing(dst) Then
            ' Without screen information, the screen number stays 0 and the field list stays
            ' empty. The named search list then loads for screen 0, and the calculation list holds
            ' only its blank item.
            intScreenNumber = dst.Rows(0).Item("ScreenNumber")
            strFields = dst.Rows(0).Item("FieldList")
        End If

        LoadNamedSearches(intScreenNumber)
        LoadCalcFields(strFields)
        dst.Dispose()
    End Sub

    ''' <summary>
    ''' Reloads the grid for the filter's selected user ID; an empty value gives the all-users
    ''' title.
    ''' </summary>
    Protected Sub btnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        LoadDataCenterGrid(ddlUsers.SelectedValue)
    End Sub

    ''' <summary>
    ''' Checks run in this order: item description, calculation description, then the page
    ''' validators. The first failure shows its message and stops.
    ''' </summary>
    Protected Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim strResults As String = "0"
        lblErrors.Text = ""
        lblErrors.Visible = False

        If Trim(txtbDescription.Text).Length = 0 Then
            lblErrors.Text = "Please describe this Home Page item."
            lblErrors.Visible = True
            Exit Sub
        End If


        If Trim(txtbCalcDescription.Text).Length = 0 Then
            lblErrors.Text = "Please describe this calculation.."
            lblErrors.Visible = True
            Exit Sub
        End If

        Page.Validate()
        If Page.IsValid = True Then
            ' An empty record ID label means add, and anything else means update. The assigned
            ' user is sent as the list item's text, and Show Count is sent as "Y" or "N".
            If CC(lblRecordID.Text).Length = 0 Then
                strResults = HomePage.AddHomePageRecord(Sys,
                                                                ddlDataCenter.SelectedValue, ddlNamedSearch.SelectedValue, txtbDescription.Text,
                                                                txtbSequence.Text,
                                                                ddlAssignedTo.SelectedItem.Text,
                                                                IIf(chkbShowCount.Checked, "Y", "N"),
                                                                txtbCalcDescription.Text, ddlCalcType.SelectedValue, ddlCalcValue.SelectedValue)
                ' The add result is a numeric string, and a value above 0 counts as success. Text
                ' that cannot convert makes CDbl throw.
                If CDbl(strResults) > 0 Then
                    LoadDataCenterGrid(ddlUsers.SelectedValue)
                Else
                    lblErrors.Text = "Unable to add record."
                    lblErrors.Visible = True
                End If
            Else
                strResults = HomePage.UpdateHomePageRecord(Sys,
                                                                ddlDataCenter.SelectedValue, ddlNamedSearch.SelectedValue, txtbDescription.Text,
                                                                txtbSequence.Text,
                                                                ddlAssignedTo.SelectedItem.Text,
                                                                IIf(chkbShowCount.Checked, "Y", "N"),
                                                                txtbCalcDescription.Text, ddlCalcType.SelectedValue, ddlCalcValue.SelectedValue, lblRecordID.Text)

                ' For update, only a result of exactly 0 counts as failure; any other number
                ' reloads the grid.
                If CDbl(strResults) = 0 Then
                    lblErrors.Text = "Unable to update record."
                    lblErrors.Visible = True
                Else
                    LoadDataCenterGrid(ddlUsers.SelectedValue)
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaves the panel without saving by reloading the grid for the current filter user.
    ''' </summary>
    Protected Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        LoadDataCenterGrid(ddlUsers.SelectedValue)
    End Sub

    ''' <summary>
    ''' Turns whatever is in the form into a new item: the sequence is recomputed for the selected
    ''' assigned user, and the ID is cleared so Save adds.
    ''' </summary>
    Protected Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        txtbSequence.Text = HomePage.SetSequenceDefault(ddlAssignedTo.SelectedItem.Text)
        lblRecordID.Text = ""
        lblTitle.Text = "Add Home Page Item"
    End Sub

    ''' <summary>
    ''' Fills the properties panel from row 0 of dt and sets every list's selection from the
    ''' record's columns. Action changes only how the assigned user is chosen and whether the form
    ''' is locked.
    ''' </summary>
    Private Sub RetrieveHomePageRecord(ByVal dt As DataTable, ByVal HomePageID As Integer, Optional ByVal Action As String = "")
        'Record exists. Get Data and Fill form.
        Dim iCounter As Integer = 0
        Dim iUsersIncluded As Integer = 0

        'set to enabled
        txtbDescription.Enabled = True
        ' Enabled state is kept in view state across postbacks, so a lock set by an earlier EDIT
        ' would carry over without this reset.
        chkbShowCount.Enabled = True
        txtbCalcDescription.Enabled = True
        txtbSequence.Enabled = True
        ddlDataCenter.Enabled = True
        ddlNamedSearch.Enabled = True
        ddlAssignedTo.Enabled = True
        ddlCalcType.Enabled = True
        ddlCalcValue.Enabled = True
        btnSave.Enabled = True

        ' Every assigned-to item except "{All Users}" is re-enabled. The lists are rebound just
        ' after, so this affects only items that survive the rebind.
        For iCounter = 0 To ddlAssignedTo.Items.Count - 1
            If ddlAssignedTo.Items(iCounter).Text <> "{All Users}" Then
                ddlAssignedTo.Items(iCounter).Enabled = True
            End If
        Next

        ' LoadProperties rebinds the data center and assigned-to lists, so the selection loops
        ' below must come after it.
        LoadProperties(HomePageID.ToString)
        ' Named searches are loaded for the record's screen number before the loop that selects
        ' the saved named search.
        LoadNamedSearches(dt.Rows(0).Item("DCScreenNumber"))

        'load new calc field list (muscle code order depends on this being after calctype list displayed)
        LoadCalcFields(CStr(dt.Rows(0).Item("DCFields")))

        ' Fields are copied straight from the record's columns. Show Count is checked only when
        ' the stored value is exactly "Y".
        txtbDescription.Text = dt.Rows(0).Item("HPSearchDescr")
        txtbSequence.Text = dt.Rows(0).Item("HPSequence")
        chkbShowCount.Checked = IIf(dt.Rows(0).Item("HPShowCount") = "Y", True, False)
        txtbCalcDescription.Text = dt.Rows(0).Item("HPCalcDescr")

        '**************************************
        'find selected Data Center in list box
        '**************************************

        For iCounter = 0 To ddlDataCenter.Items.Count - 1
            ' The list value is compared with the record's data center ID. If no value matches,
            ' the list keeps its first item.
            If ddlDataCenter.Items(iCounter).Value = dt.Rows(0).Item("HPDataCenterID") Then
                ddlDataCenter.ClearSelection()
                ddlDataCenter.Items(iCounter).Selected = True
            End If
        Next

        '**************************************
        'find selected Name Search in list box
        '**************************************

        For iCounter = 0 To ddlNamedSearch.Items.Count - 1
            ' Works like the data center match; the named search list was loaded for this record's
            ' screen just above.
            If ddlNamedSearch.Items(iCounter).Value = dt.Rows(0).Item("HPNamedSearchID") Then
                ddlNamedSearch.ClearSelection()
                ddlNamedSearch.Items(iCounter).Selected = True
            End If
        Next

        '**************************************
        'find selected assigned user in list box
        '**************************************
        Dim strAssignedTo As String

        ' COPY forces users without the right, or with view-only rights, onto their own ID. EDIT
        ' locks the form for them when the item belongs to all users. Other actions only select
        ' the stored user.
        Select Case Action
            Case "COPY"
                strAssignedTo = dt.Rows(0).Item("HPAssignedTo")
                ' For example, a user without the right who copies an item assigned to "{All
                ' Users}" gets their own user ID selected instead.
                If Not m_blnAllowedAccess Or m_blnViewOnly Then strAssignedTo = Sys.objSecurity.UserID

                For iCounter = 0 To ddlAssignedTo.Items.Count - 1
                    If Not m_blnAllowedAccess Or m_blnViewOnly Then
                        ' The "{ALL USERS}" item is disabled, so a user without rights cannot pick
                        ' it for the copy. The match ignores case and surrounding spaces.
                        If ddlAssignedTo.Items(iCounter).Text.ToUpper.Trim = "{ALL USERS}" Then ddlAssignedTo.Items(iCounter).Enabled = False
                    End If

                    ' The match ignores case and surrounding spaces. After ClearSelection, the
                    ' last matching item stays selected.
                    If ddlAssignedTo.Items(iCounter).Text.ToUpper.Trim = strAssignedTo.ToUpper.Trim Then
                        ddlAssignedTo.ClearSelection()
                        ddlAssignedTo.Items(iCounter).Selected = True
                    End If
                Next
            Case "EDIT"

                For iCounter = 0 To ddlAssignedTo.Items.Count - 1
                    '******************************************************
                    'can't change properties on {All users} if not Admin!
                    '******************************************************
                    If dt.Rows(0).Item("HPAssignedTo").ToUpper.Trim = "<ALL USERS>" Then
                        ' With the stored assigned user equal to "<ALL USERS>" (case and spaces
                        ' ignored), a user without rights gets every input and Save disabled, so
                        ' the item can be viewed but not changed.
                        If Not m_blnAllowedAccess Or m_blnViewOnly Then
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
                    End If

                    '***************************************************

                    If ddlAssignedTo.Items(iCounter).Text = dt.Rows(0).Item("HPAssignedTo") Then
                        ' This match is exact text, with case and spaces counted, unlike the COPY
                        ' branch.
                        ddlAssignedTo.ClearSelection()
                        ddlAssignedTo.Items(iCounter).Selected = True
                    End If
                Next
            Case Else
                For iCounter = 0 To ddlAssignedTo.Items.Count - 1
                    ' An exact text match against the stored assigned user, with no access checks.
                    If ddlAssignedTo.Items(iCounter).Text = dt.Rows(0).Item("HPAssignedTo") Then
                        ddlAssignedTo.ClearSelection()
                        ddlAssignedTo.Items(iCounter).Selected = True
                    End If
                Next
        End Select


        Dim i As Integer = 0
        i = ddlCalcType.Items.Count - 1
        '**************************************
        'find selected calc Type in list box
        '**************************************

        For iCounter = 0 To ddlCalcType.Items.Count - 1
            ' Calculation type is matched by value; the calculation type list is not rebound here,
            ' so its items come from the page markup or view state.
            If ddlCalcType.Items(iCounter).Value = dt.Rows(0).Item("HPCalcType") Then
                ddlCalcType.ClearSelection()
                ddlCalcType.Items(iCounter).Selected = True
            End If
        Next

        '**************************************
        'find selected calc Value in list box
        '**************************************

        For iCounter = 0 To ddlCalcValue.Items.Count - 1
            ' LoadCalcFields has already rebuilt this list from DCFields and tried to restore the
            ' old selection. This loop then overrides that with the record's stored calculation
            ' field.
            If ddlCalcValue.Items(iCounter).Value = dt.Rows(0).Item("HPCalcField") Then
                ddlCalcValue.ClearSelection()
                ddlCalcValue.Items(iCounter).Selected = True
            End If
        Next

        Exit Sub

    End Sub
    Protected Sub ddlAssignedTo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlAssignedTo.SelectedIndexChanged
        ' Each assigned user gets their own default sequence, so changing the user recomputes it.
        txtbSequence.Text = HomePage.SetSequenceDefault(ddlAssignedTo.SelectedItem.Text)
    End Sub
    Protected Sub ddlUsers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlUsers.SelectedIndexChanged
        ' The grid follows the filter's selected user ID; an empty value shows the all-users
        ' title.
        LoadDataCenterGrid(ddlUsers.SelectedValue)
    End Sub
    Public Sub SOLROTIAMainMenuNew(ByRef Sys As CommonSystem.clsSystem, ByVal v_blnMenuOnly As Boolean, ByVal v_strBGColor As String, ByVal v_strForeColor As String, Optional ByVal bolTempTimeSheetFix As Boolean = False)
        Dim strGLCodeID As String = ""
        Dim strMenuText As String = ""
        Dim strGLCodeName As String = ""
        Dim blnHuddleExport As Boolean
        Dim blnLargeDatabase As Boolean
        Dim blnShowOption As Boolean
        Dim blnMobileResults As Boolean
        Dim strHuddleExportActionClass As String = ""
        Dim strHuddleExportActionFunc As String = ""
    End Sub
    ''' <summary>
    ''' Builds a menu link for RowID. A CustomMenusNew result containing "javascript" always becomes
    ''' the Business Suite alert. field6 = 0 skips the access check; otherwise ValidUser decides and
    ''' can set view-only. A non-empty custom result gets MenuRowID; otherwise screenLink gets the
    ''' user string and MenuRowID.
    ''' </summary>
    Private Function GetLinkNew(ByRef Sys As CommonSystem.clsSystem, ByVal RowID As Integer, ByVal screenLink As String, ByVal field6 As Integer) As String
        Dim blnViewOnly As Boolean = False
        Dim strResult As String = CustomMenusNew(Sys, RowID)
        Dim strLink As String

        blnViewOnly = False
        If strResult.IndexOf("javascript") < 0 Then
            'if it is a trusted query, does not need field check
            If field6 = 0 OrElse Sys.objSecurity.ValidUser(field6, blnViewOnly) Then
                ' For example, a custom result "X?UserString=u" with RowID 13 becomes
                ' "X?UserString=u&MenuRowID=13".
                If Len(strResult) > 0 Then
                    strLink = strResult & "&MenuRowID=" & Convert.ToString(RowID)
                Else
                    ' These field6 values need the PRO module. Without it, the link becomes the
                    ' Business Suite alert, whatever screenLink says.
                    If field6 = 550 Or field6 = 555 Or field6 = 445 Or field6 = 565 Or field6 = 455 Then
                        If Not Main_Results.IsModuleInstalled(Sys, "PRO", False) Then
                            strLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                        Else
                            strLink = Trim(screenLink)
                            If Len(strLink) > 0 Then
                                ' Picks "?" or "&" so the parameters join correctly. For example,
                                ' "Results.aspx?TableNumber=5" with RowID 30 becomes
                                ' "Results.aspx?TableNumber=5&UserString=…&MenuRowID=30". An empty
                                ' screenLink stays empty.
                                If InStr(strLink, "?") > 0 Then
                                    strLink = strLink & "&"
                                Else
                                    strLink = strLink & "?"
                                End If
                                strLink = strLink & "UserString=" & Sys.objSecurity.UserString & "&MenuRowID=" & Convert.ToString(RowID)
                            End If
                        End If
                    Else
                        strLink = Trim(screenLink)
                        If Len(strLink) > 0 Then
                            ' Same joining rule as above for fields that need no module check.
                            If InStr(strLink, "?") > 0 Then
                                strLink = strLink & "&"
                            Else
                                strLink = strLink & "?"
                            End If
                            strLink = strLink & "UserString=" & Sys.objSecurity.UserString & "&MenuRowID=" & Convert.ToString(RowID)
                        End If
                    End If
                End If
                'This should be called at the start of all menu click links
                If Not (UCase(Left(strLink, 4)) = "HTTP") And strLink.IndexOf("javascript") < 0 Then
                    ' Links that do not start with "HTTP" (case ignored) and are not javascript
                    ' are made absolute with SWServerName. Rows 10, 15 and 23 go to Results.aspx
                    ' instead, and an empty link becomes SWServerName alone.
                    If RowID = 10 Or RowID = 15 Or RowID = 23 Then
                        strLink = Sys.SWServerName & "Results.aspx?UserString=" & Sys.objSecurity.UserString
                    Else
                        strLink = Sys.SWServerName & strLink
                    End If

                End If
                If blnViewOnly = True Then
                    ' View-only users get an access alert for these rows; every other row keeps
                    ' its link with "&ViewOnly=Y" added.
                    If RowID = 7 Or RowID = 15 Or RowID = 16 Or RowID = 23 Or RowID = 45 Or RowID = 46 Or RowID = 48 Or RowID = 51 Then
                        strLink = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                    Else
                        strLink &= "&ViewOnly=Y"
                    End If
                End If
            Else
                ' field6 is non-zero and ValidUser refused it, so no link is built at all.
                strLink = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
            End If
        Else
            strLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
        End If

        Return strLink

    End Function
    ''' <summary>
    ''' Maps a menu row number to an absolute URL, or to a javascript alert when a PRO-only row has
    ''' no PRO module. Unlisted numbers give an empty string. A non-empty v_strSysRowID is always
    ''' appended as "&amp;SysRowID=…", so row 99 with SysRowID "5" returns "&amp;SysRowID=5".
    ''' </summary>
    Public Function CustomMenusNew(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngRowID As Long, Optional ByVal v_strSysRowID As String = "", Optional ByVal v_strParentID As String = "", Optional ByVal v_intUDFTab As Integer = 0) As String
        Dim strLink As String = ""
        Dim lngTableNumber As Long = 0

        Select Case v_lngRowID
            Case 0, 66  'TABLENUMBER is 0 (All) so it is a MENU COMMAND  or 0 as Home Page. 
                ' Rows 0 and 66 return to this page with ActType=Clear and Activity=MENU added
                ' after the user string.
                strLink = Sys.SWServerName & "ResultsHome.aspx?UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 0
                strLink &= "&ActType=Clear&Activity=MENU"
            Case 1 'Contacts
                strLink = Sys.SWServerName & "RENVAREL_Contacts.aspx?UserString=" & Sys.objSecurity.UserString
                lngTableNumber = RecordRestriction.rstRestrictContacts


            Case 2, 70 'Logout
                strLink = Sys.SWServerName & "Results.aspx?Activity=Security"
                ' The timestamp in yyyyMMddHHmmss form makes each logout URL different from the
                ' last.
                strLink = strLink & "&ActType=Clear&TimeString=" & Format(Now(), "yyyyMMddHHmmss")


            Case 3  'Invoices
                ' The PRO module check here passes True, while GetLinkNew passes False for its own
                ' check.
                If Main_Results.IsModuleInstalled(Sys, "PRO", True) Then
                    strLink = Sys.SWServerName & "RENVAREL_Invoices.aspx?UserString=" & Sys.objSecurity.UserString
                    lngTableNumber = RecordRestriction.rstRestrictInvoices
                Else
                    strLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If
            Case 4 'Payments
                If Main_Results.IsModuleInstalled(Sys, "PRO", True) Then
                    strLink = Sys.SWServerName & "RENVAREL_Payments.aspx?UserString=" & Sys.objSecurity.UserString
                    lngTableNumber = RecordRestriction.rstRestrictContactPayments
                Else
                    strLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 5 'Products / Services
                If Main_Results.IsModuleInstalled(Sys, "PRO", True) Then
                    strLink = Sys.SWServerName & "RENVAREL_Products.aspx?UserString=" & Sys.objSecurity.UserString
                    lngTableNumber = RecordRestriction.rstRestrictProducts
                Else
                    strLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 6  'Expense
                If Main_Results.IsModuleInstalled(Sys, "PRO", True) Then
                    strLink = Sys.SWServerName & "RENVAREL_Expenses.aspx?UserString=" & Sys.objSecurity.UserString
                    lngTableNumber = RecordRestriction.rstRestrictExpenses
                Else
                    strLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 7 'New Contact
                ' Calling ToString on a missing AppSettings key throws a NullReferenceException.
                ' The New Activity and New Quote rows skip ToString, so a missing key there just
                ' leaves the table number empty.
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=" & System.Configuration.ConfigurationManager.AppSettings("Contacts").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                lngTableNumber = RecordRestriction.rstRestrictContacts

            Case 12 'Suppliers
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=" & ResTable.Suppliers & "&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = ResTable.Suppliers

            Case 13  'Products
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=33&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 33

            Case 14  'Articles
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=14&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = RecordRestriction.rstRestrictArticles

            Case 15 'New Activity
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=" & System.Configuration.ConfigurationManager.AppSettings("Activities") & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"

            Case 16 'New Quote
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=" & System.Configuration.ConfigurationManager.AppSettings("Quotes") & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"

            Case 17  'Kits
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=16&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = RecordRestriction.rstRestrictKits

            Case 18  'Listings
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=17&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = RecordRestriction.rstRestrictListings

            Case 19  'Salutations
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=18&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = RecordRestriction.rstRestrictSalutations

            Case 20  'Addresses 
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=11&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 11
            Case 21 'Phones
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=12&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 12
            Case 22 'EMails 
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=10&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 10
            Case 23 'New Invoice
                If Main_Results.IsModuleInstalled(Sys, "PRO", True) Then
                    strLink = Sys.SWServerName & "Results.aspx?TableNumber=" & System.Configuration.ConfigurationManager.AppSettings("Invoices").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                    lngTableNumber = RecordRestriction.rstRestrictInvoices
                Else
                    strLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 24 'Invoice Items
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=29&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 29
            Case 25  'Payment Methods
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=23&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 23
            Case 26  'Reminder Actions
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=9&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 9
            Case 27  'Reminders Records
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=8&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 8
            Case 28 'Supplier Product Records
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=15&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = RecordRestriction.rstRestrictSupplierPrices
            Case 29 'Sites
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=4&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 4
            Case 30  'Sites
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=5&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 5
            Case 31  'Product Prices
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=25&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = 25
            Case 32  'Configure Users
                ' The URL for this row comes entirely from SecurityHTML.SecurityUsers; no user
                ' string is added here.
                strLink = SecurityHTML.SecurityUsers(Sys, False)
            Case 33  'Data Center Files
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=" & ResTable.System_Files & "&UserString=" & Sys.objSecurity.UserString
                lngTableNumber = ResTable.System_Files
            Case 45 'New Sales Oppurtunity
                strLink = Sys.SWServerName & "Results.aspx?tablenumber=" & System.Configuration.ConfigurationManager.AppSettings("SaleOpportunities").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"

            Case 71, 82  'WAM Activities
                strLink = Sys.SWServerName & "WAMActivities.aspx?UserString=" & Sys.objSecurity.UserString

            Case 46  'New Expense
                If Main_Results.IsModuleInstalled(Sys, "PRO", True) Then
                    strLink = Sys.SWServerName & "Results.aspx?tablenumber=" & System.Configuration.ConfigurationManager.AppSettings("Expense").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                    lngTableNumber = RecordRestriction.rstRestrictExpenses
                Else
                    strLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If
            Case 61  'Calendar
                strLink = Sys.SWServerName & "Calendar.aspx?UserString=" & Sys.objSecurity.UserString
            Case 47  'Activities Calls
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=" & ResTable.Activity_Calls & "&UserString=" & Sys.objSecurity.UserString
                ' A UDF tab of 0 means use the configured CFG_DEFAULTACTIVITYTAB value; any other
                ' number is passed through as given.
                If v_intUDFTab = 0 Then
                    strLink = strLink & "&UDFTab=" & Sys.Value("CFG_DEFAULTACTIVITYTAB")
                Else
                    strLink = strLink & "&UDFTab=" & Convert.ToString(v_intUDFTab)
                End If
                lngTableNumber = ResTable.Activity_Calls


            Case 48  'New Service Call
                strLink = Sys.SWServerName & "Results.aspx?tablenumber=" & System.Configuration.ConfigurationManager.AppSettings("ServiceOrders").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                lngTableNumber = RecordRestriction.rstRestrictServicecalls

            Case 49  'Projects
                strLink = Sys.SWServerName & "RENVAREL_Projects.aspx?UserString=" & Sys.objSecurity.UserString

            Case 68, 100 'Help
                ' The help page name comes from the HelpFile app setting; ToString throws if that
                ' key is missing.
                strLink = Sys.SWServerName & "WebHelp/" & System.Configuration.ConfigurationManager.AppSettings("HelpFile").ToString() & "?UserString=" & Sys.objSecurity.UserString

            Case 51   'New Project
                strLink = Sys.SWServerName & "Results.aspx?tablenumber=" & System.Configuration.ConfigurationManager.AppSettings("Project").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"

            Case 52  'Time Types
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=78&UserString=" & Sys.objSecurity.UserString

            Case 53   'Webinars
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=80&UserString=" & Sys.objSecurity.UserString

            Case 54   'Webinar Registrations
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=79&UserString=" & Sys.objSecurity.UserString

            Case 56  'Project WorkTypes
                strLink = Sys.SWServerName & "Results.aspx?TableNumber=" & ResTable.Project_WorkTypes & "&UserString=" & Sys.objSecurity.UserString

            Case 79, 58  'Timesheet
                strLink = Sys.SWServerName & "Timesheet.aspx?UserString=" & Sys.objSecurity.UserString

            Case 60  'Activities  
                strLink = Sys.SWServerName & "RENVAREL_Activities.aspx?UserString=" & Sys.objSecurity.UserString
            Case 62  'MRP Projects  
                strLink = Sys.SWServerName & "results.aspx?TableNumber=119&UserString=" & Sys.objSecurity.UserString
            Case 65  'Resource Requirements
                strLink = Sys.SWServerName & "results.aspx?TableNumber=116&UserString=" & Sys.objSecurity.UserString
            Case 67 'Master Project
                strLink = Sys.SWServerName & "results.aspx?TableNumber=103&UserString=" & Sys.objSecurity.UserString
            Case 69 'Components
                strLink = Sys.SWServerName & "results.aspx?TableNumber=92&UserString=" & Sys.objSecurity.UserString
            Case 73   'Package Components
                strLink = Sys.SWServerName & "results.aspx?TableNumber=93&UserString=" & Sys.objSecurity.UserString

            Case 75   'Quotes 
                strLink = Sys.SWServerName & "RENVAREL_Quotes.aspx?UserString=" & Sys.objSecurity.UserString
            Case 76   ' Sales Oppurtunities
                strLink = Sys.SWServerName & "RENVAREL_SalesOpps.aspx?UserString=" & Sys.objSecurity.UserString

            Case 77   'Quotes 
                strLink = Sys.SWServerName & "RENVAREL_Quotes.aspx?UserString=" & Sys.objSecurity.UserString

            Case 80   'Expenses
                strLink = Sys.SWServerName & "RENVAREL_Expenses.aspx?UserString=" & Sys.objSecurity.UserString

            Case 81   'Services
                strLink = Sys.SWServerName & "RENVAREL_ServiceOrders.aspx?UserString=" & Sys.objSecurity.UserString

            Case 83  ' Return Goods
                strLink = Sys.SWServerName & "results.aspx?TableNumber=96&UserString=" & Sys.objSecurity.UserString
        End Select

        If v_strSysRowID.Length > 0 Then
            strLink = strLink & "&SysRowID=" & v_strSysRowID
        End If

        Return strLink

    End Function


    ''' <summary>
    ''' Opens the advanced search editor for the chosen data center's screen. First it stores a
    ''' return URL for this user in SessionVariables, ending in returnNameSearch=y, so that coming
    ''' back reopens the properties panel through Page_Load.
    ''' </summary>
    Protected Sub BtnEditNamed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnEditNamed.Click
        Dim TableNumber As Integer
        Dim sSQL As String = ""
        Dim dst As System.Data.DataTable = New DataTable
        Dim returnURL As String = ""

        lblErrors.Text = ""
        ' Without a data center there is no screen number to search, so the user is asked to pick
        ' one first.
        If Trim(ddlDataCenter.SelectedValue).Length = 0 Then
            lblErrors.Text = "Please select Data Center first."
            lblErrors.Visible = True
            Exit Sub
        End If
        dst = HomePage.GetScreenInformation(Sys, ddlDataCenter.SelectedValue)

        If Not IsNothing(dst) Then
            ' If no screen information comes back, TableNumber stays 0 and is still passed through
            ' ConvertToWeb.
            TableNumber = dst.Rows(0).Item("ScreenNumber")
        End If

        ' With a named search selected, its row ID is sent as QueryID so the editor opens that
        ' search; otherwise the editor opens with no query.
        If Trim(ddlNamedSearch.SelectedValue).Length > 0 Then
            returnURL = Sys.SWServerName & "results.aspx?Activity=ADVSEARCH&ActType=SHOW&TableNumber=" & Convert.ToString(ConvertToWeb(TableNumber)) & "&SysRowID=-1&UserString=" & Sys.objSecurity.UserString & "&QueryID=" & ddlNamedSearch.SelectedItem.Value
        Else
            returnURL = Sys.SWServerName & "results.aspx?Activity=ADVSEARCH&ActType=SHOW&TableNumber=" & Convert.ToString(ConvertToWeb(TableNumber)) & "&SysRowID=-1&UserString=" & Sys.objSecurity.UserString
        End If

        ' Single quotes in the return URL and the user ID are doubled before they go into the SQL
        ' literal. SystemRowID is set to -1, matching SysRowID=-1 in the search URL.
        sSQL = "Update SessionVariables set SystemRowID=-1, returnUrl='" + Replace(CStr(MainWeb.SysSWServerHost + Sys.WebParent.request.rawURL + "&returnNameSearch=y"), "'", "''") + "',TableNumber=" + Convert.ToString(Lib_SW_Results.ConvertToWeb(TableNumber)) + " where userID='" + Replace(CStr(Sys.objSecurity.UserID), "'", "''") + "'"
        Sys.objCommonDB.ExecuteSQL(sSQL)
        ' Passing False means the response is not ended here; the rest of the page lifecycle still
        ' runs before the client follows the redirect.
        Response.Redirect(returnURL, False)
    End Sub

End Class
