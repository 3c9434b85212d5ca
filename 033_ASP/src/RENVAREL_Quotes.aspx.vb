' Shows a searchable, pageable grid of quotes joined to contact names, with a basic filter form, a
' saved named-search dropdown, Excel and PDF export, and a grid layout saved per user. Page_Load
' checks security, resets the session navigation list, binds both dropdowns and restores whichever
' search session holds. The grid then gets rows through NeedDataSource or PopulateGrid, both of
' which run GetDataSource and SetGridQuery. The session keys "QuotesBasicSearch" and
' "QuotesAdvancedSearch" carry the active search, and the two search buttons clear one before
' saving the other. Row commands and double-clicks redirect to Results.aspx in form-only mode for
' a single quote.
Imports System.Web.SessionState
Imports System.Xml.XPath
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Caching
Imports System.Data.SqlClient

Imports Telerik.Web.UI


Partial Public Class RENVAREL_Quotes
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState
    Dim Sys As CommonSystem.clsSystem
    ''' <summary>
    ''' Screen number read from the QuotesNameSearch app setting on each load. It filters the
    ''' QBProperties named searches, forms the "QBID" session key and is passed to AdvancedFindAuto.
    ''' </summary>
    Dim m_lngTableNumber As Integer = 0
    ''' <summary>
    ''' Starts True and is handed to ValidUser in Page_Load. If it is still True at the first data
    ''' bind, the New button is hidden.
    ''' </summary>
    Dim m_bViewOnly As Boolean = True
    ''' <summary>
    ''' Rebuilt on every load, before any grid command runs, so the SaveSettings and ClearSettings
    ''' commands always work against the current user's key.
    ''' </summary>
    Private m_DatabaseStorageProvider As DatabaseStorageProvider


    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load


        ' A missing session value converts to False, so the default splitter height and page size
        ' stay in place.
        If (Session("IsiPad")) Then
            RadSplitter1.Height = 400
            RadGrid1.PageSize = 10
        End If

        ' Any failure to set up the system object, or a missing security object, sends the user to
        ' the security results page before anything else runs.
        If SetSys(Me, Sys) = False Or Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
        Else
            SetLicensingValues(Sys)

            If Not Sys.objSecurity.ValidUser(1081, m_bViewOnly) Then
                Response.Redirect("Unauthorized.aspx?UserString=" & Sys.objSecurity.UserString, True)
            Else

                ' Every load restarts the navigation list: the counter goes back to 0 and a new
                ' SortedList holds only this page's full URL, at key 0.
                Session("Counter") = 0
                If Session("requestString") IsNot Nothing Then Session("requestString") = Nothing

                Dim requestString As New SortedList
                requestString.Add(Session("Counter"), MainWeb.SysSWServerHost + Sys.WebParent.request.rawURL)
                Session("requestString") = requestString


                ' CInt throws if the setting is not numeric, so the screen number must be
                ' configured as an integer.
                m_lngTableNumber = CInt(System.Configuration.ConfigurationManager.AppSettings("QuotesNameSearch").ToString())


                'Setting Radpane settings 



                Dim strDefaultDataConnectionString As String = SecurityHTML.BuildRENVARELConnectionString(Sys)
                ' The layout storage key is per user, e.g. UserID 17 becomes "17_RENVAREL_Quotes", so
                ' saved grid settings are never shared between users.
                m_DatabaseStorageProvider = New DatabaseStorageProvider(Sys, Sys.objSecurity.UserID & "_RENVAREL_Quotes")
                RadPersistenceManager1.StorageProvider = m_DatabaseStorageProvider

                ' Dropdowns and the restored search are bound only on the first request; postbacks
                ' keep their values through view state.
                If Not IsPostBack Then
                    Dim strSQL = ""
                    Dim strQueryID As String
                    Dim blnEquals = True
                    ' The leading UNION row provides an empty entry in the list. Rows are limited
                    ' to QueryType 'S' on this screen and to either shared searches (QBTemp null
                    ' or 0) or temporary ones owned by the current user. Sorting by QBTemp DESC
                    ' lists those temporary searches before the empty entry and the shared ones.
                    strSQL = "SELECT '' as RowID,  '' as QueryID, 0 as QBTemp " &
                        "UNION " &
                        "SELECT RowID, QueryID, QBTemp FROM QBProperties WHERE QueryID <> '-New-' AND ScreenNum = " & m_lngTableNumber.ToString() &
                               " AND QueryType " & IIf(blnEquals, "=", "<>") & " 'S' AND (IsNull(QBTemp,0) = 0 OR SecUsers_RowID = " & Sys.objSecurity.RowID & ") " &
                        "ORDER BY QBTemp DESC, QueryID"
                    SqlNamedSearch.ConnectionString = strDefaultDataConnectionString
                    SqlNamedSearch.SelectCommand = strSQL
                    ddlNamedSearch.DataBind()

                    ' A named search remembered for this screen in XSession comes first; the
                    ' QueryID request value is used only when that is empty.
                    strQueryID = Utility.CC(Sys.WebParent.XSession.Value("QBID" & CStr(m_lngTableNumber)))
                    If String.IsNullOrEmpty(strQueryID) Then strQueryID = GetCgiValue(Sys, "QueryID")
                    Dim blnReturn As Boolean = (Request.QueryString("return") = "y")

                    ' Unless the URL carries return=y, any saved basic or advanced search is
                    ' dropped, so a fresh visit opens without filters.
                    If Not blnReturn Then
                        ClearBasicSearchParams()
                        ClearAdvancedSearchParams()
                    End If

                    SqlAssignedTo.ConnectionString = strDefaultDataConnectionString
                    ddlAssignedTo.DataBind()

                    If Request.QueryString("viewmode") = "my" Then
                        ' viewmode=my selects the current user as assigned-to and saves it as the
                        ' basic search, so the grid opens filtered to that user's quotes.
                        ddlAssignedTo.Items.FindByValue(Sys.objSecurity.ProperUserID).Selected = True
                        SaveBasicSearchParams()
                    End If

                    ' Precedence is basic search, then advanced search, then the remembered query
                    ' ID.
                    If Session("QuotesBasicSearch") IsNot Nothing Then
                        SetBasicSearchParams()
                    ElseIf Session("QuotesAdvancedSearch") IsNot Nothing Then
                        SetAdvancedSearchParams()
                    ElseIf strQueryID.Trim().Length > 0 Then
                        'make sure the named search is selected
                        Dim intQueryID As Integer
                        Dim oQBItem As ListItem = Nothing
                        ' Parsing first normalises the ID before the lookup. For example, "007"
                        ' becomes 7 and is looked up as "7"; a non-numeric ID leaves nothing
                        ' selected.
                        If Integer.TryParse(strQueryID, intQueryID) Then oQBItem = ddlNamedSearch.Items.FindByValue(CStr(intQueryID))
                        If Not oQBItem Is Nothing Then
                            oQBItem.Selected = True
                            'Save the named search params in the same session.
                            SaveAdvancedSearchParams()
                        End If
                    End If
                    'Load Radpane settings if set 
                    If m_DatabaseStorageProvider.HasDefinedSetting Then
                        ' A saved grid layout is loaded only when the user has one; otherwise the
                        ' markup defaults stay.
                        RadPersistenceManager1.LoadState()
                    End If
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Builds the form-only edit URL for one quote. For QuoteID 42 it yields
    ''' WhereClause=(Results_Quotes.QuoteID=42) together with QuoteID=42 and the caller's
    ''' UserString.
    ''' </summary>
    Function getNavForQuickView(ByVal QuoteID As String) As String
        Dim strReturn As String
        strReturn = String.Concat("~/Results.aspx?TableNumber=", System.Configuration.ConfigurationManager.AppSettings("Quotes").ToString(),
            "&WhereClause=(Results_Quotes.QuoteID=", QuoteID, ")",
            "&UserString=", Sys.objSecurity.UserString, "&ActType=Edit&FormOnly=Y&QuoteID=", QuoteID)
        Return strReturn
    End Function


    Protected Sub RadGrid1_ItemCreated(sender As Object, e As GridItemEventArgs) Handles RadGrid1.ItemCreated

        ' Only the grid's command bar is handled here; data rows pass through untouched.
        If TypeOf e.Item Is GridCommandItem Then
            Dim commandItem As GridCommandItem = CType(e.Item, GridCommandItem)

            Dim btnExportExcel As RadButton = DirectCast(commandItem.FindControl("cmdExportExcel"), RadButton)
            ' The export buttons must cause full postbacks, because an asynchronous postback
            ' cannot deliver the exported file to the browser.
            ScriptManager.GetCurrent(Page).RegisterPostBackControl(btnExportExcel)
            Dim btnExportPDF As RadButton = DirectCast(commandItem.FindControl("cmdExportPDF"), RadButton)
            ScriptManager.GetCurrent(Page).RegisterPostBackControl(btnExportPDF)


            'SV Visibility
            If Sys IsNot Nothing Then
                Dim objResults As New CommonDBLayer.Arrayset
                ' This query runs each time the command item is created, which can be more than
                ' once per request.
                Dim strSQL As String = "Select BelnoRenID From Results_SystemConfiguration"
                ' The rtbSV button is shown only when Results_SystemConfiguration has a row whose
                ' BelnoRenID is not empty.
                If Sys.objCommonDB.OpenArraySet(strSQL, objResults) Then
                    If (Not objResults.IsEmptySet) Then
                        If (Not String.IsNullOrEmpty(objResults.DefField("BelnoRenID").Value())) Then
                            Dim rtb = commandItem.FindControl("rtbSV")
                            rtb.Visible = True
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The grid raises this whenever it needs rows, for example on paging or sorting, so the query
    ''' is rebuilt from the current search state each time.
    ''' </summary>
    Protected Sub RadGrid1_NeedDataSource(ByVal source As Object, ByVal e As GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource
        RadGrid1.DataSource = GetDataSource()

    End Sub

    ''' <summary>
    ''' Builds the grid's SELECT. The where clause comes from the basic form unless an advanced
    ''' search is saved in session, and the record restrictions are always ANDed on. For example, a
    ''' basic where of "QuoteID = 5" with restriction R gives "... FROM &lt;join&gt; WHERE QuoteID =
    ''' 5 AND R".
    ''' </summary>
    Private Function SetGridQuery() As String
        Dim strFromClause As String = "Results_Quotes LEFT JOIN  Results_Contacts  ON  Results_Quotes.ContactID =  Results_Contacts.ContactID "
        Dim strSQL As String = ""
        Dim strWhere As String = ""
        Dim strSecWhere As String = ""

        strSQL = "SELECT distinct Results_Quotes.SalesRep, Results_Quotes.ContactID, Results_Contacts.DisplayName, Results_Quotes.CategoryCode, Results_Quotes.QuoteID,  Results_Quotes.QuoteDate, Results_Quotes.ValidFor, Results_Quotes.ValidThru,  Results_Quotes.QuoteStatus, Results_Quotes.QuoteAmount, Results_Quotes.TaxableAmount,  Results_Quotes.TaxAmount, Results_Quotes.Term,  Results_Quotes.Remarks, Results_Quotes.UpdatedOn, Results_Quotes.Updatedby "
        strSecWhere = SecurityHTML.GetRecordRestrictions(Sys, 109, "", "")
        If (Session("QuotesAdvancedSearch") Is Nothing) Then
            strWhere = GetBasicSearchWhere()
        Else
            Dim lngSearchID As Long = 0
            ' An empty or non-numeric selection parses to 0. No named search is then applied, and
            ' only the record restrictions filter the rows.
            Long.TryParse(ddlNamedSearch.SelectedValue, lngSearchID)
            If (lngSearchID > 0) Then
                ' strWhere and strFromClause are passed in here, and whatever they hold afterwards
                ' is used to build the FROM and WHERE below.
                CommonQuery.AdvancedFindAuto(Sys, lngSearchID, m_lngTableNumber, False, False, strWhere, strFromClause, True)
            End If
        End If
        If strWhere.Length > 0 Then
            If strSecWhere.Length > 0 Then
                strSQL += "FROM " & strFromClause & " WHERE " & strWhere & " AND " & strSecWhere
            Else
                strSQL += "FROM " & strFromClause & " WHERE " & strWhere
            End If
        Else
            If strSecWhere.Length > 0 Then
                strSQL += "FROM " & strFromClause & " WHERE " & strSecWhere
            Else
                strSQL += "FROM " & strFromClause
            End If
        End If

        SetGridQuery = strSQL

    End Function

    Public Sub PopulateGrid()
        RadGrid1.DataSource = GetDataSource()
        RadGrid1.DataBind()
    End Sub

    ''' <summary>
    ''' Opens a new connection per call and disposes it through Using. Fill loads every matching row
    ''' into memory, and the grid pages over that table.
    ''' </summary>
    Function GetDataSource() As DataTable

        Dim dt As New DataTable()
        Dim strSql As String = SetGridQuery()
        Dim strSecConnStr As String = SecurityHTML.BuildRENVARELConnectionString(Sys)
        Using connection As New SqlConnection(strSecConnStr)
            connection.Open()

            Using adapter As New SqlDataAdapter(strSql, connection)
                adapter.Fill(dt)
            End Using
        End Using
        Return dt
    End Function

    Protected Sub RadGrid1_DataBound(sender As Object, e As System.EventArgs) Handles RadGrid1.DataBound

        ' The New button is set only on the first bind, from the view-only flag decided in
        ' Page_Load.
        If Not IsPostBack Then
            Dim masterTable As GridTableView = RadGrid1.MasterTableView

            Dim commandItem As GridCommandItem = CType(masterTable.GetItems(GridItemType.CommandItem)(0), GridCommandItem)
            Dim btnNew As RadButton = CType(commandItem.FindControl("cmdNew"), RadButton)
            If (m_bViewOnly) Then btnNew.Visible = False Else btnNew.Visible = True
        End If

        ' The selection is cleared on every bind, and the first row is selected when rows exist
        ' and none remains selected, so a selection is present whenever the grid has rows.
        RadGrid1.SelectedIndexes.Clear()

        If (RadGrid1.MasterTableView.Items.Count > 0) Then
            If (RadGrid1.SelectedItems.Count = 0) Then RadGrid1.MasterTableView.Items(0).Selected = True
        End If
    End Sub


    Protected Sub RadGrid1_ItemComand(source As Object, e As Telerik.Web.UI.GridCommandEventArgs) Handles RadGrid1.ItemCommand
        Select Case e.CommandName
            Case "New"
                Dim strUrl As String

                strUrl = String.Concat("~/Results.aspx?TableNumber=", System.Configuration.ConfigurationManager.AppSettings("Quotes").ToString(),
             "&UserString=", Sys.objSecurity.UserString, "&Activity=NEW&FormOnly=Y")
                ' Opens Results.aspx to add a new quote in form-only mode.
                Response.Redirect(strUrl)

            Case "ExportExcel"
                RadGrid1.MasterTableView.ExportToExcel()

            Case "ExportPDF"
                RadGrid1.MasterTableView.ExportToPdf()

            Case "OpenColumn"
                ' The command argument is used directly as the quote ID in the quick-view URL.
                Dim sId = e.CommandArgument
                Response.Redirect(getNavForQuickView(sId))

            Case "SaveSettings"
                RadPersistenceManager1.SaveState()


            Case "ClearSettings"
                m_DatabaseStorageProvider.ClearUserSetting()
                ' Redirecting to the same URL reloads the page, which finds no saved layout and
                ' shows the default grid.
                Response.Redirect(Request.RawUrl)
            Case "SV_Docs"
                If (RadGrid1.SelectedItems.Count = 1) Then
                    ' The array has six slots, numbered 0 to 5, but only slots 1 and 2 are filled:
                    ' the kind "QUOTE" and the selected row's QuoteID cell text. The array is
                    ' stored in session for the window opened below.
                    Dim args(5) As String

                    args(1) = "QUOTE"
                    ' The selected item's ItemIndex is mapped back to the master table row so that
                    ' its QuoteID column can be read.
                    args(2) = RadGrid1.MasterTableView.Items(RadGrid1.SelectedItems(0).ItemIndex)("QuoteID").Text
                    Session("SV_Params") = args

                    Dim windowFeatures As String = "toolbar=no,status=no,menubar=no,location=no,scrollbars=yes,resizable=Yes,height=600,width=800"
                    Page.ClientScript.RegisterStartupScript(Me.[GetType](), "showSVWindow", String.Format("<SCRIPT>window.open('./BelnoRen/SV_View2.aspx?UserString={0}','_blank','{1}');</SCRIPT>", Sys.objSecurity.UserString, windowFeatures))
                End If
            Case "SV_Notes"

        End Select
    End Sub

    Protected Overrides Sub RaisePostBackEvent(sourceControl As IPostBackEventHandler, eventArgument As String)
        MyBase.RaisePostBackEvent(sourceControl, eventArgument)
        ' The base handler runs first, so normal grid events still fire. A double-click argument
        ' such as "RowDblClicked:42" is split on ":" and its second piece, 42, becomes the quote
        ' to open.
        If sourceControl Is RadGrid1 AndAlso eventArgument.IndexOf("RowDblClicked") <> -1 Then
            Dim quoteID As Integer = Integer.Parse(eventArgument.Split(":")(1))
            Response.Redirect(getNavForQuickView(quoteID))
        End If
    End Sub

    Protected Sub cmdSearchNamed_Click(sender As Object, e As EventArgs) Handles cmdSearchNamed.Click
        ' The basic search is cleared before the named search is saved, so SetGridQuery takes its
        ' advanced branch.
        ClearBasicSearchParams()
        SaveAdvancedSearchParams()
        'get the where clause from the view
        PopulateGrid()
    End Sub

    Protected Sub cmdResetBasic_Click(sender As Object, e As EventArgs) Handles cmdResetBasic.Click
        ' Only the basic fields and their session entry are cleared; a saved advanced search still
        ' applies when the grid reloads.
        ClearBasicSearchParams()
        PopulateGrid()
    End Sub

    Protected Sub cmdSearchBasic_Click(sender As Object, e As EventArgs) Handles cmdSearchBasic.Click
        'validation
        'valid date
        Dim blnSuccess As Boolean = True

        ' The advanced search is cleared before validation, so it is dropped even when the dates
        ' are rejected and the grid is not reloaded.
        ClearAdvancedSearchParams()

        Dim intIsDateTrueStart As DateTime
        Dim intIsDateTrueEnd As DateTime
        If dpDateStart.SelectedDate.HasValue Then
            ' The picker's date is converted to a string and parsed back in the current culture;
            ' if parsing fails the search is blocked and the error label is shown.
            If Not DateTime.TryParse(dpDateStart.SelectedDate.Value, System.Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, intIsDateTrueStart) Then
                blnSuccess = False
            End If
        End If
        If dpDateEnd.SelectedDate.HasValue Then
            If Not DateTime.TryParse(dpDateEnd.SelectedDate.Value, System.Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, intIsDateTrueEnd) Then
                blnSuccess = False
            End If
        End If

        If blnSuccess Then
            SaveBasicSearchParams()
            PopulateGrid()
            lblErrors.Visible = False
        Else
            lblErrors.Visible = True
            lblErrors.Text = "Invalid Date Format"
        End If
    End Sub

    ''' <summary>
    ''' Returns the basic filter as clauses joined by " AND ", or an empty string when no field is
    ''' set. For example, name "Smi" and quote "12" give "DISPLAYNAME Like 'Smi%'  AND QuoteID =
    ''' 12".
    ''' </summary>
    Private Function GetBasicSearchWhere() As String
        Dim strWhere As String = ""
        Dim strRestriction As String = ""
        If (txtDispName.Text.Length > 0) Then
            Dim strName As String = ""
            strName = sqlEncode(txtDispName.Text)
            ' With soundex checked, the Soundex code of the entered name is prefix-matched against
            ' SOUNDEXLASTNAME rather than DISPLAYNAME.
            If chkDispNameSoundex.Checked Then
                strName = Utility.Soundex(strName).Trim()
                strRestriction += "SOUNDEXLASTNAME Like '" + strName + "%' "
            Else
                strRestriction += "DISPLAYNAME Like '" + strName + "%' "
            End If
        End If

        Dim strQuoteID As String = txtQuoteID.Text
        If strQuoteID.Length > 0 Then
            Dim lngQuoteID As Long
            strRestriction += IIf(strRestriction.Length > 0, " AND ", "")
            If Long.TryParse(strQuoteID.Trim(), lngQuoteID) Then
                strRestriction += "QuoteID = " & lngQuoteID.ToString()
            Else
                ' A quote ID that is not a number adds "1 = 0", so the grid shows no rows instead
                ' of ignoring the field.
                strRestriction += "1 = 0"
            End If
        End If
        Dim strDateStart As String
        If dpDateStart.SelectedDate.HasValue Then
            strDateStart = Utility.CC(dpDateStart.SelectedDate.Value)
            If strDateStart.Length > 0 Then
                strDateStart = sqlEncode(strDateStart.Trim)
                strRestriction += IIf(strRestriction.Length > 0, " AND ", "")
                ' Both bounds are inclusive: QuoteDate >= start and QuoteDate < the day after end.
                strRestriction += "QuoteDate >= '" & strDateStart & "'"
            End If
        End If

        Dim strDateEnd As String
        If (dpDateEnd.SelectedDate.HasValue) Then
            strDateEnd = Utility.CC(dpDateEnd.SelectedDate.Value)
            If strDateEnd.Length > 0 Then
                strDateEnd = sqlEncode(strDateEnd.Trim)
                strRestriction += IIf(strRestriction.Length > 0, " AND ", "")
                strRestriction += "QuoteDate < DATEADD(day, 1, '" & strDateEnd & "')"
            End If
        End If

        Dim strAssignedTo As String
        ' Index 0 of the assigned-to list is treated as no filter; any other choice is
        ' prefix-matched against SalesRep.
        If (ddlAssignedTo.SelectedIndex > 0) Then
            strAssignedTo = sqlEncode(ddlAssignedTo.SelectedValue)
            strRestriction += IIf(Len(Trim(strRestriction)) > 0, " AND ", "")
            strRestriction += "(Results_Quotes.SalesRep  Like '" + strAssignedTo + "%')"
        End If

        Return strRestriction
    End Function

    ''' <summary>
    ''' Resets every basic field, hides the error label and drops the session entry, so SetGridQuery
    ''' builds the basic where from empty fields.
    ''' </summary>
    Private Sub ClearBasicSearchParams()
        txtQuoteID.Text = ""
        dpDateStart.SelectedDate = Nothing
        dpDateEnd.SelectedDate = Nothing
        txtDispName.Text = ""
        chkDispNameSoundex.Checked = False
        ddlAssignedTo.ClearSelection()
        lblErrors.Visible = False
        Session.Remove("QuotesBasicSearch")
    End Sub

    Private Sub SetBasicSearchParams()
        If (Session("QuotesBasicSearch") IsNot Nothing) Then
            ' The dictionary is the one written by SaveBasicSearchParams, so all six keys are
            ' present.
            Dim basicValues As Dictionary(Of String, String) = CType(Session("QuotesBasicSearch"), Dictionary(Of String, String))
            txtQuoteID.Text = basicValues("txtQuoteID")
            Dim DateFor As DateTime
            ' A stored date that is empty or fails to parse leaves its picker unset instead of
            ' raising an error.
            If (DateTime.TryParse(basicValues("dpDateStart"), System.Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, DateFor)) Then
                dpDateStart.SelectedDate = DateFor
            End If
            If (DateTime.TryParse(basicValues("dpDateEnd"), System.Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, DateFor)) Then
                dpDateEnd.SelectedDate = DateFor
            End If
            txtDispName.Text = basicValues("txtDispName")
            ' The stored "True" or "False" text is converted back to a Boolean.
            chkDispNameSoundex.Checked = basicValues("chkDispNameSoundex")
            ddlAssignedTo.SelectedValue = basicValues("ddlAssignedTo")
        End If
    End Sub

    Private Sub SaveBasicSearchParams()
        Dim basicValues As Dictionary(Of String, String) = New Dictionary(Of String, String)
        basicValues.Add("txtQuoteID", txtQuoteID.Text)
        ' IIf yields either Nothing or the date. Storing it in the string dictionary turns the
        ' date into its current-culture text, which SetBasicSearchParams parses back with the same
        ' culture.
        basicValues.Add("dpDateStart", IIf(dpDateStart.SelectedDate.HasValue, dpDateStart.SelectedDate, Nothing))
        basicValues.Add("dpDateEnd", IIf(dpDateEnd.SelectedDate.HasValue, dpDateEnd.SelectedDate, Nothing))
        basicValues.Add("txtDispName", txtDispName.Text)
        basicValues.Add("chkDispNameSoundex", chkDispNameSoundex.Checked)
        basicValues.Add("ddlAssignedTo", ddlAssignedTo.SelectedValue)
        Session("QuotesBasicSearch") = basicValues
    End Sub

    Private Sub ClearAdvancedSearchParams()
        ' Only the named-search selection and its session entry are cleared; the dropdown's items
        ' stay bound.
        ddlNamedSearch.ClearSelection()
        Session.Remove("QuotesAdvancedSearch")
    End Sub

    Private Sub SetAdvancedSearchParams()
        If (Session("QuotesAdvancedSearch") IsNot Nothing) Then
            ' Restores the dropdown from the saved selected value, which works only while that
            ' value is still among the bound items.
            ddlNamedSearch.SelectedValue = Session("QuotesAdvancedSearch")
        End If
    End Sub

    Private Sub SaveAdvancedSearchParams()
        ' Even an empty selected value is stored and counts as an active advanced search.
        ' SetGridQuery then parses it to 0 and applies only the record restrictions.
        Session("QuotesAdvancedSearch") = ddlNamedSearch.SelectedValue
    End Sub


End Class
