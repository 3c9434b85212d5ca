' Searches activities that have client-portal documents and shows the matches in a grid whose rows
' expand into a table of their documents. Page_Load checks security, sets up Sys and binds the
' state list on first load. The search button and the grid's NeedDataSource both call
' PopulateGrid, which adds optional filters to a parameterized query and loads it through
' GetDataSource. The detail table uses the same helper, keyed by the parent row's ActivityID.
' Double-click and expand handlers collapse the other master rows so the chosen row is the one
' left open.
Imports System.Data
Imports System.Collections
Imports System.ComponentModel
Imports System.Web
Imports System.Web.Services
Imports System.Web.Security
Imports Telerik.Web.UI
Imports System.Data.SqlClient
Imports System.Text
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI.GridExcelBuilder
Imports System.Guid
Imports CommonSystem.Lib
Imports System.Web.UI.HtmlControls
Imports Telerik.Web.UI.Calendar


Public Class ActivityDocumentsLookup
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState
    ''' <summary>
    ''' Set by ResultsCommon.SetSys in Page_Load; every query builds its connection string from it,
    ''' so it must be set before any data access.
    ''' </summary>
    Dim Sys As CommonSystem.clsSystem

    Protected WithEvents RadCodeBlock1 As RadCodeBlock
    Protected WithEvents RadAjaxManager1 As RadAjaxManager
    Protected WithEvents RadAjaxLoadingPane1 As RadAjaxLoadingPanel
    Protected WithEvents lblInfo As Label
    Protected WithEvents lblErrors As Label
    Protected WithEvents txtDNumber As TextBox
    Protected WithEvents txtAddressLine1 As TextBox
    Protected WithEvents txtCity As TextBox
    Protected WithEvents ddlStates As DropDownList
    Protected WithEvents txtZip As TextBox
    Protected WithEvents btnSearch As Button
    Protected WithEvents SqlStates As SqlDataSource
    Protected WithEvents RadSlidingPane1 As RadSlidingPane
    Protected WithEvents RadSlidingZone1 As RadSlidingZone
    Protected WithEvents RadPane1 As RadPane
    Protected WithEvents RadGrid1 As RadGrid
    Protected WithEvents RadPane2 As RadPane
    Protected WithEvents RadSplitter1 As RadSplitter
    Protected WithEvents ImageWindow As RadWindow
    Protected WithEvents RadWindowManager1 As RadWindowManager
    Protected Shadows ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property
    Protected Shadows ReadOnly Property ApplicationInstance() As ASP.global_asax
        Get
            Return CType(Context.ApplicationInstance, ASP.global_asax)
        End Get
    End Property


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim bCont As Boolean = False

        ' On an iPad session the grid is made shorter and shows 10 rows per page.
        If Session("IsiPad") Then
            RadGrid1.Height = 400
            RadGrid1.PageSize = 10
        End If


        ' If setup fails or there is no security object, the user is sent to the security page and
        ' nothing else on the page runs.
        If ResultsCommon.SetSys(Me, Sys) = False Or Sys.objSecurity Is Nothing Then
            XRedirect("~/Results.aspx?activity=security", True)
            Exit Sub
        End If

        ResultsCommon.SetLicensingValues(Sys)

        ' A positive counter marks the saved SQL as usable; otherwise the saved SQL is cleared.
        ' The counter is reset on every load, so UseSql is "1" only on the first load after the
        ' counter was set elsewhere.
        If Session("Counter") IsNot Nothing AndAlso Session("counter") > 0 Then
            Session("UseSql") = "1"
        Else
            Session("UseSql") = "0"
            Session("sql") = ""
        End If
        Session("Counter") = 0

        If (Session("requestString") IsNot Nothing) Then
            Session("requestString") = Nothing
        End If

        ' The connection string is set only on the first request; on postbacks the dropdown keeps
        ' its items from view state.
        If Not IsPostBack Then
            Dim str As String = SecurityHTML.BuildRENVARELConnectionString(Sys)
            SqlStates.ConnectionString = str
            Me.ddlStates.DataBind()
        End If
    End Sub

    Protected Sub RadGrid1_NeedDataSource(ByVal sender As Object, ByVal e As Telerik.Web.UI.GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource
        ' Skipping the initial load leaves the grid empty until a search is run; detail tables are
        ' filled by DetailTableDataBind instead.
        If Not e.IsFromDetailTable AndAlso e.RebindReason <> GridRebindReason.InitialLoad Then
            PopulateGrid()
        End If
    End Sub

    Protected Sub RadGrid1_DetailTableDataBind(ByVal sender As Object, ByVal e As Telerik.Web.UI.GridDetailTableDataBindEventArgs) Handles RadGrid1.DetailTableDataBind
        Dim parentItem As GridDataItem = e.DetailTableView.ParentItem
        Select Case e.DetailTableView.Name
            Case "Documents"
                Dim Activityval As String = parentItem.GetDataKeyValue("ActivityID").ToString()
                ' FileName drops everything up to the first '/', so "abc/report.pdf" becomes
                ' "report.pdf"; with no slash, CHARINDEX returns 0 and the whole Location is kept.
                ' Private documents and types not flagged for the portal are excluded.
                Dim Sql = "SELECT DocumentID, DocumentType, SUBSTRING(Location,CHARINDEX('/',Location) + 1, LEN(Location)) as 'FileName', Description, DocumentDate From Results_Documents WHERE ActivityID = @ActivityID AND Private <> 'Y' And DocumentType in (Select code From Lookup_DocumentTypes Where IncludeInClientPortal = 'Y')"
                e.DetailTableView.DataSource = GetDataSource(Sql, New SqlParameter() {New SqlParameter("@ActivityID", Activityval)})
        End Select
    End Sub

    Public Function GetDataSource(strQuery As String) As DataTable
        Return GetDataSource(strQuery, Nothing)
    End Function

    ''' <summary>
    ''' Opens a new connection for each call, attaches any parameters to the select command and
    ''' fills a new table; a query with no matches returns an empty table.
    ''' </summary>
    Private Function GetDataSource(strQuery As String, parameters As IEnumerable(Of SqlParameter)) As DataTable
        Dim dt As New DataTable()

        Dim str As String = SecurityHTML.BuildRENVARELConnectionString(Sys)

        Using cn As New SqlConnection(str)
            cn.Open()
            Using adapt As New SqlDataAdapter(strQuery, cn)
                If parameters IsNot Nothing Then
                    For Each p As SqlParameter In parameters
                        adapt.SelectCommand.Parameters.Add(p)
                    Next
                End If
                adapt.Fill(dt)
            End Using
        End Using
        Return dt
    End Function

    Public Sub PopulateGrid()
        ' The inner join to Results_Documents drops activities with no portal-visible document,
        ' and Distinct merges the extra rows produced when one activity has several documents.
        ' Each CASE uses the associate's address when AssociateID is above 0 and the contact's
        ' address otherwise. DocumentCount applies the same privacy and type filters.
        Dim sql As String = "SELECT Distinct(RA.ActivityID), RA.Description, RA.StartDate, " _
                          & "RA.Completed, " _
                          & "RA.ActivityType, " _
                          & "CASE WHEN RA.AssociateID > 0 THEN RCA.AddressLine1 ELSE RC.AddressLine1 END as AddressLine1, " _
                          & "CASE WHEN RA.AssociateID > 0 THEN RCA.City ELSE RC.City END as City, " _
                          & "CASE WHEN RA.AssociateID > 0 THEN RCA.State ELSE RC.State END as State, " _
                          & "CASE WHEN RA.AssociateID > 0 THEN RCA.ZipCode ELSE RC.ZipCode END as ZipCode, " _
                          & "(Select COUNT(DocumentID) From Results_Documents Where ActivityID = RA.ActivityID And Results_Documents.Private <> 'Y' And Results_Documents.DocumentType in (Select code From Lookup_DocumentTypes Where IncludeInClientPortal = 'Y')) as DocumentCount " _
                          & " FROM Results_Activities RA INNER JOIN Results_Documents RD on RA.ActivityID = RD.ActivityID " _
                          & " Left Outer Join Results_Contacts RC on RC.ContactID = RA.ContactID " _
                          & " Left Outer Join Results_ContactAssociates RCA on RCA.AssociateID = RA.AssociateID " _
                          & " WHERE RA.Private <> 'Y' AND RA.ActivityType in (Select code From Lookup_ActivityTypes Where IncludeInClientPortal = 'Y') AND RD.DocumentType in (Select code From Lookup_DocumentTypes Where IncludeInClientPortal = 'Y') "

        'filter by criteria

        Dim builder As New System.Text.StringBuilder()
        Dim parameters As New List(Of SqlParameter)()

        If (Not String.IsNullOrEmpty(txtDNumber.Text)) Then
            ' The D number must equal the first seven characters of the project's PurchaseOrder,
            ' not merely appear in it.
            builder.Append(" AND (RA.CategoryCode in (Select Code From Results_Projects Where LEFT(PurchaseOrder,7) = @DNumber))")
            parameters.Add(New SqlParameter("@DNumber", txtDNumber.Text))
        End If
        If (Not String.IsNullOrEmpty(txtAddressLine1.Text)) Then
            ' The wildcards wrap the value, so any part of the address matches; '%' or '_' typed
            ' by the user also act as wildcards.
            builder.Append(" AND (CASE WHEN RA.AssociateID > 0 THEN RCA.AddressLine1 ELSE RC.AddressLine1 END like '%' + @AddressLine1 + '%')")
            parameters.Add(New SqlParameter("@AddressLine1", txtAddressLine1.Text))
        End If
        If (Not String.IsNullOrEmpty(txtCity.Text)) Then
            builder.Append(" AND (CASE WHEN RA.AssociateID > 0 THEN RCA.City ELSE RC.City END like '%' + @City + '%')")
            parameters.Add(New SqlParameter("@City", txtCity.Text))
        End If
        Dim strState As String = ddlStates.SelectedValue
        If (Not String.IsNullOrEmpty(strState)) Then
            ' The state also uses LIKE, so a partial value matches any state containing it.
            builder.Append(" AND (CASE WHEN RA.AssociateID > 0 THEN RCA.State ELSE RC.State END like '%' + @State + '%')")
            parameters.Add(New SqlParameter("@State", strState))
        End If

        If (Not String.IsNullOrEmpty(txtZip.Text)) Then
            builder.Append(" AND (CASE WHEN RA.AssociateID > 0 THEN RCA.ZipCode ELSE RC.ZipCode END like '%' + @ZipCode + '%')")
            parameters.Add(New SqlParameter("@ZipCode", txtZip.Text))
        End If


        sql = sql + builder.ToString()
        ' Each filter ends with ')' and the base query ends with a space, so the ORDER BY with no
        ' leading space still parses.
        sql = sql + "Order By RA.StartDate DESC"
        Me.RadGrid1.DataSource = GetDataSource(sql, parameters)


    End Sub


    Protected Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' The search pane is docked before the grid is rebound. DataBind is called directly
        ' because the button click does not raise NeedDataSource.
        RadSlidingZone1.DockedPaneId = "RadSlidingPane1"
        PopulateGrid()
        Me.RadGrid1.DataBind()
    End Sub
    Protected Overrides Sub RaisePostBackEvent(sourceControl As System.Web.UI.IPostBackEventHandler, eventArgument As String)

        ' The base call runs first so the grid handles the double-click, selecting the row, before
        ' the expansion logic reads SelectedItems.
        MyBase.RaisePostBackEvent(sourceControl, eventArgument)

        ' The grid's double-click argument contains "RowDblClicked" and a value after ':' that
        ' must parse as an integer.
        If (sourceControl Is RadGrid1) AndAlso eventArgument.IndexOf("RowDblClicked") <> -1 Then

            For Each item As GridDataItem In RadGrid1.MasterTableView.Items
                If item.ItemIndex <> RadGrid1.SelectedItems(0).ItemIndex Then item.Expanded = False
            Next
            Dim Keyvalue As String = CStr(Integer.Parse(eventArgument.Split(New Char() {":"c})(1)))

            ' Toggles the selected row, so a second double-click on an open row closes it.
            If RadGrid1.MasterTableView.Items(RadGrid1.SelectedItems(0).ItemIndex).Expanded Then
                RadGrid1.MasterTableView.Items(RadGrid1.SelectedItems(0).ItemIndex).Expanded = False
            Else
                RadGrid1.MasterTableView.Items(RadGrid1.SelectedItems(0).ItemIndex).Expanded = True
            End If

        End If
    End Sub

    Private Sub RadGrid1_ItemCommand(ByVal source As Object, ByVal e As GridCommandEventArgs) Handles RadGrid1.ItemCommand
        ' Collapsing every other expanded row leaves only the clicked row open once the command
        ' changes its state.
        If e.CommandName = "ExpandCollapse" Then

            'collapse all other items
            For Each item As GridItem In e.Item.OwnerTableView.Items
                If item.Expanded AndAlso item IsNot e.Item Then item.Expanded = False
            Next
        End If
    End Sub

End Class
