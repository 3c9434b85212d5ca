' Runs a batch that geocodes the addresses of contacts and associates, shows its progress, and
' lists the records that failed. Page_Load checks security, decides whether to show the API-key
' setup panel, and sets the buttons and timer from a BackgroundWorker kept in Session("worker").
' btnGeoprocess_Click starts that worker on worker_DoWork. worker_DoWork sends each pending
' address to ResultsCommon.GeocodeAddress and writes back coordinates or a status ID.
' TimerKeepAlive_Tick polls the worker's Progress and Result, rebinds the summary grid RadGridInfo
' and the failed-records grid RadGrid1, and clears the session entry once the run ends. Grid
' commands and row double-clicks redirect to an edit form URL built by getNavForQuickView.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Text
Imports Telerik.Web.UI
Imports CommonSystem

''' <summary>
''' The page needs session state because the running worker, the request history and the time value
''' are all kept in Session between requests.
''' </summary>
Public Class Geocoding
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Filled by ResultsCommon.SetSys at the start of every Page_Load. All database calls except
    ''' GetDataSource go through it, including those made by worker_DoWork.
    ''' </summary>
    Private Sys As clsSystem

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The iPad session flag shrinks the failed-records grid to 10 rows per page.
        If Session("IsiPad") Then
            RadGrid1.PageSize = 10
        End If
        ' Setup failure or a missing security object sends the user to the security activity, and
        ' Exit Sub skips all further page setup.
        If Not ResultsCommon.SetSys(Me, Sys) Or Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If
        ResultsCommon.SetLicensingValues(Sys)
        Session("Counter") = 0
        If Not Session("requestString") Is Nothing Then
            Session("requestString") = Nothing
        End If

        ' The request history is rebuilt on every load as a single entry, keyed by the counter
        ' value 0, holding the server host plus this request's raw URL.
        Dim requestSortedList As New SortedList()
        requestSortedList.Add(Session("Counter"), MainWeb.SysSWServerHost + Sys.WebParent.request.rawURL)
        Session("requestString") = requestSortedList

        If Not (Page.IsPostBack) Then

            Session("time") = DateTime.Now.AddSeconds(40)   'idle time
            ' The three statements go as one batch, so they come back as three result tables in
            ' this order; the indexes 0 to 2 below depend on it.
            Dim sb As New StringBuilder()
            sb.Append("SELECT GeocodingKey FROM Results_SystemConfiguration ")
            sb.Append("SELECT COUNT(*) as ContactsToCode FROM Results_Contacts WHERE GeocodeStatusID <> 1 ")
            sb.Append("SELECT COUNT(*) as AssociatesToCode FROM Results_ContactAssociates WHERE GeocodeStatusID <> 1")


            Dim ds As New DataSet()
            Dim apiKey As String
            Dim contactsToCode, associatesToCode, totalsToCode As Integer

            If Sys.objCommonDB.OpenDataSet(sb.ToString(), ds, "Geocoding") Then
                apiKey = ds.Tables(0).Rows(0).Item("GeocodingKey").ToString()
                ' The counts are read as strings and converted to Integer implicitly on
                ' assignment.
                contactsToCode = ds.Tables(1).Rows(0).Item("ContactsToCode").ToString()
                associatesToCode = ds.Tables(2).Rows(0).Item("AssociatesToCode").ToString()
                totalsToCode = contactsToCode + associatesToCode

                ' The setup panel appears only when no key is stored and more than 2500 records
                ' are pending. For example, an empty key with 2000 contacts and 600 associates
                ' gives 2600, so the panel is shown. A stored key, or a total of 2500 or fewer,
                ' hides it. If OpenDataSet returns False, the panel keeps its markup setting.
                If String.IsNullOrEmpty(apiKey) AndAlso totalsToCode > 2500 Then
                    divSetup.Visible = True
                Else
                    divSetup.Visible = False
                End If
            End If

            ' The worker lives in Session and so can outlast the request that started it. When
            ' there is no worker, these controls keep their markup defaults.
            Dim worker As BackgroundWorker = DirectCast(Session("worker"), BackgroundWorker)

            If worker IsNot Nothing Then
                TimerKeepAlive.Enabled = worker.IsRunning
                ' The first "=" assigns and the second compares, so the button is enabled exactly
                ' when the worker is not running; the same holds for the panel on the next line.
                btnGeoprocess.Enabled = worker.IsRunning = False
                divFailed.Visible = worker.IsRunning = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' Builds out the string for the nav link.
    ''' </summary>
    ''' 
    ''' <returns>
    ''' String of the form to open.
    ''' </returns>
    Function getNavForQuickView(ByVal ContactID As String, ByVal AssociateID As String) As String
        ' An AssociateID that is empty or "0" marks a contact row, because the grid query gives
        ' contacts 0 as AssociateID. For example, ContactID 42 with AssociateID "0" yields a
        ' Results.aspx URL for the contacts table with
        ' WhereClause=(Results_Contacts.ContactID=42), the user string, edit mode and form-only
        ' output.
        getNavForQuickView = String.Empty

        Dim strNav As String
        If String.IsNullOrEmpty(AssociateID) OrElse AssociateID.Equals("0") Then
            strNav = "Results.aspx?TableNumber=" & Results.Tables.CONTACTS & "&WhereClause=(Results_Contacts.ContactID=" & ContactID & ")&UserString=" & Sys.objSecurity.UserString & "&ActType=Edit&FormOnly=Y"
        Else
            strNav = "Results.aspx?TableNumber=" & Results.Tables.CONTACTS_ASSOCIATES & "&WhereClause=(Results_ContactAssociates.AssociateID=" & AssociateID & ")&UserString=" & Sys.objSecurity.UserString & "&ActType=Edit&FormOnly=Y"
        End If

        getNavForQuickView = strNav

        Return getNavForQuickView
    End Function

    ''' <summary>
    ''' The export buttons are registered for full postbacks because a file download cannot be
    ''' returned through a partial ScriptManager postback.
    ''' </summary>
    Protected Sub RadGrid1_ItemCreated(sender As Object, e As GridItemEventArgs) Handles RadGrid1.ItemCreated

        If TypeOf e.Item Is GridCommandItem Then
            Dim commandItem As GridCommandItem = TryCast(e.Item, GridCommandItem)
            Dim btnExportExcel As RadButton = DirectCast(commandItem.FindControl("cmdExportExcel"), RadButton)
            ScriptManager.GetCurrent(Page).RegisterPostBackControl(btnExportExcel)
            Dim btnExportPDF As RadButton = DirectCast(commandItem.FindControl("cmdExportPDF"), RadButton)
            ScriptManager.GetCurrent(Page).RegisterPostBackControl(btnExportPDF)
        End If

    End Sub

    ''' <summary>
    ''' This event fires on first binding and again after every Rebind, such as those in
    ''' TimerKeepAlive_Tick.
    ''' </summary>
    Protected Sub RadGrid1_NeedDataSource(source As Object, e As GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource
        RadGrid1.DataSource = GetDataSource()
    End Sub

    ''' <summary>
    ''' Lists failed rows only, meaning a status ID greater than 1; rows with status 0, 1 or null
    ''' are left out. Contact rows get AssociateID 0 and empty AssignedTo and ContactSalesRep so
    ''' both halves of the UNION ALL have matching columns. The left join keeps rows whose status ID
    ''' has no lookup entry, with a null description.
    ''' </summary>
    Private Function SetGridQuery() As String
        SetGridQuery = String.Empty
        Dim sb As New System.Text.StringBuilder()
        sb.Append("SELECT ContactID, 0 as AssociateID, DisplayName, CompanyName, AssignedTo, ContactSalesRep, AddressLine1, AddressLine2, AddressLine3, City, [State], ZipCode, Country, GS.Description as [GeocodeStatus] FROM Results_Contacts RC " &
                  "LEFT OUTER JOIN Lookup_GeocodeStatus GS on RC.GeocodeStatusID = GS.GeocodeStatusID " &
                  " WHERE RC.GeocodeStatusID > 1 ")
        sb.Append("UNION ALL ")
        sb.Append("SELECT ContactID, AssociateID, DisplayName, CompanyName, '' as AssignedTo, '' as ContactSalesRep, AddressLine1, AddressLine2, AddressLine3, City, [State], ZipCode, Country, GS.Description as [GeocodeStatus] FROM Results_ContactAssociates RCA " &
                  "LEFT OUTER JOIN Lookup_GeocodeStatus GS on RCA.GeocodeStatusID = GS.GeocodeStatusID " &
                  " WHERE RCA.GeocodeStatusID > 1 ")

        SetGridQuery = sb.ToString()
        Return SetGridQuery
    End Function

    ''' <summary>
    ''' Binds at once, without waiting for the grid's NeedDataSource event.
    ''' </summary>
    Public Sub PopulateGrid()
        RadGrid1.DataSource = GetDataSource()
        RadGrid1.DataBind()
    End Sub

    Public Function GetDataSource() As DataTable
        GetDataSource = New DataTable()

        Dim Query As String = SetGridQuery()
        ' Uses its own SqlConnection built from SecurityHTML instead of Sys.objCommonDB. The Using
        ' blocks close the adapter and connection even if Fill throws. Fill creates the table's
        ' columns from the query.
        Dim conString As String = SecurityHTML.BuildRENVARELConnectionString(Sys)
        Using con As New SqlConnection(conString)
            con.Open()
            Using sda As New SqlDataAdapter(Query, con)
                sda.Fill(GetDataSource)
            End Using
        End Using

        Return GetDataSource
    End Function

    ''' <summary>
    ''' OpenColumn takes its redirect target from the clicked row's ContactID and AssociateID data
    ''' key values. Export commands are handled by the grid's own export methods.
    ''' </summary>
    Protected Sub RadGrid1_ItemComand(ByVal source As Object, ByVal e As GridCommandEventArgs) Handles RadGrid1.ItemCommand

        If e.CommandName = "ExportExcel" Then
            RadGrid1.MasterTableView.ExportToExcel()
        ElseIf e.CommandName = "ExportPDF" Then
            RadGrid1.MasterTableView.ExportToPdf()
        ElseIf e.CommandName = "OpenColumn" Then
            Dim recId As String
            recId = CType(e.CommandArgument, String)

            Dim contactID As String
            contactID = String.Empty
            contactID = CType(e.Item, GridDataItem).GetDataKeyValue("ContactID").ToString()

            Dim associateID As String
            associateID = String.Empty
            associateID = CType(e.Item, GridDataItem).GetDataKeyValue("AssociateID").ToString()

            Response.Redirect(getNavForQuickView(contactID, associateID))
        End If

    End Sub

    ''' <summary>
    ''' The failed-records panel is visible only when the grid has at least one item on the current
    ''' page.
    ''' </summary>
    Protected Sub RadGrid1_PreRender(sender As Object, e As EventArgs) Handles RadGrid1.PreRender
        Dim grid = TryCast(sender, RadGrid)

        If grid.MasterTableView.Items.Count = 0 Then
            divFailed.Visible = False
        Else
            divFailed.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Base handling runs first so the grid's own postback events still fire. A double-click
    ''' argument is split on ':' and parts 1 and 2 are taken as IDs. For example,
    ''' "RowDblClicked:42:0" opens contact 42. Integer.Parse throws if either part is not numeric,
    ''' and the parsed values are converted back to String.
    ''' </summary>
    Protected Overrides Sub RaisePostBackEvent(sourceControl As System.Web.UI.IPostBackEventHandler, eventArgument As String)
        MyBase.RaisePostBackEvent(sourceControl, eventArgument)

        If sourceControl Is RadGrid1 AndAlso eventArgument.IndexOf("RowDblClicked") <> -1 Then
            Dim contactId As String
            Dim associateId As String

            contactId = Integer.Parse(eventArgument.Split(CType(":"c, Char))(1))
            associateId = Integer.Parse(eventArgument.Split(CType(":"c, Char))(2))

            Response.Redirect(getNavForQuickView(contactId, associateId))
        End If
    End Sub

    ''' <summary>
    ''' Builds a five-column table in memory with one row for contacts and one for associates,
    ''' rather than reading a table shape from the database.
    ''' </summary>
    Protected Sub RadGridInfo_NeedDataSource(sender As Object, e As GridNeedDataSourceEventArgs) Handles RadGridInfo.NeedDataSource
        Dim tbl As New DataTable()
        Dim col As DataColumn

        col = New DataColumn()
        col.DataType = System.Type.GetType("System.String")
        col.ColumnName = "RecordType"
        tbl.Columns.Add(col)

        col = New DataColumn()
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "Total"
        tbl.Columns.Add(col)

        col = New DataColumn()
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "Geocoded"
        tbl.Columns.Add(col)

        col = New DataColumn()
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "NotGeocoded"
        tbl.Columns.Add(col)

        col = New DataColumn()
        col.DataType = System.Type.GetType("System.Int32")
        col.ColumnName = "Failed"
        tbl.Columns.Add(col)


        ' Integers start at 0, so a failed query or an exception leaves zeros in the summary rows.
        Dim contactsFailed, contactsGeocoded, contactsNotGeocoded, contactsTotalRecords, associatesFailed, associatesGeocoded, associatesNotGeocoded, associatesTotalRecords As Integer

        Try
            Dim sb As New StringBuilder()
            ' Eight statements give eight result tables, read below by index 0 to 7. Geocoded
            ' means status 1, not geocoded means status 0, and failed means above 1. A null status
            ' is counted only in the total.
            sb.Append("SELECT COUNT(*) as Contacts_TotalRecords FROM Results_Contacts ")
            sb.Append("SELECT COUNT(*) as Contacts_Geocoded FROM Results_Contacts WHERE GeocodeStatusID = 1 ")
            sb.Append("SELECT COUNT(*) as Contacts_NotGeocoded FROM Results_Contacts WHERE GeocodeStatusID = 0 ")
            sb.Append("SELECT COUNT(*) as Contacts_Failed FROM Results_Contacts WHERE GeocodeStatusID > 1 ")
            sb.Append("SELECT COUNT(*) as Associates_TotalRecords FROM Results_ContactAssociates  ")
            sb.Append("SELECT COUNT(*) as Associates_Geocoded FROM Results_ContactAssociates WHERE GeocodeStatusID = 1 ")
            sb.Append("SELECT COUNT(*) as Associates_NotGeocoded FROM Results_ContactAssociates WHERE GeocodeStatusID = 0 ")
            sb.Append("SELECT COUNT(*) as Associates_Failed FROM Results_ContactAssociates WHERE GeocodeStatusID > 1 ")

            Dim ds As New DataSet()

            If Sys.objCommonDB.OpenDataSet(sb.ToString(), ds, "GeoCode") Then
                contactsTotalRecords = ds.Tables(0).Rows(0).Item("Contacts_TotalRecords").ToString()
                contactsGeocoded = ds.Tables(1).Rows(0).Item("Contacts_Geocoded").ToString()
                contactsNotGeocoded = ds.Tables(2).Rows(0).Item("Contacts_NotGeocoded").ToString()
                contactsFailed = ds.Tables(3).Rows(0).Item("Contacts_Failed").ToString()

                associatesTotalRecords = ds.Tables(4).Rows(0).Item("Associates_TotalRecords").ToString()
                associatesGeocoded = ds.Tables(5).Rows(0).Item("Associates_Geocoded").ToString()
                associatesNotGeocoded = ds.Tables(6).Rows(0).Item("Associates_NotGeocoded").ToString()
                associatesFailed = ds.Tables(7).Rows(0).Item("Associates_Failed").ToString()
            End If
        Catch ex As Exception
            ' The error is only logged; the grid is still bound with whatever counts were read.
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString(), Nothing)
        End Try

        tbl.Rows.Add("Contacts", contactsTotalRecords, contactsGeocoded, contactsNotGeocoded, contactsFailed)
        tbl.Rows.Add("Associates", associatesTotalRecords, associatesGeocoded, associatesNotGeocoded, associatesFailed)

        RadGridInfo.DataSource = tbl

    End Sub

    ''' <summary>
    ''' Polls the worker. Progress of 100 or more means success, -1 means an error, and anything
    ''' else is a percentage. Result carries the message in the first two cases.
    ''' </summary>
    Protected Sub TimerKeepAlive_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerKeepAlive.Tick
        Dim completed As Boolean = False

        Dim worker As BackgroundWorker = DirectCast(Session("worker"), BackgroundWorker)

        If worker IsNot Nothing Then
            ' The Session("worker") object still exists.
            ' So just check whether it is currently running.
            TimerKeepAlive.Enabled = True
            ' While a worker exists, the timer polls every 30 seconds.
            TimerKeepAlive.Interval = 30000

            If worker.Progress >= 100 Then
                lblGeocodeStatus.Text = DirectCast(worker.Result, String)
                completed = True
            ElseIf worker.Progress = -1 Then
                ErrorLog.WriteEvent("Geocoding Error", DirectCast(worker.Result, String), String.Empty, String.Empty, Nothing)
                lblGeocodeStatus.Text = "Error Occured; check WebErrorLog.log file and Application Event for details."
                completed = True
            Else
                lblGeocodeStatus.Text = "Geocoding Progress: " & worker.Progress.ToString & "%"
            End If

            ' Rebinding both grids shows the counts and failures written so far during the run.
            RadGridInfo.Rebind()
            RadGrid1.Rebind()

            TimerKeepAlive.Enabled = worker.IsRunning
            btnGeoprocess.Enabled = worker.IsRunning = False
            divFailed.Visible = worker.IsRunning = False
        Else
            ' If there's no worker in background, then always cancel the request, 
            ' in case there's an Exception.
            completed = True
            TimerKeepAlive.Enabled = False
            btnGeoprocess.Enabled = True
            divFailed.Visible = True
        End If

        ' Once the session entry is cleared, the next click on btnGeoprocess creates a new worker.
        If completed Then
            ' Cancel the request, because either it's finished
            ' or it has an Exception.
            CancellWorker(worker)
        End If

    End Sub


    ''' <summary>
    ''' progress and result are ByRef so the worker can read them; arguments is not read here.
    ''' </summary>
    Private Sub worker_DoWork(ByRef progress As Integer, ByRef result As Object, ByVal ParamArray arguments As Object())
        Try
            Dim recCnt As Integer = 0
            Dim totalCnt As Integer = 0

            Dim sb As New System.Text.StringBuilder()
            ' Pending rows are those with a status other than 1 or a null status. In the UNION,
            ' the '' for contacts takes the int type of AssociateID and SQL Server converts it to
            ' 0. The key comes back as a second result table, Tables(1).
            sb.Append("SELECT ContactID, '' as AssociateID, AddressLine1, AddressLine2, AddressLine3, City, [State], ZipCode, Country, GeocodeStatusID FROM Results_Contacts WHERE GeocodeStatusID <> 1 or GeocodeStatusID is null ")
            sb.Append("UNION ALL ")
            sb.Append("SELECT ContactID, AssociateID, AddressLine1, AddressLine2, AddressLine3, City, [State], ZipCode, Country, GeocodeStatusID FROM Results_ContactAssociates WHERE GeocodeStatusID <> 1 or GeocodeStatusID is null ")
            sb.Append("SELECT GeocodingKey FROM Results_SystemConfiguration")

            Dim ds As New DataSet()
            Dim apiKey As String

            If Sys.objCommonDB.OpenDataSet(sb.ToString(), ds, "Records") Then
                apiKey = String.Empty
                apiKey = Utility.CC(ds.Tables(1).Rows(0).Item("GeocodingKey"))

                Dim dt As DataTable
                Dim dr As DataRow

                dt = ds.Tables(0)
                totalCnt = CInt(dt.Rows.Count)

                For i As Integer = 0 To totalCnt - 1
                    dr = dt.Rows(i)
                    ' Rows with a blank first address line are not sent for geocoding; the final
                    ' Else marks them with status 99.
                    If Not String.IsNullOrWhiteSpace(dr.Item("addressline1").ToString()) Then
                        ' A 200 ms pause before each request keeps the loop to at most about five
                        ' geocoding calls per second.
                        Threading.Thread.Sleep(200)

                        ' Index 0 holds the status text, indexes 1 and 2 are written to Latitude
                        ' and Longitude, and index 3 is extra detail used in the error message.
                        Dim gcResponse(3) As String
                        gcResponse = ResultsCommon.GeocodeAddress(dr.Item("AddressLine1").ToString(), dr.Item("AddressLine2").ToString(), dr.Item("AddressLine3").ToString(), dr.Item("City").ToString(), dr.Item("State").ToString(), dr.Item("ZipCode").ToString(), dr.Item("Country").ToString(), apiKey)

                        ' Evaluate Status
                        If gcResponse(0).Equals("OK") Then
                            Dim sql As String = String.Empty

                            ' Contact rows carry AssociateID 0 from the query, so this branch
                            ' picks the contacts table.
                            If dr.Item("AssociateID") = 0 Then
                                ' Stores latitude from index 1 and longitude from index 2, sets
                                ' status 1, and keys the update on {3}, the ContactID.
                                sql = String.Format("UPDATE Results_Contacts SET Latitude = {0}, Longitude = {1}, GeocodeStatusID = 1 WHERE ContactID = {3}", gcResponse(1), gcResponse(2), gcResponse(0), dr.Item("ContactID"))
                            Else
                                sql = String.Format("UPDATE Results_ContactAssociates SET Latitude = {0}, Longitude = {1}, GeocodeStatusID = 1 WHERE AssociateID = {3}", gcResponse(1), gcResponse(2), gcResponse(0), dr.Item("AssociateID"))
                            End If

                            Sys.objCommonDB.ExecuteSQL(sql)

                        ElseIf gcResponse(0).Equals("INVALID_REQUEST") OrElse gcResponse(0).Equals("ZERO_RESULTS") OrElse gcResponse(0).Equals("UNKNOWN_ERROR") Then
                            ' These three statuses count as per-record failures and the loop goes
                            ' on. The status ID is looked up by a description equal to the status
                            ' text. If no row matches, the comparison is not true and 6 is
                            ' written.
                            Dim sql As String = String.Empty

                            If dr.Item("AssociateID") = 0 Then
                                sql = String.Format("UPDATE Results_Contacts SET GeocodeStatusID = (SELECT 'GeocodeStatusID' = CASE WHEN (Select GeocodeStatusID FROM Lookup_GeocodeStatus Where [Description] = '{0}') > 0 THEN (Select GeocodeStatusID FROM Lookup_GeocodeStatus Where [Description] = '{0}') ELSE 6 END) WHERE ContactID = {1}", gcResponse(0), dr.Item("ContactID"))
                            Else
                                sql = String.Format("UPDATE Results_ContactAssociates SET GeocodeStatusID = (SELECT 'GeocodeStatusID' = CASE WHEN (Select GeocodeStatusID FROM Lookup_GeocodeStatus Where [Description] = '{0}') > 0 THEN (Select GeocodeStatusID FROM Lookup_GeocodeStatus Where [Description] = '{0}') ELSE 6 END) WHERE AssociateID = {1}", gcResponse(0), dr.Item("AssociateID"))
                            End If

                            Sys.objCommonDB.ExecuteSQL(sql)

                        Else
                            ' Any other status ends the whole run. The rows not yet reached keep
                            ' their status and are picked up again by the next run.
                            progress = -1
                            result = "Geocoding Error.  Status = " & gcResponse(0) & ". " & gcResponse(3)
                            Return
                        End If
                    Else
                        ' A blank first address line gets status 99 without any geocoding call.
                        Dim sql As String = String.Empty

                        If dr.Item("AssociateID") = 0 Then
                            sql = "UPDATE Results_Contacts SET GeocodeStatusID = 99 WHERE ContactID = " & dr.Item("ContactID")
                        Else
                            sql = "UPDATE Results_ContactAssociates SET GeocodeStatusID = 99 WHERE AssociateID = " & dr.Item("AssociateID")
                        End If

                        Sys.objCommonDB.ExecuteSQL(sql)
                    End If
                    recCnt += 1
                    ' Progress is truncated to a whole percent and held at 99; the worker sets 100
                    ' once this sub returns. For example, 3 of 8 records gives 37.5, which becomes 37.
                    ' The loop body never runs when there are no rows, so this division is never
                    ' reached with a zero count.
                    progress = Math.Min(99, (recCnt * 100) \ totalCnt)
                Next

            End If

            ' Also reached when OpenDataSet returns False, in which case no rows were processed.
            result = "Geocoding Completed."

        Catch ex As Exception
            ' On an exception, the message and stack trace go back through result;
            ' TimerKeepAlive_Tick logs them on its next tick.
            progress = -1
            result = ex.Message
            result = ex.Message & " " & ex.StackTrace
        End Try
    End Sub

    ''' <summary>
    ''' Only drops references: the session entry and, through ByRef, the caller's variable. Nothing
    ''' is called on the worker itself.
    ''' </summary>
    Private Sub CancellWorker(ByRef worker As BackgroundWorker)
        ' Cancel the worker object
        Session("worker") = Nothing
        worker = Nothing
    End Sub

    ''' <summary>
    ''' Blank input is ignored. The key is trimmed and its single quotes are doubled for the SQL
    ''' literal. The update has no WHERE clause, so it applies to every row of the configuration
    ''' table.
    ''' </summary>
    Protected Sub btnAPIKey_Click(sender As Object, e As EventArgs) Handles btnAPIKey.Click
        If Not String.IsNullOrWhiteSpace(txtAPIKey.Text) Then
            Dim sql As String = String.Empty

            sql = String.Format("UPDATE Results_SystemConfiguration SET GeocodingKey = '{0}'", txtAPIKey.Text.Trim().Replace("'", "''"))

            Sys.objCommonDB.ExecuteSQL(sql)
        End If
    End Sub

    ''' <summary>
    ''' Only one worker exists per session. A click while one is stored skips creation and just
    ''' switches the page into the running state.
    ''' </summary>
    Protected Sub btnGeoprocess_Click(sender As Object, e As EventArgs) Handles btnGeoprocess.Click
        Dim worker As BackgroundWorker = DirectCast(Session("worker"), BackgroundWorker)

        If worker Is Nothing Then
            worker = New BackgroundWorker()
            ' The handler is attached before RunWorker so the run has a target.
            AddHandler worker.DoWork, AddressOf Me.worker_DoWork
            worker.RunWorker()

            ' Stored after starting so that later timer ticks and page loads can find it.
            Session("worker") = worker
        End If

        ' Enable Timer to track the Background Worker progress.
        TimerKeepAlive.Enabled = True
        ' Disables the button and hides both panels at once, so the page shows the running state
        ' before the first tick.
        btnGeoprocess.Enabled = False
        divFailed.Visible = False
        divSetup.Visible = False
        lblGeocodeStatus.Text = "Geocoding Progress: 0%"

    End Sub

End Class
