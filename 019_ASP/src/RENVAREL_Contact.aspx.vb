' Runs the contacts list page: it checks the user's security, binds the lookup dropdowns, restores
' the last search from session and fills RadGrid1 from Results_Contacts. A search is either
' "basic" (the field controls, kept as a dictionary in Session("ContactsBasicSearch")) or
' "advanced" (a saved named query id in Session("ContactsAdvancedSearch")); each Save call is
' paired with a Clear of the other mode. SetGridQuery turns the active mode into SQL, and for
' basic searches fills m_SearchParameters, which GetDataSource then attaches to the command. Grid
' commands handle new records, exports, opening a contact, saving per-user layouts and opening a
' document viewer.
Option Strict Off
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Configuration
Imports Telerik.Web.UI
Imports System.Data
Imports System.Data.SqlClient
Imports CommonSystem
Imports CommonDBLayer

Partial Class RENVAREL_Contacts
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState


    ''' <summary>
    ''' Set by SetSys in Page_Load, which runs before any postback handler, so every handler below
    ''' can use its security and database helpers.
    ''' </summary>
    Private Sys As clsSystem
    ''' <summary>
    ''' Screen number for named searches, recomputed on each request; it filters QBProperties,
    ''' builds the "QBID" session key and is passed to AdvancedFindAuto.
    ''' </summary>
    Private m_lngTableNumber As Integer = 0

    ''' <summary>
    ''' Starts True and is passed to ValidUser with 1020; RadGrid1_DataBound hides the New button
    ''' while it is True.
    ''' </summary>
    Private m_bViewOnly As Boolean = True

    Private m_DatabaseStorageProvider As DatabaseStorageProvider

    Private m_SearchParameters As New List(Of SqlParameter)

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Sessions flagged as iPad show 10 rows per grid page.
        If Session.Item("IsiPad") = True Then
            RadGrid1.PageSize = 10
        End If

        ' Without a system object or security object nothing else on the page can run, so the user
        ' goes to the security results page.
        If Not SetSys(Me, Sys) OrElse Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If

        SetLicensingValues(Sys)
        ' A result of 0 means no access to this screen; the user's UserString is carried to the
        ' unauthorized page.
        If (Sys.objSecurity.ValidUser(1020, m_bViewOnly) = 0) Then
            Response.Redirect("Unauthorized.aspx?UserString=" & Sys.objSecurity.UserString, True)
            Exit Sub
        End If


        ' Leaves a single-entry list in Session("requestString"), keyed by 0 and holding the host
        ' plus this request's raw URL, replacing any earlier list.
        Session("Counter") = 0

        If Session("requestString") IsNot Nothing Then
            Session("requestString") = Nothing
        End If

        Dim sl As New SortedList
        sl.Add(Session("Counter"), SysSWServerHost + Sys.WebParent.request.rawURL)
        Session("requestString") = sl


        ' The ContactsNameSearch app setting must be an integer, or CType throws; the lookup
        ' result goes through ToString and back to Integer under Option Strict Off.
        m_lngTableNumber = AdvancedSearchLookup(CType(ConfigurationManager.AppSettings("ContactsNameSearch"), Integer), Sys.Customer).ToString

        ' Built once per request and shared by every SqlDataSource below and by GetDataSource.
        Dim sConnectionString As String = BuildRENVARELConnectionString(Sys)

        ' The storage key is per user, so user ID 42 stores its grid layout under
        ' "42_RENVAREL_Contacts".
        m_DatabaseStorageProvider = New DatabaseStorageProvider(Sys, Sys.objSecurity.UserID & "_RENVAREL_Contacts")
        RadPersistenceManager1.StorageProvider = m_DatabaseStorageProvider


        ' Dropdown binding and search restoration happen only on the first request; view state
        ' keeps the controls on postbacks.
        If Not IsPostBack Then
            Dim sSQL As String = ""
            Dim bQueryActive As Boolean = True

            ' The first SELECT adds a blank choice (empty RowID and QueryID, QBTemp 0). The second
            ' lists this screen's saved type 'S' queries, excluding "-New-", and shows temporary
            ' ones only to their owner. Ordering by QBTemp DESC puts rows with a higher QBTemp
            ' first; among QBTemp 0 rows the blank entry sorts first by its empty QueryID.
            sSQL = "SELECT '' as RowID,  '' as QueryID, 0 as QBTemp" & _
                " UNION " & _
                "SELECT RowID, QueryID, QBTemp FROM QBProperties WHERE QueryID <> '-New-' AND ScreenNum = " + m_lngTableNumber.ToString & _
                " AND QueryType " & IIf(bQueryActive, "=", "<>") & " 'S' AND (IsNull(QBTemp,0) = 0 OR SecUsers_RowID = " & Sys.objSecurity.RowID & ") " & _
                "ORDER BY QBTemp DESC, QueryID"

            SqlNamedSearch.ConnectionString = sConnectionString
            SqlNamedSearch.SelectCommand = sSQL
            ddlNamedSearch.DataBind()

            SqlContactType.ConnectionString = sConnectionString
            ddContactType.DataBind()

            sqlCatCode.ConnectionString = sConnectionString
            ddlCategoryCode.DataBind()

            SqlSource.ConnectionString = sConnectionString
            ddSource.DataBind()

            SqlAssignedTo.ConnectionString = sConnectionString
            ddAssignedTo.DataBind()

            ' For table number 12 this reads XSession key "QBID12"; when that is empty the QueryID
            ' request value is used.
            Dim QueryID As String = Utility.CC(Sys.WebParent.XSession.Value("QBID" & CStr(m_lngTableNumber)))
            If String.IsNullOrEmpty(QueryID) Then
                QueryID = GetCgiValue(Sys, "QueryID")
            End If

            ' return=y keeps the session search so coming back to the list shows the same results;
            ' any other visit starts with both search modes cleared.
            Dim bReturn As Boolean = (Request.QueryString("return") = "y")
            If Not bReturn Then
                ClearBasicSearchParams()
                ClearAdvancedSearchParams()
            End If

            ' With viewmode=my the current user's ProperUserID is selected when the list contains
            ' it and saved as a basic search, so the grid filters on AssignedTo.
            ddAssignedTo.DataBind()
            If Request.QueryString("viewmode") = "my" Then
                If ddAssignedTo.Items.FindByValue(Sys.objSecurity.ProperUserID) IsNot Nothing Then
                    ddAssignedTo.Items.FindByValue(Sys.objSecurity.ProperUserID).Selected = True
                End If
                SaveBasicSearchParams()
            End If

            ' Restoration order is basic search, then advanced search, then a QueryID from session
            ' or request; only the first match applies.
            If Session("ContactsBasicSearch") IsNot Nothing Then
                SetBasicSearchParams()
            ElseIf Session("ContactsAdvancedSearch") IsNot Nothing Then
                SetAdvancedSearchParams()
            ElseIf QueryID.Trim.Length > 0 Then

                ' A QueryID that is not an integer, or has no matching dropdown item, is ignored
                ' and the grid stays unfiltered.
                Dim nQueryID As Integer
                Dim oQBItem As ListItem = Nothing
                If Integer.TryParse(QueryID, nQueryID) Then oQBItem = ddlNamedSearch.Items.FindByValue(nQueryID.ToString)
                If Not oQBItem Is Nothing Then
                    oQBItem.Selected = True
                    SaveAdvancedSearchParams()
                End If
            End If

            ' The saved layout is loaded only when this user has one stored, so new users get the
            ' page's default layout.
            If m_DatabaseStorageProvider.HasDefinedSetting Then
                RadPersistenceManager1.LoadState()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the Results.aspx address that opens one contact as an edit form. ContactID 57 gives
    ''' WhereClause=(Results_Contacts.ContactID=57), with the table number taken from the Contacts
    ''' app setting.
    ''' </summary>
    Public Function getNavForQuickView(ByVal ContactID As String) As String
        Dim strNav As String
        strNav = "Results.aspx?TableNumber=" & ConfigurationManager.AppSettings("Contacts").ToString & "&WhereClause=(Results_Contacts.ContactID=" & ContactID & ")&UserString=" & Sys.objSecurity.UserString & "&ActType=Edit&FormOnly=Y"
        Return strNav
    End Function

    ''' <summary>
    ''' The export buttons are registered as full postback controls because the exports write a file
    ''' into the response, which a partial (asynchronous) postback cannot deliver.
    ''' </summary>
    Protected Sub RadGrid1_ItemCreated(ByVal sender As Object, ByVal e As Telerik.Web.UI.GridItemEventArgs) Handles RadGrid1.ItemCreated
        If TypeOf e.Item Is Telerik.Web.UI.GridCommandItem Then
            Dim GCitems As GridCommandItem = TryCast(e.Item, GridCommandItem)

            Dim btnExcel As RadButton = TryCast(GCitems.FindControl("cmdExportExcel"), RadButton)
            ScriptManager.GetCurrent(Page).RegisterPostBackControl(btnExcel)

            Dim btnPDF As RadButton = TryCast(GCitems.FindControl("cmdExportPDF"), RadButton)
            ScriptManager.GetCurrent(Page).RegisterPostBackControl(btnPDF)

            ' The document button rtbSV is shown only when Results_SystemConfiguration has a
            ' non-empty BelnoRenID. The setting is re-read each time a command item is created.
            If Sys IsNot Nothing Then
                ' Reads the setting directly from Results_SystemConfiguration with the system's
                ' array-set helper; if the query fails or returns no rows, rtbSV keeps its current
                ' visibility.
                Dim rsSystemConfiguration As New Arrayset
                Dim strSQL As String = "Select BelnoRenID From Results_SystemConfiguration"

                If (Sys.objCommonDB.OpenArraySet(strSQL, rsSystemConfiguration)) Then
                    If Not rsSystemConfiguration.IsEmptySet Then
                        If Not String.IsNullOrEmpty(rsSystemConfiguration.DefField("BelnoRenID").Value(-1)) Then
                            GCitems.FindControl("rtbSV").Visible = True
                        End If
                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Runs whenever the grid needs data (paging, sorting, rebinding), so each grid operation
    ''' rebuilds the query from the current session search.
    ''' </summary>
    Protected Sub RadGrid1_NeedDataSource(ByVal source As Object, ByVal e As Telerik.Web.UI.GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource
        RadGrid1.DataSource = GetDataSource()
    End Sub

    Private Function SetGridQuery() As String

        Dim SQLFrom As String = "Results_Contacts"
        Dim SQLRestrict As String = ""
        Dim SQLWhere As String = ""

        ' Clearing restarts numbering at @p0 and drops parameters from an earlier call, because
        ' GetDataSource attaches every item in the list.
        m_SearchParameters.Clear()

        Dim sSql As String = _
        "SELECT DISTINCT Results_Contacts.ContactID, " & _
        "Results_Contacts.DisplayName, " & _
        "Results_Contacts.ContactType, " & _
        "Results_Contacts.LastName, " & _
        "Results_Contacts.FirstName, " & _
        "Results_Contacts.CompanyName, " & _
        "Results_Contacts.AssignedTo, " & _
        "Results_Contacts.ContactSalesRep, " & _
        "Results_Contacts.ContactSource, " & _
        "Results_Contacts.AddressLine1, " & _
        "Results_Contacts.AddressLine2, " & _
        "Results_Contacts.City, " & _
        "Results_Contacts.State, " & _
        "Results_Contacts.ZipCode, " & _
        "Results_Contacts.Country, " & _
        "Results_Contacts.AllPhoneNumbers, " & _
        "Results_Contacts.Email, " & _
        "Results_Contacts.Salutation, " & _
        "Results_Contacts.Suffix, " & _
        "Results_Contacts.FullName, " & _
        "Results_Contacts.Remarks, " & _
        "Results_Contacts.User01, " & _
        "Results_Contacts.User02, " & _
        "Results_Contacts.User03, " & _
        "Results_Contacts.User04, " & _
        "Results_Contacts.User05, " & _
        "Results_Contacts.Event01Date, " & _
        "Results_Contacts.Event02Date, " & _
        "Results_Contacts.Event03Date, " & _
        "Results_Contacts.Event04Date, " & _
        "Results_Contacts.QBI_ImportOn, " & _
        "Results_Contacts.QBI_ExportOn, " & _
        "Results_Contacts.UpdatedOn, " & _
        "Results_Contacts.Updatedby "

        ' Row-level restrictions for find (list) loads; an empty string means none.
        SQLRestrict = SecurityHTML.GetRecordRestrictions(Sys, eTableLoadType.Finds, "", "")

        ' The mode depends on the session key, not on the dropdown. A selection that does not
        ' parse, or parses to 0 such as the blank entry, leaves SQLWhere empty, so only the
        ' restriction filters rows.
        If (Session("ContactsAdvancedSearch") IsNot Nothing) Then
            Dim lngQueryID As Long = 0
            Long.TryParse(ddlNamedSearch.SelectedValue, lngQueryID)
            If lngQueryID > 0 Then
                ' SQLWhere and SQLFrom are passed in here, and the FROM and WHERE assembly below
                ' uses their values afterwards.
                AdvancedFindAuto(Sys, lngQueryID, m_lngTableNumber, False, False, SQLWhere, SQLFrom, True)
            End If
        Else
            SQLWhere = GetBasicSearchWhere()
        End If

        ' Four cases: filter and restriction joined with AND, either one alone, or no WHERE clause
        ' at all.
        If SQLWhere.Length > 0 Then
            If SQLRestrict.Length > 0 Then
                sSql = sSql & "FROM " & SQLFrom & " WHERE " & SQLWhere & " AND " & SQLRestrict
            Else
                sSql = sSql & "FROM " & SQLFrom & " WHERE " & SQLWhere
            End If
        Else
            If SQLRestrict.Length > 0 Then
                sSql = sSql & "FROM " & SQLFrom & " WHERE " & SQLRestrict
            Else
                sSql = sSql & "FROM " & SQLFrom
            End If
        End If

        Return sSql
    End Function


    ''' <summary>
    ''' Explicit bind used by the button handlers after they change the session search state.
    ''' </summary>
    Public Sub PopulateGrid()
        RadGrid1.DataSource = GetDataSource()
        RadGrid1.DataBind()
    End Sub

    ''' <summary>
    ''' SetGridQuery must run first in the same call: it clears m_SearchParameters and refills it
    ''' with new parameters whose names match the placeholders in strSQL. An advanced search adds
    ''' none, so the loop attaches nothing.
    ''' </summary>
    Public Function GetDataSource() As DataTable
        Dim dt As New DataTable

        Dim strSQL As String = SetGridQuery()
        Dim sConnectionString As String = BuildRENVARELConnectionString(Sys)

        Using cn As New SqlClient.SqlConnection(sConnectionString)
            cn.Open()
            Using adp As New SqlClient.SqlDataAdapter(strSQL, cn)
                For Each prm As SqlParameter In m_SearchParameters
                    adp.SelectCommand.Parameters.Add(prm)
                Next
                adp.Fill(dt)
            End Using
        End Using

        Return dt
    End Function

    ''' <summary>
    ''' On the first render the New button is hidden for view-only users; on every bind the first
    ''' row of the current page is then selected, which gives SV_Docs a row to act on.
    ''' </summary>
    Protected Sub RadGrid1_DataBound(ByVal sender As Object, ByVal e As EventArgs) Handles RadGrid1.DataBound

        If Not IsPostBack Then

            ' Takes the first command item of the master table.
            Dim CommandItem As GridCommandItem = DirectCast(RadGrid1.MasterTableView.GetItems(GridItemType.CommandItem)(0), GridCommandItem)
            Dim NewButton As RadButton = CType(CommandItem.FindControl("cmdNew"), RadButton)

            If m_bViewOnly Then
                NewButton.Visible = False
            Else
                NewButton.Visible = True
            End If
        End If

        RadGrid1.SelectedIndexes.Clear()
        If RadGrid1.MasterTableView.Items.Count > 0 AndAlso RadGrid1.SelectedItems.Count = 0 Then
            RadGrid1.MasterTableView.Items(0).Selected = True
        End If

    End Sub

    ''' <summary>
    ''' Runs each grid command; commands with no Case, and SV_Notes, do nothing here.
    ''' </summary>
    Protected Sub RadGrid1_ItemComand(ByVal source As Object, ByVal e As Telerik.Web.UI.GridCommandEventArgs) Handles RadGrid1.ItemCommand
        Dim strStartupScript As String
        Dim sURL As String
        Dim ContactID As String
        Dim saParams As String()
        Dim sFeatures As String


        Select Case (e.CommandName)

            Case "New"
                ' UserString comes from this request's query string, not from the security object.
                sURL = "~/Results.aspx?TableNumber=" & ConfigurationManager.AppSettings("Contacts").ToString & "&UserString=" & Request.QueryString("UserString") & "&Activity=NEW&FormOnly=Y"
                Response.Redirect(sURL)

            Case "ExportExcel"
                RadGrid1.MasterTableView.ExportToExcel()
            Case "ExportPDF"
                RadGrid1.MasterTableView.ExportToPdf()
            Case "OpenColumn"
                ' CommandArgument carries the contact id for the clicked row.
                ContactID = CStr(e.CommandArgument)
                Response.Redirect(getNavForQuickView(ContactID))
            Case "SaveSettings"
                ' Saves the layout through m_DatabaseStorageProvider under this user's key.
                RadPersistenceManager1.SaveState()
            Case "ClearSettings"
                ' After deleting the stored layout, the page reloads at the same URL; with no
                ' stored setting, Page_Load skips LoadState and the default layout shows.
                m_DatabaseStorageProvider.ClearUserSetting()
                Response.Redirect(Request.RawUrl)

            Case "SV_Docs"
                'Display the first selected client 
                If RadGrid1.SelectedItems.Count = 1 Then

                    ' Six slots (indices 0 to 5), of which only 1 and 2 are filled: "CONTACT" and
                    ' the selected row's ContactID cell text.
                    saParams = New String(5) {}
                    saParams(1) = "CONTACT"
                    saParams(2) = RadGrid1.MasterTableView.Items(RadGrid1.SelectedItems(0).ItemIndex)("ContactID").Text

                    ' The parameters travel to the viewer page through the session; the URL
                    ' carries only the UserString.
                    Session("SV_Params") = saParams
                    sFeatures = "toolbar=no,status=no,menubar=no,location=no,scrollbars=yes,resizable=Yes,height=600,width=800"
                    ' The startup script opens the viewer in a new 800 by 600 window when the page
                    ' renders after this postback.
                    strStartupScript = String.Format("<SCRIPT>window.open('./BelnoRen/SV_View2.aspx?UserString={0}','_blank','{1}');</SCRIPT>", Sys.objSecurity.UserString, sFeatures)
                    Page.ClientScript.RegisterStartupScript(Me.GetType, "showSVWindow", strStartupScript)
                End If
            Case "SV_Notes"

        End Select

    End Sub

    ''' <summary>
    ''' The base call runs first so the grid still handles its own postback. The argument
    ''' "RowDblClicked:42" yields ContactID "42"; a second segment that is not numeric makes
    ''' Integer.Parse throw.
    ''' </summary>
    Protected Overrides Sub RaisePostBackEvent(ByVal sourceControl As System.Web.UI.IPostBackEventHandler, ByVal eventArgument As String)
        MyBase.RaisePostBackEvent(sourceControl, eventArgument)
        If (sourceControl Is RadGrid1 AndAlso eventArgument.IndexOf("RowDblClicked") <> -1) Then
            Dim ContactID As String = Integer.Parse(eventArgument.Split(":"c)(1))
            Response.Redirect(getNavForQuickView(ContactID))
        End If
    End Sub


    ''' <summary>
    ''' Switches to advanced mode even with the blank entry selected; that stores an empty value,
    ''' and SetGridQuery then applies only the record restriction.
    ''' </summary>
    Protected Sub cmdSearchNamed_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSearchNamed.Click
        ClearBasicSearchParams()
        SaveAdvancedSearchParams()
        PopulateGrid()
    End Sub

    ''' <summary>
    ''' Only the basic search is cleared, so if an advanced search is stored in session the grid
    ''' still uses it.
    ''' </summary>
    Protected Sub cmdResetBasic_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdResetBasic.Click
        ClearBasicSearchParams()
        PopulateGrid()
    End Sub

    ''' <summary>
    ''' A blank ContactID is allowed, but text such as "12a" shows "Invalid ContactID" without
    ''' saving or searching. The advanced search is cleared before this check, so it is gone even
    ''' when the check fails.
    ''' </summary>
    Protected Sub cmdSearchBasic_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSearchBasic.Click
        Dim bContactID As Boolean = True
        Dim lngContactID As Integer

        ClearAdvancedSearchParams()
        If Len(txtbContactID.Text.Trim) > 0 Then
            If Not Integer.TryParse(txtbContactID.Text, lngContactID) Then bContactID = False
        End If

        If bContactID Then
            SaveBasicSearchParams()
            PopulateGrid()
            lblErrors.Visible = False
        Else
            lblErrors.Visible = True
            lblErrors.Text = "Invalid ContactID"
        End If
    End Sub

    Private Function GetBasicSearchWhere() As String
        Dim sAddress1 As String
        Dim sEmail As String
        Dim sFirstName As String
        Dim sLastName As String
        Dim sCompanyName As String
        Dim sContactID As String
        Dim sCategoryCode As String
        Dim sContactType As String
        Dim sContactSource As String
        Dim sReferredByID As String
        Dim sAssignedTo As String
        Dim sNotes As String
        Dim sProduct As String
        Dim sFilter As String = ""
        Dim sState As String
        Dim sDisplayName As String
        Dim sAllPhoneNumber As String
        Dim sZip As String
        Dim sRemarks As String

        sFirstName = Utility.CC(txtbFirstName.Text)
        If sFirstName.Length > 0 Then

            sFirstName = sFirstName.Trim

            ' With Soundex checked, the input is converted by Utility.Soundex and compared as a
            ' prefix against the stored SOUNDEXFIRSTNAME column rather than the name itself.
            If chkbFirstNameSoundex.Checked Then
                sFirstName = Utility.Soundex(sFirstName).Trim
                sFilter &= "SOUNDEXFIRSTNAME Like " & AddSearchParameter(sFirstName & "%") & " "
            Else
                sFilter &= "FIRSTNAME Like " & AddSearchParameter(sFirstName & "%") & " "
            End If

        End If

        sLastName = Utility.CC(txtbLastName.Text)
        If sLastName.Length > 0 Then
            sLastName = sLastName.Trim
            ' The separator is added only when earlier conditions exist; "AND" and "And" are the
            ' same keyword in SQL.
            sFilter &= IIf(sFilter.Length > 0, " AND ", "")

            If chkbLastNameSoundex.Checked Then
                sLastName = Utility.Soundex(sLastName).Trim
                sFilter &= "SOUNDEXLASTNAME Like " & AddSearchParameter(sLastName & "%")
            Else
                sFilter &= "LASTNAME Like " & AddSearchParameter(sLastName & "%")
            End If

        End If

        sCompanyName = Utility.CC(txtbCompanyName.Text)
        If sCompanyName.Length > 0 Then
            sCompanyName = sCompanyName.Trim
            sFilter &= IIf(sFilter.Length > 0, " AND ", "")
            If chkbCompanyNameSoundex.Checked Then
                sCompanyName = Utility.Soundex(sCompanyName).Trim
                sFilter &= "SOUNDEXCOMPANYNAME Like " & AddSearchParameter(sCompanyName & "%") & " "
            Else
                sFilter &= "COMPANYNAME Like " & AddSearchParameter(sCompanyName & "%") & " "
            End If
        End If

        sDisplayName = Utility.CC(TxtDisplayName.Text)

        If sDisplayName.Length > 0 Then
            sDisplayName = sDisplayName.Trim
            sFilter &= IIf(sFilter.Length > 0, " And ", "")
            ' Display name matches anywhere in the column, not just as a prefix.
            sFilter &= "DISPLAYNAME like " & AddSearchParameter("%" & sDisplayName & "%")
        End If


        sAllPhoneNumber = Utility.CC(TxtAllPhoneNumber.Text)

        If sAllPhoneNumber.Length > 0 Then
            sAllPhoneNumber = sAllPhoneNumber.Trim
            sFilter &= IIf(sFilter.Length > 0, " And ", "")
            ' The pattern puts a space before the digits, so "555" becomes "% 555%" and matches
            ' only where a space comes before the number in AllPhoneNumbers.
            sFilter &= "ALLPHONENUMBERS like " & AddSearchParameter("% " & sAllPhoneNumber & "%")
        End If


        sState = Utility.CC(TxtState.Text)
        If sState.Length > 0 Then
            sState = sState.Trim
            sFilter &= IIf(sFilter.Length > 0, " And ", "")
            ' State must match exactly, while the zip code matches as a prefix.
            sFilter &= "State=" & AddSearchParameter(sState)
        End If


        sZip = Utility.CC(TxtZip.Text)
        If sZip.Length > 0 Then
            sZip = sZip.Trim
            sFilter &= IIf(sFilter.Length > 0, " And ", "")
            sFilter &= "Zipcode like " & AddSearchParameter(sZip & "%")
        End If

        sRemarks = Utility.CC(TxtRemarks.Text)
        If sRemarks.Length > 0 Then
            sRemarks = sRemarks.Trim
            sFilter &= IIf(sFilter.Length > 0, " And ", "")
            sFilter &= "remarks like " & AddSearchParameter("%" & sRemarks & "%")
        End If


        sContactType = ddContactType.SelectedValue

        If sContactType.Length > 0 Then
            sContactType = sContactType.Trim
            sFilter &= IIf(sFilter.Length > 0, " AND ", "")
            ' Contact type matches as a prefix; the source below must match exactly.
            sFilter &= "CONTACTTYPE Like " & AddSearchParameter(sContactType & "%") & " "
        End If

        sContactSource = ddSource.SelectedValue
        If sContactSource.Length > 0 Then
            sContactSource = sContactSource.Trim
            sFilter &= IIf(sFilter.Length > 0, " AND ", "")
            sFilter &= "CONTACTSOURCE=" & AddSearchParameter(sContactSource) & " "
        End If

        sAssignedTo = ddAssignedTo.SelectedValue
        If sAssignedTo.Length > 0 Then
            ' The assigned-to value is not trimmed, and the separator check trims sFilter before
            ' testing its length.
            sFilter &= IIf(Len(Trim(sFilter)) > 0, " AND ", "")
            sFilter &= "AssignedTo = " & AddSearchParameter(sAssignedTo)
        End If

        sContactID = Utility.CC(txtbContactID.Text)
        If sContactID.Length > 0 Then
            sContactID = sContactID.Trim
            sFilter &= IIf(sFilter.Length > 0, " AND ", "")
            ' The id is sent as a string parameter, so SQL Server converts it when comparing with
            ' ContactID.
            sFilter &= "CONTACTID = " & AddSearchParameter(sContactID)
        End If


        sEmail = Utility.CC(txtbEmailAddress.Text)
        If sEmail.Length > 0 Then
            ' One parameter is reused for all three columns, so one typed address matches Email,
            ' Email2 or IMAddress as a prefix.
            Dim sEmailParam As String = AddSearchParameter(sEmail.Trim & "%")
            sFilter &= IIf(sFilter.Length > 0, " AND ", "")
            sFilter &= "(EMAIL Like " & sEmailParam & " or EMAIL2 like " & sEmailParam & " or IMADDRESS like " & sEmailParam & ")"
        End If


        sAddress1 = Utility.CC(txtbAddressLine1.Text)
        If sAddress1.Length > 0 Then
            ' Likewise, one prefix parameter is tested against all three address lines.
            Dim sAddressParam As String = AddSearchParameter(sAddress1.Trim & "%")
            sFilter &= IIf(sFilter.Length > 0, " AND ", "")
            sFilter &= "(ADDRESSLINE1 Like " & sAddressParam & " or AddressLine2 like " & sAddressParam & " or AddressLine3 like " & sAddressParam & ")"
        End If

        sReferredByID = Utility.CC(TxtReferID.Text)
        If sReferredByID.Length > 0 Then
            sReferredByID = sReferredByID.Trim
            sFilter &= IIf(sFilter.Length > 0, " And ", "")
            sFilter &= "REFERREDBYID=" & AddSearchParameter(sReferredByID)
        End If

        sNotes = Utility.CC(TxtNotes.Text)
        If sNotes.Length > 0 Then
            sFilter &= IIf(sFilter.Length > 0, " And ", "")
            ' Notes are not trimmed, and after the cast to varchar(8000) only the first 8000
            ' characters are searched.
            sFilter &= "convert(varchar(8000),notes) like " & AddSearchParameter("%" & sNotes & "%")
        End If

        sCategoryCode = ddlCategoryCode.SelectedValue
        If sCategoryCode.Length > 0 Then
            sCategoryCode = sCategoryCode.Trim
            sFilter &= IIf(sFilter.Length > 0, " AND ", "")
            ' Keeps contacts that have at least one category whose code starts with the selected
            ' value.
            sFilter &= "Results_Contacts.ContactID IN (SELECT Results_ContactCategories.ContactID FROM Results_ContactCategories WHERE Results_ContactCategories.CategoryCode Like " & AddSearchParameter(sCategoryCode & "%") & ")"
        End If

        sProduct = Utility.CC(TxtProduct.Text)
        If sProduct.Length > 0 Then
            sFilter &= IIf(sFilter.Length > 0, " And ", "")
            ' Keeps contacts with any order detail line whose product code contains the typed
            ' text.
            sFilter &= "Results_Contacts.ContactID in (Select Distinct ContactID from Results_OrdersDetail " & _
                       " where Results_OrdersDetail.productCode like " & AddSearchParameter("%" & sProduct & "%") & ")"
        End If

        Return sFilter
    End Function

    Private Function AddSearchParameter(ByVal sValue As String) As String
        Dim prm As New SqlParameter()
        prm.ParameterName = "@p" & m_SearchParameters.Count.ToString()
        prm.Value = sValue
        m_SearchParameters.Add(prm)
        Return prm.ParameterName
    End Function

    ''' <summary>
    ''' Resets every basic control and removes the session key, so SetGridQuery no longer finds a
    ''' basic search to restore.
    ''' </summary>
    Private Sub ClearBasicSearchParams()
        txtbFirstName.Text = ""
        chkbFirstNameSoundex.Checked = False
        txtbLastName.Text = ""
        chkbLastNameSoundex.Checked = False
        txtbCompanyName.Text = ""
        chkbCompanyNameSoundex.Checked = False
        txtbContactID.Text = ""
        ddContactType.ClearSelection()
        txtbEmailAddress.Text = ""
        txtbAddressLine1.Text = ""
        ddlCategoryCode.ClearSelection()
        TxtProduct.Text = ""
        ddSource.ClearSelection()
        TxtNotes.Text = ""
        TxtReferID.Text = ""
        TxtAllPhoneNumber.Text = ""
        TxtRemarks.Text = ""
        TxtZip.Text = ""
        TxtState.Text = ""
        TxtDisplayName.Text = ""
        ddAssignedTo.ClearSelection()
        lblErrors.Visible = False

        Session.Remove("ContactsBasicSearch")
    End Sub

    ''' <summary>
    ''' Keys must match those written by SaveBasicSearchParams, or the dictionary lookup throws. The
    ''' dropdowns must already be bound, as Page_Load does, before values are assigned to them. The
    ''' check boxes get back "True" or "False" strings, converted under Option Strict Off.
    ''' </summary>
    Private Sub SetBasicSearchParams()
        If Session("ContactsBasicSearch") IsNot Nothing Then
            Dim searchParams As Dictionary(Of String, String) = CType(Session("ContactsBasicSearch"), Dictionary(Of String, String))
            txtbFirstName.Text = searchParams("txtbFirstName")
            chkbFirstNameSoundex.Checked = searchParams("chkbFirstNameSoundex")
            txtbLastName.Text = searchParams("txtbLastName")
            chkbLastNameSoundex.Checked = searchParams("chkbLastNameSoundex")
            txtbCompanyName.Text = searchParams("txtbCompanyName")
            chkbCompanyNameSoundex.Checked = searchParams("chkbCompanyNameSoundex")
            txtbContactID.Text = searchParams("txtbContactID")
            ddContactType.SelectedValue = searchParams("ddContactType")
            txtbEmailAddress.Text = searchParams("txtbEmailAddress")
            txtbAddressLine1.Text = searchParams("txtbAddressLine1")
            ddlCategoryCode.SelectedValue = searchParams("ddlCategoryCode")
            TxtProduct.Text = searchParams("TxtProduct")
            ddSource.SelectedValue = searchParams("ddSource")
            TxtNotes.Text = searchParams("TxtNotes")
            TxtReferID.Text = searchParams("TxtReferID")
            TxtAllPhoneNumber.Text = searchParams("TxtAllPhoneNumber")
            TxtRemarks.Text = searchParams("TxtRemarks")
            TxtZip.Text = searchParams("TxtZip")
            TxtState.Text = searchParams("TxtState")
            TxtDisplayName.Text = searchParams("TxtDisplayName")
            ddAssignedTo.SelectedValue = searchParams("ddAssignedTo")
        End If
    End Sub

    ''' <summary>
    ''' Check box states are stored as "True" or "False" strings in a dictionary of strings; the
    ''' stored dictionary is what SetBasicSearchParams reads back.
    ''' </summary>
    Private Sub SaveBasicSearchParams()
        Dim searchParams As New Dictionary(Of String, String)
        searchParams.Add("txtbFirstName", txtbFirstName.Text)
        searchParams.Add("chkbFirstNameSoundex", chkbFirstNameSoundex.Checked)
        searchParams.Add("txtbLastName", txtbLastName.Text)
        searchParams.Add("chkbLastNameSoundex", chkbLastNameSoundex.Checked)
        searchParams.Add("txtbCompanyName", txtbCompanyName.Text)
        searchParams.Add("chkbCompanyNameSoundex", chkbCompanyNameSoundex.Checked)
        searchParams.Add("txtbContactID", txtbContactID.Text)
        searchParams.Add("ddContactType", ddContactType.SelectedValue)
        searchParams.Add("txtbEmailAddress", txtbEmailAddress.Text)
        searchParams.Add("txtbAddressLine1", txtbAddressLine1.Text)
        searchParams.Add("ddlCategoryCode", ddlCategoryCode.SelectedValue)
        searchParams.Add("TxtProduct", TxtProduct.Text)
        searchParams.Add("ddSource", ddSource.SelectedValue)
        searchParams.Add("TxtNotes", TxtNotes.Text)
        searchParams.Add("TxtReferID", TxtReferID.Text)
        searchParams.Add("TxtAllPhoneNumber", TxtAllPhoneNumber.Text)
        searchParams.Add("TxtRemarks", TxtRemarks.Text)
        searchParams.Add("TxtZip", TxtZip.Text)
        searchParams.Add("TxtState", TxtState.Text)
        searchParams.Add("TxtDisplayName", TxtDisplayName.Text)
        searchParams.Add("ddAssignedTo", ddAssignedTo.SelectedValue)

        Session("ContactsBasicSearch") = searchParams
    End Sub

    ''' <summary>
    ''' Removing the key is what turns advanced mode off in SetGridQuery and Page_Load.
    ''' </summary>
    Private Sub ClearAdvancedSearchParams()
        ddlNamedSearch.ClearSelection()
        Session.Remove("ContactsAdvancedSearch")
    End Sub

    Private Sub SetAdvancedSearchParams()
        If Session("ContactsAdvancedSearch") IsNot Nothing Then
            Dim searchParam As String = CType(Session("ContactsAdvancedSearch"), String)
            ' Assumes ddlNamedSearch is already bound and contains the stored value.
            ddlNamedSearch.SelectedValue = searchParam
        End If
    End Sub

    Private Sub SaveAdvancedSearchParams()
        ' Stores the selected query id; even an empty selection creates the key and so selects
        ' advanced mode.
        Session("ContactsAdvancedSearch") = ddlNamedSearch.SelectedValue
    End Sub
End Class
