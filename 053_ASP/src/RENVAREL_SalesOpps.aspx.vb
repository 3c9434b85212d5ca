' Shows a grid of projects flagged as sales opportunities, filtered either by a basic search built
' from the page's own controls or by a saved named search chosen from a drop-down. Page_Load
' checks the user and licence, binds the lookup lists and, on the first request, restores
' whichever search is held in session so the grid's NeedDataSource call rebuilds the same query.
' The search buttons remove one session key, save the other and rebind, so after any search only
' one of "SalesOppsBasicSearch" and "SalesOppsAdvancedSearch" is set. SetGridQuery joins the fixed
' opportunity filter, the active search's conditions and the record restrictions into one SELECT,
' which GetDataSource runs. Grid commands export, open a record, save or clear the user's layout,
' or open a document window.
Imports System.Configuration
Imports System.Web.UI
Imports CommonSystem
Imports CommonDBLayer
Imports Telerik.Web.UI

Partial Public Class RENVAREL_SalesOpps
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Set by ResultsCommon.SetSys at the start of each Page_Load; ItemCreated still checks it for
    ''' Nothing before use.
    ''' </summary>
    Private Sys As clsSystem
    ''' <summary>
    ''' Read from the "SaleOppsNameSearch" app setting on every load. It limits which QBProperties
    ''' rows fill the named-search list, forms the session key "QBID" plus this number, and is
    ''' passed to AdvancedFindAuto.
    ''' </summary>
    Private m_lngTableNumber As Integer = 0
    ''' <summary>
    ''' Starts True and is passed to ValidUser in Page_Load; on the first request the DataBound
    ''' handler hides the New button while it is True.
    ''' </summary>
    Private m_bViewOnly As Boolean = True
    ''' <summary>
    ''' Created on each request for the current user and shared by the persistence manager, the
    ''' SaveSettings command and the ClearSettings command.
    ''' </summary>
    Private m_DatabaseStorageProvider As DatabaseStorageProvider

#Region "Page Events"

    ''' <summary>
    ''' Order matters: security and licensing are checked first, with a redirect and Exit Sub on
    ''' failure, then the session request list and layout provider are set up, and only the first
    ''' request binds lists and restores searches.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' iPad sessions get a shorter splitter and 10 rows per grid page.
        If CBool(Session("IsiPad")) Then
            RadSplitter1.Height = 400
            RadGrid1.PageSize = 10

        End If

        ' Sends the user to the security activity of Results.aspx when the system object can't be
        ' set or has no security object.
        If Not ResultsCommon.SetSys(Me, Sys) Or Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If

        ResultsCommon.SetLicensingValues(Sys)

        ' Failing the sales opportunities list permission goes to the Unauthorized page, carrying
        ' the UserString.
        If Not (Sys.objSecurity.ValidUser(ResultsPermissions.SaleOpportunitiesList, m_bViewOnly)) Then
            Response.Redirect("Unauthorized.aspx?UserString=" & Sys.objSecurity.UserString, True)
            Exit Sub
        End If

        ' Resets the counter to 0 and replaces requestString with a new SortedList whose only
        ' entry, key 0, is the server host plus this request's raw URL.
        Session.Item("Counter") = 0
        If Not Session.Item("requestString") Is Nothing Then Session.Item("requestString") = Nothing

        Dim requestList As New SortedList
        'requestlist[0] will be the first tab opened and the last tab closed
        requestList.Add(Session.Item("Counter"), MainWeb.SysSWServerHost + Sys.WebParent.request.rawURL)
        Session.Item("requestString") = requestList

        ' A missing setting makes ToString throw and a non-numeric one makes the conversion throw,
        ' so the page can't load without a valid number here.
        m_lngTableNumber = CType(System.Configuration.ConfigurationManager.AppSettings("SaleOppsNameSearch").ToString(), Int32)

        Dim strDICConnectionString As String = String.Empty
        ' Used by every lookup data source below; GetDataSource builds the same string again for
        ' the grid query.
        strDICConnectionString = SecurityHTML.BuildRENVARELConnectionString(Sys)

        ' Layouts are stored per user, e.g. user 42 gives "42_RENVAREL_SalesOpps". This runs on every
        ' request because SaveSettings and ClearSettings in RadGrid1_ItemComand use the provider.
        m_DatabaseStorageProvider = New DatabaseStorageProvider(Sys, Sys.objSecurity.UserID & "_RENVAREL_SalesOpps")
        RadPersistenceManager1.StorageProvider = m_DatabaseStorageProvider

        ' Binding and restoring happen only on the first request; postbacks keep whatever the
        ' controls already hold.
        If Not (Me.IsPostBack) Then
            
            Dim sSQLString As String = ""
            Dim blnIsNamedSearch As Boolean

            blnIsNamedSearch = True

            ' The first SELECT adds a blank row so the list starts with an empty choice. Rows are
            ' limited to this screen number and query type 'S'; temporary queries (QBTemp not 0)
            ' appear only for the current user's RowID. ORDER BY QBTemp DESC puts those temporary
            ' queries first, then shared ones by QueryID, where the blank row's '' sorts first.
            sSQLString = "SELECT '' as RowID,  '' as QueryID, 0 as QBTemp UNION " & _
                         "SELECT RowID, QueryID, QBTemp " & _
                         "FROM QBProperties " & _
                         "WHERE QueryID <> '-New-' AND " & _
                         "ScreenNum = " & m_lngTableNumber.ToString & _
                         " AND QueryType " & IIf(blnIsNamedSearch, "=", "<>") & " 'S' AND " & _
                         "(IsNull(QBTemp,0) = 0 OR SecUsers_RowID = " & Sys.objSecurity.RowID & ") " & _
                         "ORDER BY QBTemp DESC, QueryID"

            SqlNamedSearch.ConnectionString = strDICConnectionString
            SqlNamedSearch.SelectCommand = sSQLString
            ddlNamedSearch.DataBind()


            SqlAssignedTo.ConnectionString = strDICConnectionString
            ddlAssignedTo.DataBind()

            SqlProjSource.ConnectionString = strDICConnectionString
            cboSource.DataBind()

            SqlProjStage.ConnectionString = strDICConnectionString
            cboProjStage.DataBind()

            SqlProjStat.ConnectionString = strDICConnectionString
            CboProjStat.DataBind()

            ' The named search id comes from the XSession key, e.g. screen 12 reads "QBID12"; when
            ' that is empty the QueryID request value is used instead.
            Dim sNamedSearch As String = Utility.CC(Sys.WebParent.XSession.Value("QBID" & CStr(m_lngTableNumber)))
            If String.IsNullOrEmpty(sNamedSearch) Then
                sNamedSearch = UtilityWeb.GetCgiValue(Sys, "QueryID")
            End If

            ' With return=y the session criteria and controls are kept, so the grid comes back
            ' with the search the user left.
            Dim blnReturn As Boolean = (Me.Request.QueryString("return") = "y")
            If Not (blnReturn) Then
                'doesn't make sense to clear the params when returning from opening a project. because there would be no returned params
                ClearBasicSearchParams()
                ClearAdvancedSearchParams()
            End If
            ' Binds the assigned-to list again after the clear, before the "my" selection below
            ' looks up a value in it.
            ddlAssignedTo.DataBind()

            'we added this new feature that poppulates grid with my assignedTo items
            If Me.Request.QueryString("viewmode") = "my" Then

                ' FindByValue returns Nothing when the user's ProperUserID is not in the list, and
                ' setting Selected on Nothing throws. Saving the basic criteria here makes the
                ' restore branch below take the basic path.
                ddlAssignedTo.Items.FindByValue(Sys.objSecurity.ProperUserID).Selected = True
                chkIncludeActiveProjOnly.Checked = True

                SaveBasicSearchParams()
            End If

            'order is important, should be BasicSearch first and then AdvancedSearch, because their might be a possibility that both session var are present at different times
            If Not Session.Item("SalesOppsBasicSearch") Is Nothing Then
                SetBasicSearchParams()
            ElseIf Not Session.Item("SalesOppsAdvancedSearch") Is Nothing Then
                SetAdvancedSearchParams()
            ElseIf sNamedSearch.Trim.Length > 0 Then
                ' sNamedSearch must be numeric.
                Dim oQBItem As ListItem = ddlNamedSearch.Items.FindByValue(CType(sNamedSearch, Integer))
                ' Only an id found in the list is selected and saved as the advanced search;
                ' otherwise the grid falls back to the basic search built from the current
                ' controls.
                If Not oQBItem Is Nothing Then
                    oQBItem.Selected = True
                    SaveAdvancedSearchParams()
                End If
            End If


            ' The stored grid layout is loaded only when the provider reports one saved for this
            ' user.
            If m_DatabaseStorageProvider.HasDefinedSetting Then
                RadPersistenceManager1.LoadState()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Builds the Results.aspx address that opens one opportunity for editing in form-only mode,
    ''' used by both the OpenColumn command and a row double-click. The table number comes from the
    ''' "SaleOpportunities" setting and the WhereClause matches Results_Projects.Code; single quotes
    ''' are doubled before URL encoding, e.g. "AB'1" becomes "AB''1".
    ''' </summary>
    Public Function getNavForQuickView(ProjCode As String) As String
        'This allows users with access to this screen but no access to the Sales Opportunities Screen to
        'make changes to the Sales Opportunities
        'Open it Read/Write (why give access to the screen if you can't edit it?) And form only so they don't do something doofy
        Return "~/Results.aspx?TableNumber=" & ConfigurationManager.AppSettings("SaleOpportunities").ToString() & "&WhereClause=(Results_Projects.Code='" & Server.UrlEncode(Replace(ProjCode, "'", "''")) & "')&UserString=" & Sys.objSecurity.UserString & "&ActType=Edit&FormOnly=Y"

    End Function

    ''' <summary>
    ''' Acts only on the command item. The export buttons are registered as full postback controls
    ''' because an export writes a file to the response, which a partial postback can't deliver. The
    ''' rtbSV button is made visible when Results_SystemConfiguration returns a non-empty
    ''' BelnoRenID; this query runs each time a command item is created.
    ''' </summary>
    Protected Sub RadGrid1_ItemCreated(sender As Object, e As GridItemEventArgs) Handles RadGrid1.ItemCreated

        If TypeOf e.Item Is GridCommandItem Then

            Dim btnGridCommands As GridCommandItem = TryCast(e.Item, GridCommandItem)

            Dim cmdExportExcel As RadButton = CType(btnGridCommands.FindControl("cmdExportExcel"), RadButton)
            ScriptManager.GetCurrent(Page).RegisterPostBackControl(cmdExportExcel)

            Dim cmdExportPDF As RadButton = CType(btnGridCommands.FindControl("cmdExportPDF"), RadButton)
            ScriptManager.GetCurrent(Page).RegisterPostBackControl(cmdExportPDF)

            'BelnoRen
            If Sys IsNot Nothing Then

                Dim objSV As New Arrayset
                Dim sSQLSV As String
                sSQLSV = "Select BelnoRenID From Results_SystemConfiguration"

                If Sys.objCommonDB.OpenArraySet(sSQLSV, objSV) Then

                    If Not objSV.IsEmptySet Then

                        Dim sSVID As String = ""
                        sSVID = CType(objSV.DefField("BelnoRenID").Value(-1), String)

                        If Not String.IsNullOrEmpty(sSVID) Then
                            btnGridCommands.FindControl("rtbSV").Visible = True
                        End If

                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' The grid raises this whenever it needs data (paging, sorting, rebinding), so the query is
    ''' rebuilt each time from the current session keys and controls.
    ''' </summary>
    Protected Sub RadGrid1_NeedDataSource(ByVal source As Object, ByVal e As Telerik.Web.UI.GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource
        RadGrid1.DataSource = GetDataSource()
    End Sub

    ''' <summary>
    ''' Builds one of four shapes of WHERE clause depending on which of the search conditions and
    ''' record restrictions are non-empty. For example, a basic search with only Won checked and no
    ''' restrictions gives "... WHERE Results_Projects.IsOpportunity='Y'  AND Results_Projects.IsWon
    ''' = 'Y'". DISTINCT collapses identical rows, such as repeats from extra joined tables.
    ''' </summary>
    Private Function SetGridQuery() As String
        Dim sSQL As String, sSelect As String
        Dim sRecordRestrictions As String = ""
        Dim sWhere As String = "", sTables As String = ""
        Dim sProjConditions As String = ""

        sTables = "Results_Projects " & _
                  "LEFT JOIN  " & _
                  "Results_Contacts " & _
                  " ON " & _
                  " Results_Projects.ContactID =  Results_Contacts.CONTACTID "

        sWhere = "Results_Projects.IsOpportunity='Y' "

        sSelect = "SELECT distinct Results_Projects.SalesRep, " & _
                  "Results_Projects.ContactID, Results_Contacts.DisplayName, " & _
                  "Results_Projects.Code, Results_Projects.ProjectName, " & _
                  "Results_Projects.Opp_Probability," & _
                  "Results_Projects.OPP_PRODUCTS, " & _
                  " Results_Projects.Opp_Created, Results_Projects.Opp_CloseBy, " & _
                  "Results_Projects.Opp_Amount, Results_Projects.ProjectType, " & _
                  "Results_Projects.ProjectStatus, Results_Projects.ProjectStage, " & _
                  " Results_Projects.ProjectSource, Results_Projects.IsWon, Results_Projects.IsLost, " & _
                  " Results_Projects.OPP_NextSteps, Results_Projects.AssignedTo, " & _
                  "Results_Projects.UpdatedOn, Results_Projects.Updatedby "

        sRecordRestrictions = SecurityHTML.GetRecordRestrictions(Sys, ResultsTables.Sales, "", "")

        ' The advanced key is checked before the basic controls, so a saved named search wins. The
        ' blank list entry fails to parse and leaves 0, so no named-search conditions are added
        ' and only the opportunity filter and restrictions apply.
        If Not Session.Item("SalesOppsAdvancedSearch") Is Nothing Then
            Dim lngNamedSearchInstance As Long = 0
            Long.TryParse(Me.ddlNamedSearch.SelectedValue, lngNamedSearchInstance)

            If lngNamedSearchInstance > 0 Then
                Dim bIsNamedSearch As Boolean = True
                'Use the criteria to build the query.
                'SearchCriteria will include all tables necessary to build the entire where clause
                CommonQuery.AdvancedFindAuto(Sys, lngNamedSearchInstance, m_lngTableNumber, False, False, sProjConditions, sTables, bIsNamedSearch)


            End If

        Else
            ' Reads the controls directly, not the session dictionary; on the first request they
            ' were already restored from session in Page_Load.
            sProjConditions = GetBasicSearchWhere()
        End If

        If sProjConditions.Length > 0 Then
            If sRecordRestrictions.Length > 0 Then
                sSQL = sSelect & "FROM " & sTables & " WHERE " & sWhere & " AND " & sProjConditions & " AND " & sRecordRestrictions
            Else
                sSQL = sSelect & "FROM " & sTables & " WHERE " & sWhere & " AND " & sProjConditions
            End If
        ElseIf sRecordRestrictions.Length > 0 Then
            sSQL = sSelect & "FROM " & sTables & " WHERE " & sWhere & " AND " & sRecordRestrictions
        Else
            sSQL = sSelect & "FROM " & sTables & " WHERE " & sWhere
        End If

        Return sSQL

    End Function

    ''' <summary>
    ''' Used by the search buttons to rebind at once with the criteria just saved, rather than
    ''' waiting for NeedDataSource.
    ''' </summary>
    Public Sub PopulateGrid()

        RadGrid1.DataSource = GetDataSource()
        RadGrid1.DataBind()

    End Sub

    ''' <summary>
    ''' Runs the query from SetGridQuery on a fresh connection into a new DataTable; the Using
    ''' blocks close the connection even when Fill throws.
    ''' </summary>
    Public Function GetDataSource() As DataTable

        Dim sSQL As String
        Dim sProjConnectString As String = ""

        sSQL = SetGridQuery()

        Dim dt As New DataTable()

        sProjConnectString = SecurityHTML.BuildRENVARELConnectionString(Sys) 'sets the connection to RENVAREL 

        Using conn As New SqlClient.SqlConnection(sProjConnectString)
            conn.Open()
            Using da As New SqlClient.SqlDataAdapter(sSQL, conn)
                da.Fill(dt)
            End Using
        End Using

        Return dt

    End Function

    ''' <summary>
    ''' On the first request the New button follows m_bViewOnly. Afterwards the selection is cleared
    ''' and the first row is selected whenever the grid has rows, so exactly one row is selected,
    ''' which the SV_Docs command requires.
    ''' </summary>
    Protected Sub RadGrid1_DataBound(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadGrid1.DataBound

        If Not Page.IsPostBack Then

            Dim itemNew As GridCommandItem = RadGrid1.MasterTableView.GetItems(GridItemType.CommandItem)(0)
            Dim btnNew As RadButton = itemNew.FindControl("cmdNew")

            If m_bViewOnly Then
                btnNew.Visible = False
            Else
                btnNew.Visible = True
            End If

        End If

        'clear the selections made by the grids self postback
        RadGrid1.SelectedIndexes.Clear()

        If RadGrid1.MasterTableView.Items.Count > 0 _
            AndAlso RadGrid1.SelectedItems.Count = 0 Then
            RadGrid1.MasterTableView.Items(0).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' The Redirect cases end the request; the export cases write the grid's current data to the
    ''' response.
    ''' </summary>
    Protected Sub RadGrid1_ItemComand(ByVal source As Object, ByVal e As GridCommandEventArgs) Handles RadGrid1.ItemCommand

        Select Case e.CommandName
            Case "New"

                ' Opens Results.aspx to create a new opportunity in form-only mode, on the same
                ' table number the quick-view link uses.
                Dim newSalesOpps As String = "~/Results.aspx?TableNumber=" & ConfigurationManager.AppSettings("SaleOpportunities").ToString() & "&UserString=" & Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                Response.Redirect(newSalesOpps)

            Case "ExportExcel"
                RadGrid1.MasterTableView.ExportToExcel()

            Case "ExportPDF"
                RadGrid1.MasterTableView.ExportToPdf()

            Case "OpenColumn"
                Dim nav_forQuickView As String
                nav_forQuickView = e.CommandArgument

                Response.Redirect(getNavForQuickView(nav_forQuickView))

            Case "SaveSettings"
                ' Stores the current grid layout through the per-user provider set in Page_Load.
                RadPersistenceManager1.SaveState()
            Case "ClearSettings"
                ' After the stored layout is removed, the redirect reloads the page, where
                ' HasDefinedSetting is False and the default layout shows.
                m_DatabaseStorageProvider.ClearUserSetting()
                Response.Redirect(Request.RawUrl)

            Case "SV_Docs"
                'Show SV docs list
                If RadGrid1.SelectedItems.Count = 1 Then

                    ' The array has six slots (0 to 5); only slots 1 and 2 are filled, and it is
                    ' passed to the new window through the "SV_Params" session key.
                    Dim arrCreateNew(5) As String
                    arrCreateNew(1) = "SALESOPPORTUNITY"
                    ' The cell text can hold HTML entities, e.g. "&amp;" for "&", so it is decoded
                    ' back to the plain code.
                    arrCreateNew(2) = Server.HtmlDecode(RadGrid1.MasterTableView.Items(RadGrid1.SelectedItems(0).ItemIndex)("Code").Text)

                    Session("SV_Params") = arrCreateNew

                    Dim strWinParams As String = "toolbar=no,status=no,menubar=no,location=no,scrollbars=yes," & _
                    "resizable=Yes,height=600,width=800"

                    ' The fixed key "showSVWindow" lets at most one such script be registered per
                    ' response; the window gets the UserString in its query string.
                    Page.ClientScript.RegisterStartupScript(Me.GetType(), "showSVWindow",
                    String.Format("<SCRIPT>window.open('./BelnoRen/SV_View2.aspx?UserString={0}','_blank','{1}');</SCRIPT>",
                     Sys.objSecurity.UserString,
                               strWinParams))
                End If

            ' This command has no action.
            Case "SV_Notes"

        End Select
    End Sub

    ''' <summary>
    ''' The base call runs first so normal grid events are handled. A grid argument containing
    ''' "RowDblClicked" carries the project code after the first colon, e.g. "RowDblClicked:P123"
    ''' opens P123.
    ''' </summary>
    Protected Overrides Sub RaisePostBackEvent(ByVal sourceControl As System.Web.UI.IPostBackEventHandler, ByVal eventArgument As String)

        MyBase.RaisePostBackEvent(sourceControl, eventArgument)

        Dim nav_forQuickView As String

        If sourceControl Is RadGrid1 AndAlso eventArgument.IndexOf("RowDblClicked") <> -1 Then
            nav_forQuickView = eventArgument.Split(New Char() {":"c})(1)

            Response.Redirect(getNavForQuickView(nav_forQuickView))
        End If

    End Sub

    ''' <summary>
    ''' Clears the basic criteria and saves the selected named search, so SetGridQuery takes the
    ''' advanced path on this and later rebinds.
    ''' </summary>
    Protected Sub cmdSearchNamed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSearchNamed.Click

        ClearBasicSearchParams()
        SaveAdvancedSearchParams()
        PopulateGrid()

    End Sub

    ''' <summary>
    ''' Only the basic criteria are cleared; a saved named search stays in session, and SetGridQuery
    ''' still uses it.
    ''' </summary>
    Protected Sub cmdResetBasic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResetBasic.Click

        ClearBasicSearchParams()

        PopulateGrid()

    End Sub

    ''' <summary>
    ''' Both set dates are checked by turning them into text and parsing it back with the current
    ''' culture. Any failure shows "Invalid Date Format" and leaves the grid and session unchanged;
    ''' success replaces any named search with the basic criteria.
    ''' </summary>
    Protected Sub cmdSearchBasic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearchBasic.Click

        Dim d As Date
        Dim blnDateOK As Boolean = True

        'Only process a date if it is populated.  Test that it is a valid date
        If dpDateStart.SelectedDate.HasValue Then
            If Not (Date.TryParse(CType(dpDateStart.SelectedDate.Value, String), System.Globalization.CultureInfo.CurrentCulture, System.Globalization.DateTimeStyles.None, d)) Then
                'Invalid Date format in text box.
                blnDateOK = False
            End If
        End If

        If dpDateEnd.SelectedDate.HasValue Then
            If Not (Date.TryParse(CType(dpDateEnd.SelectedDate.Value, String), System.Globalization.CultureInfo.CurrentCulture, System.Globalization.DateTimeStyles.None, d)) Then
                'Invalid Date format in text box.
                blnDateOK = False
            End If
        End If

        If blnDateOK Then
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
    ''' Appends one condition per filled control, joined with " AND ", and returns "" when none are
    ''' set. For example, with active-only unchecked, name "Smi" and source "Web" the result is
    ''' "DISPLAYNAME Like 'Smi%'  AND (PROJECTSOURCE = 'Web')". Active-only together with Won or
    ''' Lost returns no rows, because the clauses require both 'N' or null and 'Y'.
    ''' </summary>
    Private Function GetBasicSearchWhere() As String


        Dim strSQL As String = "", strText As String
        Dim sFilter As String = ""
        Dim sDate1 As String = ""
        Dim sDate2 As String = ""
        Dim val_source As String
        Dim val_type As String
        Dim val_stage As String


        Dim sDisplayName As String = ""
        If chkIncludeActiveProjOnly.Checked Then
            sFilter &= IIf(Len(Trim(sFilter)) > 0, " AND ", "") & "((Results_Projects.IsWon = 'N' OR Results_Projects.IsWon Is Null) and  (Results_Projects.IsLost = 'N' or Results_Projects.IsLost Is Null) and (Results_Projects.EXCLUDEFROMLIST = 'N' or Results_Projects.EXCLUDEFROMLIST Is Null))"
        End If

        If chkWon.Checked Then
            sFilter &= IIf(Len(Trim(sFilter)) > 0, " AND ", "")
            sFilter &= "Results_Projects.IsWon = 'Y'"
        End If
        If chkLost.Checked Then
            sFilter &= IIf(Len(Trim(sFilter)) > 0, " AND ", "")
            sFilter &= "Results_Projects.IsLost = 'Y'"
        End If

        If Me.txtDispName.Text.Length > 0 Then


            'handle single quotes if it is last name contains a single quote
            sDisplayName = ""
            sDisplayName = ResultsCommon.sqlEncode(Me.txtDispName.Text)


            sFilter &= IIf(Len(Trim(sFilter)) > 0, " AND ", "")
            ' The soundex option matches SOUNDEXLASTNAME by prefix against Utility.Soundex of the
            ' entered text instead of matching DISPLAYNAME.
            If chkDispNameSoundex.Checked Then
                sDisplayName = Utility.Soundex(sDisplayName).Trim()
                sFilter &= "SOUNDEXLASTNAME Like '" & CType(sDisplayName, String) & "%' "
            Else
                sFilter &= "DISPLAYNAME Like '" & sDisplayName & "%' "
            End If

        End If

        ' Index 0 is taken as no choice. The selected id is matched as a prefix against either
        ' SalesRep or AssignedTo.
        If ddlAssignedTo.SelectedIndex > 0 Then 'user id is not null
            Dim sNamedSearchAssignedToId As String = ResultsCommon.sqlEncode(ddlAssignedTo.SelectedValue)    'this user id is full proof, user id cant be same for more than one users
            sFilter &= IIf(Len(Trim(sFilter)) > 0, " AND ", "")
            sFilter &= "(Results_Projects.SalesRep  Like '" & CType(sNamedSearchAssignedToId, String) & "%'  OR Results_Projects.AssignedTO like '" & CType(sNamedSearchAssignedToId, String) & "%')"
        End If

        strText = cboSource.SelectedValue
        If strText.Length > 0 Then
            val_source = ResultsCommon.sqlEncode(strText)
            sFilter &= IIf(Len(Trim(sFilter)) > 0, " AND ", "") & _
                       "(PROJECTSOURCE = '" & val_source & "')"
        End If

        strText = CboProjStat.SelectedValue
        If strText.Length > 0 Then
            val_type = ResultsCommon.sqlEncode(strText)
            sFilter &= IIf(Len(Trim(sFilter)) > 0, " AND ", "") & _
                       "(PROJECTSTATUS = '" & val_type & "')"
        End If

        strText = cboProjStage.SelectedValue
        If strText.Length > 0 Then
            val_stage = ResultsCommon.sqlEncode(strText)
            sFilter &= IIf(Len(Trim(sFilter)) > 0, " AND ", "") & _
                       "(PROJECTSTAGE = '" & val_stage & "')"
        End If

        Dim sOppID As String
        strText = txtOppCode.Text
        If strText.Length > 0 Then
            sOppID = CStr(strText)
            sOppID = ResultsCommon.sqlEncode(sOppID.Trim)
            sFilter &= IIf(sFilter.Length > 0, " AND ", "")
            sFilter &= "Code LIKE '" & sOppID & "%'"
        End If

        If dpDateStart.SelectedDate.HasValue Then
            sDate1 = Utility.CC(dpDateStart.SelectedDate.Value)
            If CType(sDate1, String).Length > 0 Then
                sDate1 = ResultsCommon.sqlEncode(sDate1.Trim)
                sFilter &= IIf(sFilter.Length > 0, " AND ", "")
                ' The start bound is exclusive: a close date equal to the start date is not
                ' returned, while one on the end date is.
                sFilter &= "Opp_CloseBy > '" & CType(sDate1, String) & "'"
            End If
        End If

        ' Adding one day to the end date makes any time on that date fall below the bound, e.g. an
        ' end of 5 March compares against 6 March.
        If dpDateEnd.SelectedDate.HasValue Then
            sDate2 = Utility.CC(dpDateEnd.SelectedDate.Value)
            If CType(sDate2, String).Length > 0 Then
                sDate2 = ResultsCommon.sqlEncode(sDate2.Trim)
                sFilter &= IIf(sFilter.Length > 0, " AND ", "")
                sFilter &= "Opp_CloseBy < DATEADD(day, 1, '" & CType(sDate2, String) & "')"
            End If
        End If

        strSQL = sFilter

        Return strSQL

    End Function

    ''' <summary>
    ''' Restores the defaults; active-only opportunities is checked by default, not cleared.
    ''' </summary>
    Private Sub ClearBasicSearchParams()

        txtOppCode.Text = ""
        dpDateStart.SelectedDate = Nothing
        dpDateEnd.SelectedDate = Nothing
        ddlAssignedTo.ClearSelection()
        txtDispName.Text = ""
        chkDispNameSoundex.Checked = False
        cboProjStage.ClearSelection()
        CboProjStat.ClearSelection()
        cboSource.ClearSelection()
        chkLost.Checked = False
        chkWon.Checked = False
        chkIncludeActiveProjOnly.Checked = True
        lblErrors.Visible = False
        Session.Remove("SalesOppsBasicSearch")

    End Sub

    ''' <summary>
    ''' Reads every key SaveBasicSearchParams writes, and the dictionary indexer throws on a missing
    ''' key, so the two methods must keep the same key set. A stored date that fails to parse, such
    ''' as an empty one, leaves the picker unchanged.
    ''' </summary>
    Private Sub SetBasicSearchParams()
        If Not Session.Item("SalesOppsBasicSearch") Is Nothing Then
            Dim dictCriteria As Dictionary(Of String, String) = CType(Session.Item("SalesOppsBasicSearch"), Dictionary(Of String, String))
            Dim dTmp As Date
            txtOppCode.Text = dictCriteria("txtOppCode")
            If Date.TryParse(dictCriteria("dpDateStart"), System.Globalization.CultureInfo.CurrentCulture, System.Globalization.DateTimeStyles.None, dTmp) Then
                dpDateStart.SelectedDate = dTmp
            End If
            If Date.TryParse(dictCriteria("dpDateEnd"), System.Globalization.CultureInfo.CurrentCulture, System.Globalization.DateTimeStyles.None, dTmp) Then
                dpDateEnd.SelectedDate = dTmp
            End If
            ddlAssignedTo.SelectedValue = dictCriteria("ddlAssignedTo")
            txtDispName.Text = dictCriteria("txtDispName")
            chkDispNameSoundex.Checked = CBool(dictCriteria("chkDispNameSoundex"))
            cboProjStage.SelectedValue = dictCriteria("cboProjStage")
            CboProjStat.SelectedValue = dictCriteria("CboProjStat")
            cboSource.SelectedValue = dictCriteria("cboSource")
            chkLost.Checked = CBool(dictCriteria("chkLost"))
            chkWon.Checked = CBool(dictCriteria("chkWon"))
            chkIncludeActiveProjOnly.Checked = CBool(dictCriteria("chkIncludeActiveProjOnly"))
        End If
    End Sub

    ''' <summary>
    ''' Booleans and dates are turned into strings as they are added; CBool and Date.TryParse in
    ''' SetBasicSearchParams read them back. An unset date is stored as Nothing, which fails to
    ''' parse on restore.
    ''' </summary>
    Private Sub SaveBasicSearchParams()
        Dim dictCriteria As New Dictionary(Of String, String)
        dictCriteria.Add("txtOppCode", txtOppCode.Text)
        dictCriteria.Add("dpDateStart", IIf(dpDateStart.SelectedDate.HasValue, dpDateStart.SelectedDate, Nothing))
        dictCriteria.Add("dpDateEnd", IIf(dpDateEnd.SelectedDate.HasValue, dpDateEnd.SelectedDate, Nothing))
        dictCriteria.Add("ddlAssignedTo", ddlAssignedTo.SelectedValue)
        dictCriteria.Add("txtDispName", txtDispName.Text)
        dictCriteria.Add("chkDispNameSoundex", chkDispNameSoundex.Checked)
        dictCriteria.Add("cboProjStage", cboProjStage.SelectedValue)
        dictCriteria.Add("CboProjStat", CboProjStat.SelectedValue)
        dictCriteria.Add("cboSource", cboSource.SelectedValue)
        dictCriteria.Add("chkLost", chkLost.Checked)
        dictCriteria.Add("chkWon", chkWon.Checked)
        dictCriteria.Add("chkIncludeActiveProjOnly", chkIncludeActiveProjOnly.Checked)

        Session.Item("SalesOppsBasicSearch") = dictCriteria
    End Sub

    ''' <summary>
    ''' Clears the drop-down and session key, so SetGridQuery falls back to the basic search.
    ''' </summary>
    Private Sub ClearAdvancedSearchParams()

        Me.ddlNamedSearch.ClearSelection()
        Session.Remove("SalesOppsAdvancedSearch")

    End Sub

    ''' <summary>
    ''' Restores the drop-down to the stored value so SetGridQuery parses the same named search id.
    ''' </summary>
    Private Sub SetAdvancedSearchParams()

        If Not Session.Item("SalesOppsAdvancedSearch") Is Nothing Then
            Me.ddlNamedSearch.SelectedValue = CType(Session.Item("SalesOppsAdvancedSearch"), String)
        End If

    End Sub

    ''' <summary>
    ''' Only the selected value is kept; the query itself is rebuilt by AdvancedFindAuto on every
    ''' grid bind.
    ''' </summary>
    Private Sub SaveAdvancedSearchParams()

        Session.Item("SalesOppsAdvancedSearch") = Me.ddlNamedSearch.SelectedValue

    End Sub

#End Region


End Class
