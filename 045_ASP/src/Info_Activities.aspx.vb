' Shows the signed-in user's activities in a Telerik grid, with Excel and PDF export and a Select
' link on each row. Page_Load checks security, records the request URL and decides whether SQL
' left in session should be reused. SetGridQuery then either keeps that SQL or builds a fresh
' query, and stores the text in Session("currentSql"). GetDataSource runs whatever is in
' currentSql, and the grid gets the result through NeedDataSource or PopulateGrid. The session
' keys Counter, UseSql, sql and currentSql carry the query between these steps and across
' requests.
Imports CommonSystem
Imports System
Imports System.Data
Imports System.Data.SqlClient

Imports Telerik.Web.UI
Imports Telerik.Web.UI.HtmlChart
Imports Telerik.Charting
Imports System.Web.Profile
Imports System.Web.UI.WebControls

Imports System.Web.UI

''' <summary>
''' Implementing IRequiresSessionState gives the page read and write access to the session, which
''' every query step here relies on.
''' </summary>
Public Class Info_Activities
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents RadCodeBlock1 As Global.Telerik.Web.UI.RadCodeBlock
    Protected WithEvents HiddenMenu As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents lblSearchType As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Label2 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents RadGrid1 As Global.Telerik.Web.UI.RadGrid
    Protected WithEvents RadPane2 As Global.Telerik.Web.UI.RadPane
    Protected WithEvents RadSplitter1 As Global.Telerik.Web.UI.RadSplitter
    Protected WithEvents rwActivityDetails As Global.Telerik.Web.UI.RadWindow
    Protected WithEvents RadWindowManager1 As Global.Telerik.Web.UI.RadWindowManager

    ''' <summary>
    ''' Filled by SetSys in Page_Load and used later for the connection string and the current
    ''' user's number, so it must be set before any query is built.
    ''' </summary>
    Dim Sys As clsSystem
    Dim m_lngTableNumber As Integer = 0  '1598
    ''' <summary>
    ''' Typed accessors that shadow the base members and cast the context's profile and application
    ''' objects to the site's own types.
    ''' </summary>
    Protected Shadows ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile

        Get
            Return CType(Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property
    Protected Shadows ReadOnly Property ApplicationInstance() As Global.ASP.global_asax

        Get
            Return CType(Context.ApplicationInstance, Global.ASP.global_asax)
        End Get
    End Property
    ''' <summary>
    ''' Runs on every request before the grid asks for data, so the session keys it sets decide
    ''' which query the grid runs.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        Dim UseFilters As Boolean = False

        ' On an iPad session the grid shrinks to 400 pixels and 10 rows per page.
        If CBool(Session("IsiPad")) Then
            Me.RadGrid1.Height = Unit.Pixel(400)
            Me.RadGrid1.PageSize = 10
        End If

        ' If the system object cannot be set up or has no security object, the user is sent to the
        ' security results page and nothing else runs.
        If SetSys(CType(Me, XForm), Sys) = False OrElse Sys.objSecurity Is Nothing Then
            XRedirect("~/Results.aspx?activity=security", True)
            Return
        End If
        SetLicensingValues(Sys)
        ' Session keys ignore case, so "Counter" and "counter" are the same entry. A positive
        ' counter means SQL already in session should be reused; otherwise the stored SQL is
        ' cleared and a fresh query is built.
        If (Not Me.Session("Counter") Is Nothing AndAlso Me.Session("counter") > 0) Then
            Me.Session("UseSql") = "1"
        Else
            Me.Session("UseSql") = "0"
            Me.Session("sql") = ""
        End If
        ' Resetting to 0 means the next load rebuilds the query unless something sets Counter
        ' above zero again first.
        Me.Session("Counter") = 0

        If Not Me.Session("requestString") Is Nothing Then
            Me.Session("requestString") = Nothing
        End If

        ' Replaces any earlier list with a single entry, keyed by the counter just reset to 0,
        ' that holds the server host plus the raw URL of this request.
        Dim requestString As SortedList
        requestString = New SortedList
        requestString.Add(Me.Session("Counter"), MainWeb.SysSWServerHost + Sys.WebParent.request.rawURL)
        Me.Session("requestString") = requestString

        ' A missing setting makes ToString throw, and a non-numeric value makes CInt throw.
        m_lngTableNumber = (CInt(System.Configuration.ConfigurationManager.AppSettings("ActivitiesNameSearch").ToString()))
        Dim ConnectString As String = BuildRENVARELConnectionString(Sys)

        SetGridQuery()

    End Sub
    Protected Sub RadGrid1_NeedDataSource(source As Object, e As GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource
        Me.RadGrid1.DataSource = GetDataSource()
    End Sub

    ''' <summary>
    ''' Either keeps the session SQL or builds a new query for the current user, and writes the
    ''' chosen text to currentSql and sql.
    ''' </summary>
    Private Sub SetGridQuery()
        Dim ConnectString As String = BuildRENVARELConnectionString(Sys)

        ' Although these are LEFT JOINs, the WHERE test on Results_Contacts.CONTACTID keeps only
        ' rows whose contact matched, so each returned activity belongs to the user's own contact
        ' record.
        Dim TableList As String = "Results_Activities LEFT JOIN  Results_Contacts " _
            & " ON  Results_Activities.ContactID =  Results_Contacts.ContactID LEFT JOIN  Results_ContactAssociates " _
            & " ON  Results_Activities.AssociateID = Results_ContactAssociates.AssociateID LEFT JOIN  Lookup_ActivityTypes " _
            & " ON  Results_Activities.ActivityType = Lookup_ActivityTypes.Code "
        Dim ColsList As String = ""
        Dim PreSearchSql As String = ""
        Dim SearchCriteria As String = "SELECT distinct Results_Activities.Completed, Results_Activities.ActivityStatus, Results_Activities.AssignedTo, Results_Activities.ActivityID, Results_Activities.ActivityType, Results_Activities.Priority, Results_Activities.StartDateTime, " _
            & " Results_Activities.Location, Results_Activities.StartDate, Results_Activities.StartTime, " _
            & " Results_Activities.DurationTotal/60 as TotalHours, Results_Activities.Description, Results_Activities.ContactID, Results_Contacts.DisplayName, " _
            & " Results_Activities.AssociateID, Results_ContactAssociates.DisplayName as DisplayName1, Results_Activities.CategoryCode as ProjectCode, " _
            & " Results_Activities.BillableActivity, Results_Activities.BillQuantity, " _
            & " results_Activities.UpdatedOn, results_Activities.Updatedby, Results_Activities.BilledInvoiceID "

        Dim PostSearchSql As String = ""
        Dim tempCriteria As String = ""
        Dim WhereClause As String = ""
        Dim SearchCriteriaA As String = ""
        Dim OrderByClause As String = ""
        Dim Ascending As Boolean = True
        Dim CurrentRecCount As Integer = 0
        Dim requestString As SortedList
        Dim gridOrderByColumns As String = ""
        '---------------------------------------------------------------------
        If (Me.Session("UseSql") IsNot Nothing) AndAlso (Me.Session("Sql") IsNot Nothing) AndAlso _
            Me.Session("UseSql").ToString.Equals("1") And Len(Me.Session("Sql").ToString) > 0 Then
            Me.Session("currentSql") = Me.Session("sql").ToString()
            Me.Session("CurrentRecCount") = CurrentRecCount
        Else
            SearchCriteria = "SELECT distinct Results_Activities.Completed, Results_Activities.ActivityStatus, Results_Activities.AssignedTo, Results_Activities.ActivityID, Results_Activities.ActivityType, Results_Activities.Priority, Results_Activities.StartDateTime, " _
                & " Results_Activities.Location, Results_Activities.StartDate, Results_Activities.StartTime, " _
                & " Results_Activities.DurationTotal/60 as TotalHours, Results_Activities.Description, Results_Activities.ContactID, Results_Contacts.DisplayName, " _
                & " Results_Activities.AssociateID, Results_ContactAssociates.DisplayName as DisplayName1, Results_Activities.CategoryCode as ProjectCode, " _
                & " Results_Activities.BillableActivity, Results_Activities.BillQuantity, " _
                & " results_Activities.UpdatedOn, results_Activities.Updatedby, Results_Activities.BilledInvoiceID "

            WhereClause = ""
            ' A non-empty restriction is added with AND after the user filter; an empty one leaves
            ' only the user filter.
            tempCriteria = GetRecordRestrictions(Sys, 57, "", "")

            If (tempCriteria.Length > 0) Then
                'if the user is no administrator, we need to filter records to show only the ones that
                'the user who is creating the record can see. Otherwise the record will not show up on the
                'search result.
                SearchCriteria += "FROM " & TableList & " WHERE Results_Contacts.CONTACTID = " & Sys.objSecurity.UserNbr & " AND " & tempCriteria
            Else
                SearchCriteria += "FROM " & TableList & " WHERE Results_Contacts.CONTACTID = " & Sys.objSecurity.UserNbr
            End If

            ' StartDateTime DESC puts the newest activities first.
            SearchCriteria += " Order By Results_Activities.StartDateTime DESC "
            Me.Session("sql") = SearchCriteria
            Me.Session("currentSql") = SearchCriteria

        End If
        '---------------------------------------------------------------------
    End Sub
    Sub PopulateGrid()
        SetGridQuery()
        RadGrid1.DataSource = GetDataSource()
        RadGrid1.DataBind()
    End Sub

    ''' <summary>
    ''' Runs the SQL in currentSql against a new connection and returns every row in a fresh table.
    ''' The Using blocks close the connection even if Fill throws.
    ''' </summary>
    Public Function GetDataSource() As DataTable
        Dim resultTable As New DataTable()

        ' Comparing with Nothing is also true for an empty string, so a missing or empty query
        ' causes it to be rebuilt first.
        If (Me.Session("currentSql") = Nothing) Then
            SetGridQuery()
        End If
        Dim ConnectString As String = BuildRENVARELConnectionString(Sys)
        Using sqlCnn As New SqlConnection(ConnectString)
            sqlCnn.Open()
            Using adapter As New SqlDataAdapter(CStr(Me.Session("currentSql")), sqlCnn)
                adapter.Fill(resultTable)
            End Using
        End Using
        Return resultTable
    End Function

    ''' <summary>
    ''' Header and footer items have an ItemIndex of -1, so only data rows get a link. The link text
    ''' is an anchor that passes the row's ActivityID to the client-side GetSelectedItem function.
    ''' </summary>
    Protected Sub RadGrid1_ItemCreated(sender As Object, e As GridItemEventArgs) Handles RadGrid1.ItemCreated
        Try
            If (e.Item.ItemIndex > -1) Then
                Dim dataitem As GridDataItem = DirectCast(e.Item, GridDataItem)
                Dim hl_select As HyperLink = CType(e.Item.FindControl("hl_Select"), HyperLink)
                ' GetDataKeyValue works only if ActivityID is a data key of the table view. If the
                ' call fails, the Catch ends the handler and the row has no Select link.
                Dim id As String = dataitem.GetDataKeyValue("ActivityID").ToString
                hl_select.Text = String.Format("<a href=""javascript:GetSelectedItem('{0}');"">Select</a>", id)
            End If
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Sends the master table's rows to the response as an Excel or PDF export. Any other command
    ''' name is ignored.
    ''' </summary>
    Protected Sub RadGrid1_ItemComand(source As Object, e As GridCommandEventArgs) Handles RadGrid1.ItemCommand

        Select Case e.CommandName
            Case "ExportExcel"
                RadGrid1.MasterTableView.ExportToExcel()
            Case "ExportPDF"
                RadGrid1.MasterTableView.ExportToPdf()
        End Select
    End Sub
    ''' <summary>
    ''' Passes every postback event straight to the base class, so events are dispatched exactly as
    ''' they would be without this override.
    ''' </summary>
    Protected Overrides Sub RaisePostBackEvent(ByVal sourceControl As System.Web.UI.IPostBackEventHandler, ByVal eventArgument As String)

        MyBase.RaisePostBackEvent(sourceControl, eventArgument)
    End Sub

End Class
