' Bridges a browser page hosted in a CefSharp window to the desktop application. The page's script
' calls these public methods to read settings, open screens, make data API requests, use files and
' the clipboard, and run desktop dialogs such as quote conversions and card payments. Most calls
' are queued onto the owning form's UI thread with BeginInvoke, so they return before the work
' runs and report back, if at all, through an IJavascriptCallback. Record data reaches desktop
' code through a round trip: withSW queues a callback and asks the page for its record, then setSW
' wraps the JSON the page sends in a FrameworkSW and runs each queued callback with it. API writes
' raise the shared data-modified event, and every live instance forwards those events and
' clipboard changes to its own page until Destroy unsubscribes it.
Imports System.Xml
Imports CefSharp
Imports CefSharp.WinForms
Imports LorraTia.Results.Framework

''' <summary>
''' One instance serves one FrameworkDisplay window. The constructor subscribes the instance to two
''' shared events, so Destroy has to be called when the window goes away; until then those events
''' keep the instance reachable and keep calling into its page.
''' </summary>
Public Class JavaScriptInterop
    Public Shared config As String = Nothing

    ''' <summary>
    ''' Record key given at construction. getId returns it as is, and nothing in this class assigns
    ''' it again.
    ''' </summary>
    Private _recordIdentifier As Object
    ''' <summary>
    ''' Whether the window was opened to add a record; isAddMode hands it to the page.
    ''' </summary>
    Private _createMode As Boolean
    ''' <summary>
    ''' Owning window. Nearly every member that touches UI queues its work through this form's
    ''' BeginInvoke and talks to the page through its CallJavascript, so it is set first in the
    ''' constructor, before any event can arrive.
    ''' </summary>
    Private _parentForm As FrameworkDisplay
    Private _modelType As ResultsDataModels
    ''' <summary>
    ''' Time of the last accepted openScreen or openScreenWithGrid call. Both methods read and write
    ''' it, so a call to either within two seconds of an accepted call to the other is dropped.
    ''' </summary>
    Private _lastOpen As Date
    ''' <summary>
    ''' Latest record snapshot built by setSW. getSW and the queued callbacks read it, and it stays
    ''' Nothing until the page first calls setSW.
    ''' </summary>
    Private _sw As FrameworkSW
    ''' <summary>
    ''' Callbacks waiting for the next setSW. Every access locks the list itself, because withSW
    ''' adds from the page's calling thread while setSW takes the list from another call.
    ''' </summary>
    Private _swQueue As ArrayList

    ''' <summary>
    ''' Exporters created once per instance and reused by every ExportExcel and ExportPDF call.
    ''' </summary>
    Protected WithEvents UltraGridExcelExporter1 As New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
    Protected WithEvents UltraGridDocumentExporter1 As New Infragistics.Win.UltraWinGrid.DocumentExport.UltraGridDocumentExporter
    Friend WithEvents BindingSource1 As System.Windows.Forms.BindingSource

    ''' <summary>
    ''' The parent is received as a Form and stored in a FrameworkDisplay field, so it has to be a
    ''' FrameworkDisplay or the assignment fails with a cast error. Only the file name without
    ''' directory or extension picks the model: "screens\contact.html" gives "contact".
    ''' </summary>
    Public Sub New(ByVal recordID As Object, ByVal createMode As Boolean, ByVal parent As Form, ByVal name As String)
        _recordIdentifier = recordID
        _createMode = createMode
        _parentForm = parent
        _swQueue = New ArrayList

        Dim screenName = IO.Path.GetFileNameWithoutExtension(name)
        _modelType = EventController.GetModelFromName(screenName)

        ' Both subscriptions use AddressOf on this instance, and Destroy removes the same pair.
        EventController.SubscribeToDataModified(AddressOf HandleDataModified)
        AddHandler ClipboardNotification.ClipboardUpdate, AddressOf HandleClipboardChange
        ' Starting one hour back lets the first openScreen pass the two-second throttle at once,
        ' since Now minus _lastOpen is then about 3600 seconds.
        _lastOpen = Date.Now - New TimeSpan(1, 0, 0)
    End Sub

    ''' <summary>
    ''' Removes exactly the two handlers the constructor added. RemoveHandler with AddressOf finds
    ''' the handler because delegates to the same method on the same object compare equal.
    ''' </summary>
    Public Sub Destroy()
        EventController.UnsubscribeFromDataModified(AddressOf HandleDataModified)
        RemoveHandler ClipboardNotification.ClipboardUpdate, AddressOf HandleClipboardChange
    End Sub

    ''' <summary>
    ''' Runs for every data-modified event raised anywhere, including those raised by this
    ''' instance's own API calls, and passes the model to the page's notifyRecordChange. The model
    ''' is wrapped in double quotes so the page receives a script string literal: contacts arrives
    ''' as "contacts". A failing call is only written to the console.
    ''' </summary>
    Private Sub HandleDataModified(ByVal args As IDataModifiedArgs)
        Try
            _parentForm.CallJavascript("notifyRecordChange", """" + args.Model + """", True)
        Catch ex As Exception
            Console.WriteLine("Notify Record Change failed")
        End Try
    End Sub

    ''' <summary>
    ''' Tells the page about a copy whenever the system clipboard changes. Any exception is caught
    ''' and dropped, so a failing page call never escapes into the clipboard notification.
    ''' </summary>
    Private Sub HandleClipboardChange(ByVal sender As Object, ByVal args As EventArgs)
        Try
            _parentForm.CallJavascript("fireGlobalLogicEvent", """copy""", False)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Asks the page to run its updateSW with the primary key field name as a quoted string.
    ''' Nothing here waits for an answer; queued withSW callbacks run only when setSW is called
    ''' later.
    ''' </summary>
    Private Sub updateSW()
        _parentForm.CallJavascript("updateSW", """" + _parentForm.primaryKeyField + """", False)
    End Sub

    ''' <summary>
    ''' Receives the record as JSON, replaces _sw with a new FrameworkSW, then runs every callback
    ''' queued by withSW up to this point.
    ''' </summary>
    Public Sub setSW(ByVal json As String)
        _sw = New FrameworkSW(json, _parentForm)

        ' new app component close process is not thread safe and this can lead to a collection modification exception.
        ' for now, create a copy of the array and clear the original
        Dim queued As ArrayList
        SyncLock _swQueue
            queued = DirectCast(_swQueue.Clone(), ArrayList)
            _swQueue.Clear()
        End SyncLock

        ' The callbacks are posted with BeginInvoke, so setSW returns before any of them runs. The
        ' lambda reads the _sw field when it runs, not the value built above, so if a second setSW
        ' lands first, the callbacks get the newer snapshot.
        _parentForm.BeginInvoke(Sub()
                                    For Each callback As Action(Of FrameworkSW) In queued
                                        callback(_sw)
                                    Next
                                End Sub)
    End Sub

    ''' <summary>
    ''' Returns the last snapshot without asking the page for a fresh one; Nothing before the first
    ''' setSW.
    ''' </summary>
    Public Function getSW() As FrameworkSW
        Return _sw
    End Function

    ''' <summary>
    ''' Entry point for desktop work that needs the page's current record. The callback is stored
    ''' first, then the page is asked for a fresh copy. Two withSW calls made before the page
    ''' answers are both served by one setSW, though each still sends its own updateSW request.
    ''' </summary>
    Public Sub withSW(ByVal callback As Action(Of FrameworkSW))
        SyncLock _swQueue
            _swQueue.Add(callback)
        End SyncLock
        updateSW()
    End Sub

    Public Function getId() As Object
        Return _recordIdentifier
    End Function

    ''' <summary>
    ''' A window whose _staticTitle is set keeps its title and ignores the page. Otherwise the text
    ''' is applied on the UI thread.
    ''' </summary>
    Public Sub setTitle(ByVal title As String)
        If Not _parentForm._staticTitle Then
            _parentForm.BeginInvoke(Sub()
                                        _parentForm.Text = title
                                    End Sub)
        End If
    End Sub

    ''' <summary>
    ''' The key is stored on the UI thread later, so code reading primaryKey right after this call
    ''' can still see the old value.
    ''' </summary>
    Public Sub setPrimaryKey(ByVal pk As Object)
        _parentForm.BeginInvoke(Sub()
                                    _parentForm.primaryKey = pk
                                End Sub)
    End Sub

    ''' <summary>
    ''' ForceClose is set in the same UI-thread step, before Close, so anything that runs during
    ''' Close already sees it as True.
    ''' </summary>
    Public Sub closeForm()
        _parentForm.BeginInvoke(Sub()
                                    _parentForm.ForceClose = True
                                    _parentForm.Close()
                                End Sub)
    End Sub

    ''' <summary>
    ''' Opens another screen by name. A call within two seconds of the last accepted open is dropped
    ''' but still returns True, so the result never says whether a screen opened. Example: after an
    ''' accepted call at 10:00:00, a call at 10:00:01 is ignored and a call at 10:00:02.5 opens.
    ''' </summary>
    Public Function openScreen(ByVal screen As String, ByVal pk As String, Optional fields As String = Nothing) As Boolean
        If (Date.Now - _lastOpen) < New TimeSpan(0, 0, 2) Then
            Return True
        End If

        _lastOpen = Date.Now
        ' Add mode is chosen when there is no key or when field values are supplied. pk Nothing
        ' gives True; pk "42" with fields Nothing gives False; pk "42" with fields set gives True.
        Dim isAdd = pk Is Nothing Or Not fields Is Nothing

        ' make sure this runs in the right thread.
        _parentForm.BeginInvoke(Sub()
                                    ResultsFrameworkInterfaceControl.openScreenByName(_parentForm, screen, pk, isAdd, fields, False)
                                End Sub)

        Return True
    End Function

    ''' <summary>
    ''' Like openScreen, but always in edit mode, with no field values and True as the last
    ''' argument. It shares the two-second throttle and the _lastOpen stamp with openScreen.
    ''' </summary>
    Public Function openScreenWithGrid(ByVal screen As String, ByVal pk As String) As Boolean
        If (Date.Now - _lastOpen) < New TimeSpan(0, 0, 2) Then
            Return True
        End If

        _lastOpen = Date.Now

        ' make sure this runs in the right thread.
        _parentForm.BeginInvoke(Sub()
                                    ResultsFrameworkInterfaceControl.openScreenByName(_parentForm, screen, pk, False, Nothing, True)
                                End Sub)

        Return True
    End Function

    ''' <summary>
    ''' Opens by URL with no throttle and no key. isAdd is passed straight through, and the call
    ''' always returns True.
    ''' </summary>
    Public Function openByUrl(ByVal url As String, Optional ByVal isAdd As Boolean = False) As Boolean
        _parentForm.BeginInvoke(Sub()
                                    ResultsFrameworkInterfaceControl.openScreen(_parentForm, url, Nothing, isAdd, Nothing, False)
                                End Sub)

        Return True
    End Function

    ''' <summary>
    ''' Opens a new tabbed window inside the main form. A number is appended to the name when
    ''' GetLastTabNumber reports one above zero: "Report" with 2 becomes "Report2", while 0 keeps
    ''' "Report".
    ''' </summary>
    Public Sub openAsTab(ByVal url As String, ByVal name As String)
        _parentForm.BeginInvoke(Sub()
                                    Dim seq = SWResults.GetLastTabNumber(Program.MainForm.TabbedView, name)
                                    If seq > 0 Then name += CStr(seq)
                                    Dim tabForm = New FrameworkDisplay(name, url, Nothing, False, True, Nothing)
                                    tabForm.MdiParent = Program.MainForm
                                    tabForm.Show()
                                    Program._mainForm.AddToTabbedView(tabForm)
                                End Sub)
    End Sub

    Public Sub exportExcelFramework(ByVal datatable As String)
        Console.Write(datatable)

    End Sub

    Public Function exportToExcel(ByVal screen As String, ByVal pk As String, Optional fields As String = Nothing) As Boolean

        Dim x1 As New Microsoft.Office.Interop.Excel.Application
        Dim cFullPath As String
        Dim ExcelPath As String
        Dim destination As String

        Dim workBook As Microsoft.Office.Interop.Excel.Workbook
        Dim workSheet As Microsoft.Office.Interop.Excel.Worksheet

        cFullPath = IO.Path.GetFullPath(IO.Directory.GetCurrentDirectory().ToString)
        destination = screen + "\data.xlsx"

        workBook = x1.Workbooks.Open(IO.Path.Combine(cFullPath, destination))

        Dim FormName As String = screen
        workSheet = workBook.Sheets(FormName)
        x1.Visible = True

        workBook = x1.Workbooks.Open(IO.Path.Combine(cFullPath, screen + "\data.xlsx"))

    End Function

    ''' <summary>
    ''' Hands the text to the shell, which opens it with whatever program the system associates with
    ''' it. Nothing is checked first, and any exception reaches the caller.
    ''' </summary>
    Public Sub openLink(ByVal url As String)
        Process.Start(url)
    End Sub

    ''' <summary>
    ''' Web links and absolute paths are opened as given. Anything else is resolved under the
    ''' configured attachments directory, so "jobs\plan.pdf" becomes
    ''' AttachmentsDirectory\jobs\plan.pdf. Every failure returns False instead of throwing,
    ''' including a missing file, and including a Nothing fp, which fails on StartsWith.
    ''' </summary>
    Public Function openFile(ByVal fp As String) As Boolean
        Try
            If fp.StartsWith("http://") OrElse fp.StartsWith("https://") OrElse IO.Path.IsPathRooted(fp) Then
                Process.Start(fp)
            Else
                Dim localPath As String = IO.Path.Combine(Program.Sys.Configuration.AttachmentsDirectory, fp)
                Process.Start(localPath)
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds a grid that is never shown from a JSON description, then offers it for export. The
    ''' code expects this shape: head and groups are arrays of column keys; columns maps each key to
    ''' an object with field and, for group keys, order; request holds url and filter. The rows come
    ''' from the database, through SQL built from request, and not from the page.
    ''' </summary>
    Public Sub exportGrid(ByVal dt As String, ByVal defaultExt As String, ByVal filter As String)
        Dim tableIn As Newtonsoft.Json.Linq.JObject

        ' The non-generic DeserializeObject returns a JObject for JSON object text, which the key
        ' lookups below depend on.
        tableIn = Newtonsoft.Json.JsonConvert.DeserializeObject(dt)

        Dim dvGrid As New BaseGridControl
        Dim dvBindingSource As New BindingSource
        Dim fieldid As String = Nothing
        Dim colid As String
        Dim gridCount As Integer
        Dim sqlbase As String = ""
        Dim arrGridData As New Arrayset
        Dim dsGrid As New DataSet
        Dim drGrid As DataRow

        Dim dt4Grid As DataTable
        Dim tname As String

        ' The table gets one untyped column per head key, then one per group key, in that order.
        ' If the same field appears twice, Columns.Add throws a DuplicateNameException.
        dsGrid = New DataSet
        dsGrid.Tables.Add()

        For Each tableHead In tableIn("head")
            fieldid = tableIn("columns")(tableHead.ToString())("field").ToString()
            dsGrid.Tables(0).Columns.Add(fieldid)
        Next

        For Each tableGroup In tableIn("groups")
            fieldid = tableIn("columns")(tableGroup.ToString())("field").ToString()
            dsGrid.Tables(0).Columns.Add(fieldid)
        Next
        ' request.url and request.filter go to the API layer, with filter set as the "filter"
        ' parameter, and come back as the SQL for the rows.
        Dim request As Newtonsoft.Json.Linq.JToken = tableIn("request")
        Dim parms As New Specialized.NameValueCollection()
        parms.Set("filter", request("filter"))
        sqlbase = Program.api.GetReadRequestSQL(request("url"), parms)

        ' For each database row, every table column is filled from the result field of the same
        ' name. If the query fails or finds nothing, the table stays empty and an empty grid is
        ' still offered for export. CloseArraySet runs in every case.
        gridCount = 0
        If Program.CommonDB.OpenArraySet(sqlbase, arrGridData) Then
            If arrGridData.IsEmptySet = False Then
                Do Until arrGridData.EOF
                    Dim dr As New List(Of String)
                    For Each col In dsGrid.Tables(0).Columns
                        dr.Add(arrGridData.Fields.Item(col.columnName).Value)
                    Next
                    dsGrid.Tables(0).Rows.Add(dr.ToArray())
                    arrGridData.MoveNext()
                Loop
            End If
        End If
        arrGridData.CloseArraySet()

        ' After binding, head and group columns are set up through SetColumn with their keys. Each
        ' group column also switches the band to group-by view and joins SortedColumns with the
        ' grouping flag set. It sorts descending only when order is exactly "DESC"; any other
        ' text, "desc" included, sorts ascending.
        dvGrid.BindGrid(dsGrid.Tables(0), False)
        For Each tableHead In tableIn("head")
            fieldid = tableIn("columns")(tableHead.ToString())("field").ToString()
            dvGrid.SetColumn(fieldid, tableHead.ToString(), BaseGridControl.ColumnType.Text, True)
        Next

        Dim strOrder As String = ""
        For Each tableGroup In tableIn("groups")
            fieldid = tableIn("columns")(tableGroup.ToString())("field").ToString()
            strOrder = tableIn("columns")(tableGroup.ToString())("order").ToString()
            dvGrid.SetColumn(fieldid, tableGroup.ToString(), BaseGridControl.ColumnType.Text, True)
            dvGrid.BaseGridView.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
            Dim gCol As Infragistics.Win.UltraWinGrid.UltraGridColumn
            gCol = dvGrid.BaseGridView.DisplayLayout.Bands(0).Columns.Item(fieldid)
            dvGrid.BaseGridView.DisplayLayout.Bands(0).Columns.Item(fieldid).AllowGroupBy = Infragistics.Win.DefaultableBoolean.True
            If strOrder = "DESC" Then
                gCol.SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Descending
                dvGrid.BaseGridView.DisplayLayout.Bands(0).SortedColumns.Add(gCol, True, True)
            Else
                gCol.SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending
                dvGrid.BaseGridView.DisplayLayout.Bands(0).SortedColumns.Add(gCol, False, True)
            End If
        Next

        ' The save dialog and message boxes run on the UI thread. The export happens only when the
        ' user passes the "&Export..." check, picks a non-empty file name, and defaultExt is
        ' exactly "xls" or "pdf". The filter text is shown as given and is not checked against
        ' defaultExt.
        _parentForm.BeginInvoke(Sub()
                                    Dim dialog As New SaveFileDialog()

                                    If Program.Security.ValidUser("&Export...", False) Then
                                        With dialog
                                            .FileName = ""
                                            .DefaultExt = defaultExt
                                            .Filter = filter

                                            If .ShowDialog() = DialogResult.OK Then
                                                If Not dialog.FileName.Equals(String.Empty) Then
                                                    If defaultExt.Equals("xls") Then
                                                        ExportExcel(dvGrid, .FileName)
                                                    ElseIf defaultExt.Equals("pdf") Then
                                                        ExportPDF(dvGrid, .FileName)
                                                    Else
                                                        MessageBox.Show("Invalid file type.", "File Type", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                    End If
                                                Else
                                                    MessageBox.Show("Please enter a file name.", "File Name", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                End If
                                            End If
                                        End With
                                    Else
                                        MessageBox.Show("You do not have Access Rights to Exporting Data." & vbCrLf & vbCrLf &
                                        "Please contact your System Administrator.", "No Access Rights", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End If
                                End Sub)

    End Sub
    ''' <summary>
    ''' Writes the grid in the older binary workbook format, which matches the "xls" extension
    ''' chosen in exportGrid, then opens the file with its associated program.
    ''' </summary>
    Public Sub ExportExcel(ByVal grid As BaseGridControl, ByVal fileName As String)
        UltraGridExcelExporter1.Export(grid.BaseGridView, fileName, Infragistics.Documents.Excel.WorkbookFormat.Excel97To2003)
        WinAPIUtilities.OpenAnyFile(fileName)
    End Sub

    ''' <summary>
    ''' Writes a PDF of the grid and opens it, in the same way ExportExcel does for workbooks.
    ''' </summary>
    Public Sub ExportPDF(ByVal grid As BaseGridControl, ByVal fileName As String)
        UltraGridDocumentExporter1.Export(grid.BaseGridView, fileName, Infragistics.Win.UltraWinGrid.DocumentExport.GridExportFileFormat.PDF)
        WinAPIUtilities.OpenAnyFile(fileName)
    End Sub

    ''' <summary>
    ''' Shows the graph dialog over this window for project records whose code is one of the given
    ''' IDs. ids must be a JSON array of strings, such as ["P100","P200"]; the data center, table
    ''' and field are fixed.
    ''' </summary>
    Public Sub exportGraph(ByVal ids As String)
        _parentForm.BeginInvoke(Sub()
                                    Using form = New GraphForm()
                                        With form
                                            .DataCenter = "Sales Opportunities"
                                            .TableName = "Results_Projects"
                                            .FieldName = "code"
                                            .FieldNameIsCharacter = True
                                            .IDs = Newtonsoft.Json.JsonConvert.DeserializeObject(Of String())(ids)

                                            .ShowDialog(_parentForm)
                                        End With
                                    End Using
                                End Sub)
    End Sub

    ''' <summary>
    ''' Read request from the page. Because this is an Async Sub, the page's call returns at the
    ''' first Await, but ProcessApiRequest runs to completion before that. Nothing is sent when the
    ''' callback can no longer run, and all exceptions are swallowed, so a failed request never
    ''' calls the page back.
    ''' </summary>
    Public Async Sub apiGet(ByVal endpoint As String, ByVal parameters As String, ByVal callback As IJavascriptCallback)
        Try
            If callback.CanExecute Then
                Await callback.ExecuteAsync(Program.api.ProcessApiRequest(endpoint, QueryCommand.Read, Nothing, parameters))
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Create request. The page gets the raw response first. The data-modified event is then raised
    ''' with this endpoint whatever the response says, so every live instance, this one included,
    ''' passes a notifyRecordChange to its page.
    ''' </summary>
    Public Async Sub apiPost(ByVal endpoint As String, ByVal data As String, ByVal callback As IJavascriptCallback)
        Try
            If callback.CanExecute Then
                Dim response As String = Program.api.ProcessApiRequest(endpoint, QueryCommand.Create, data, Nothing)
                Await callback.ExecuteAsync(response)
                EventController.RaiseDataModified(New DataModifiedArgs(Me, endpoint))
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same order of steps as apiPost, using the update command; the event is raised whatever the
    ''' response contains.
    ''' </summary>
    Public Async Sub apiPut(ByVal endpoint As String, ByVal data As String, ByVal callback As IJavascriptCallback)
        Try
            If callback.CanExecute Then
                Dim response As String = Program.api.ProcessApiRequest(endpoint, QueryCommand.Update, data, Nothing)
                Await callback.ExecuteAsync(response)
                EventController.RaiseDataModified(New DataModifiedArgs(Me, endpoint))
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Delete request. Unlike create and update, the event is raised only when the response text
    ''' contains "success":true exactly, with no space after the colon. A response such as
    ''' {"success": true} still reaches the page but raises nothing.
    ''' </summary>
    Public Async Sub apiDelete(ByVal endpoint As String, ByVal callback As IJavascriptCallback)
        Try
            If callback.CanExecute Then
                Dim response As String = Program.api.ProcessApiRequest(endpoint, QueryCommand.Delete, Nothing, Nothing)
                Await callback.ExecuteAsync(response)
                If response.Contains("""success"":true") Then
                    EventController.RaiseDataModified(New DataModifiedArgs(Me, endpoint))
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the text of a file in the interface folder next to the application executable: name
    ''' "form.html" reads &lt;exe folder&gt;\interface\form.html. On any failure the callback, if
    ''' still usable, receives Nothing, so the page always gets an answer while it can take one.
    ''' </summary>
    Public Async Sub getFile(ByVal name As String, ByVal callback As IJavascriptCallback)
        Try
            If callback.CanExecute Then
                Dim appDir As String = IO.Path.GetDirectoryName(Reflection.Assembly.GetEntryAssembly().Location)
                Await callback.ExecuteAsync(IO.File.ReadAllText(IO.Path.Combine(appDir, "interface", name)))
            End If
        Catch ex As Exception
            If callback.CanExecute Then
                callback.ExecuteAsync(CType(Nothing, String))
            End If
        End Try
    End Sub

    Public Function isLicenseReadonly() As Boolean
        Return Program.license.SystemLocked
    End Function

    Public Function isAddMode() As Boolean
        Return _createMode
    End Function

    ''' <summary>
    ''' The INI dictionary is serialized as one JSON object, so the page reads settings by key;
    ''' getQBIConfig does the same with the QBI cache.
    ''' </summary>
    Public Function getConfig() As String
        Return Newtonsoft.Json.JsonConvert.SerializeObject(Program.GetINIDictionary())
    End Function

    Public Function getQBIConfig() As String
        Return Newtonsoft.Json.JsonConvert.SerializeObject(QBIOptimization.GetINICache())
    End Function

    ''' <summary>
    ''' Returns the identifier of the API layer's current user first; if that lookup throws, the
    ''' security module's UserID is used instead.
    ''' </summary>
    Public Function getUserID() As String
        Try
            Return Program.api.getUser().getIdentifier()
        Catch ex As Exception
            Return Program.Security.UserID
        End Try
    End Function

    ''' <summary>
    ''' The symbol comes from the current region setting, not from any record or customer data.
    ''' </summary>
    Public Function getCurrencySymbol() As String
        Return Globalization.RegionInfo.CurrentRegion.CurrencySymbol
    End Function

    Public Function isIntuitFENMEDOR() As Boolean
        Return Program.isIntuitFENMEDOR
    End Function

    ''' <summary>
    ''' Compared with "Y" exactly, so "y", blank and Nothing all give False; useOldPaymentScreen
    ''' follows the same rule.
    ''' </summary>
    Public Function useNewDataEntryScreens() As Boolean
        Return Program.Sys.Configuration.PreviewNewScreens = "Y"
    End Function

    Public Function useOldPaymentScreen() As Boolean
        Return Program.Sys.Configuration.UseOldPaymentScreen = "Y"
    End Function

    ''' <summary>
    ''' viewSVDocs and viewSVNotes only pass pk and id on to BelnoRen on the UI thread, with this
    ''' window as owner.
    ''' </summary>
    Public Sub viewSVDocs(ByVal pk As String, ByVal id As String)
        _parentForm.BeginInvoke(Sub()
                                    BelnoRen.BelnoRen_View(pk, id, _parentForm)
                                End Sub)
    End Sub

    Public Sub viewSVNotes(ByVal pk As String, ByVal id As String)
        _parentForm.BeginInvoke(Sub()
                                    BelnoRen.BelnoRen_Note(pk, id, _parentForm)
                                End Sub)
    End Sub

    ''' <summary>
    ''' Checks the name as given first, relative to the current directory when it is not rooted,
    ''' then under the attachments directory. A rooted name is checked twice, because Path.Combine
    ''' returns the second part alone when that part is rooted. Exceptions, such as invalid path
    ''' characters rejected by Combine, give False.
    ''' </summary>
    Public Function fileExists(ByVal name As String) As Boolean
        Try
            If IO.File.Exists(name) OrElse IO.File.Exists(IO.Path.Combine(Program.Sys.Configuration.AttachmentsDirectory, name)) Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same two-place lookup as fileExists, for folders.
    ''' </summary>
    Public Function folderExists(ByVal name As String) As Boolean
        Try
            If IO.Directory.Exists(name) OrElse IO.Directory.Exists(IO.Path.Combine(Program.Sys.Configuration.AttachmentsDirectory, name)) Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The dialog runs on the main window's UI thread, not this window's. The callback receives the
    ''' chosen path, or an empty string when the user cancels.
    ''' </summary>
    Public Sub pickFile(ByVal callback As IJavascriptCallback)
        Program._mainForm.BeginInvoke(Sub()
                                          Dim ofd As OpenFileDialog = New OpenFileDialog
                                          If ofd.ShowDialog() = DialogResult.OK Then
                                              callback.ExecuteAsync(ofd.FileName)
                                          Else
                                              callback.ExecuteAsync("")
                                          End If
                                      End Sub)
    End Sub
    ''' <summary>
    ''' Folder version of pickFile; a cancel also returns an empty string.
    ''' </summary>
    Public Sub pickFolder(ByVal callback As IJavascriptCallback)
        Program._mainForm.BeginInvoke(Sub()
                                          Dim fbd As FolderBrowserDialog = New FolderBrowserDialog
                                          If fbd.ShowDialog() = DialogResult.OK Then
                                              callback.ExecuteAsync(fbd.SelectedPath)
                                          Else
                                              callback.ExecuteAsync("")
                                          End If
                                      End Sub)
    End Sub

    Public Sub sendEmail(ByVal sendTo As String, ByVal subject As String, ByVal body As String, ByVal contacts As String, Optional ByVal attachments As String = "")
        If Not String.IsNullOrEmpty(attachments) AndAlso Not attachments.ToLower().StartsWith("http://") AndAlso Not attachments.ToLower().StartsWith("https://") AndAlso Not IO.Path.IsPathRooted(attachments) Then
            attachments = IO.Path.Combine(Program.Sys.Configuration.AttachmentsDirectory, attachments)
        End If
        _parentForm.BeginInvoke(Sub()
                                    SWResults.BringUpEMailForm(sendTo, subject, body, contacts, attachments, "", 0, Nothing, 0, "", "", "", 0)
                                End Sub)
    End Sub

    ''' <summary>
    ''' The clipboard is read on the UI thread because Windows Forms clipboard calls need an STA
    ''' thread. Text takes priority over files; with a file list only the first path is returned;
    ''' with neither, the callback receives Nothing.
    ''' </summary>
    Public Sub getClipboardAttachment(ByVal callback As IJavascriptCallback)
        _parentForm.BeginInvoke(Sub()
                                    Dim result As String = Nothing
                                    If Clipboard.ContainsText Then
                                        result = Clipboard.GetText()
                                    ElseIf Clipboard.ContainsFileDropList Then
                                        result = Clipboard.GetFileDropList()(0)
                                    End If

                                    callback.ExecuteAsync(result)
                                End Sub)
    End Sub

    ''' <summary>
    ''' Returns what the window recorded for the last drag, read on the calling thread.
    ''' </summary>
    Public Function getDraggedFile() As String
        Return _parentForm.GetDraggedFile()
    End Function

    ''' <summary>
    ''' Converts bytes to whole megabytes. CInt rounds to the nearest integer and sends halves to
    ''' the even number: 1,572,864 bytes (1.5 MB) gives 2, 2,621,440 bytes (2.5 MB) also gives 2,
    ''' and anything under 0.5 MB gives 0.
    ''' </summary>
    Private Function getDirectorySize(ByVal location As String) As Integer
        Return CInt(getDirectoryBytes(location) / 1024 / 1024)
    End Function

    ''' <summary>
    ''' Adds up file lengths through every subfolder, recursively. There is no error handling, so an
    ''' unreadable folder throws through getDirectorySize and getFileSize to the caller.
    ''' </summary>
    Private Function getDirectoryBytes(ByVal location As String) As Long
        Dim totalSize As Long = 0
        Dim files As String() = IO.Directory.GetFiles(location)
        For Each file In files
            totalSize += (New System.IO.FileInfo(file)).Length
        Next

        Dim subdirs As String() = IO.Directory.GetDirectories(location)
        For Each subDir In subdirs
            totalSize += getDirectoryBytes(subDir)
        Next

        Return totalSize
    End Function

    ''' <summary>
    ''' Size in megabytes; a folder is checked before a file. A file's length is divided as a Double
    ''' and narrowed to Integer with the same half-to-even rounding. If the file info cannot be read
    ''' the result is Integer.MaxValue, and a path that is neither a folder nor a file gives 0.
    ''' </summary>
    Public Function getFileSize(ByVal location As String) As Integer
        If IO.Directory.Exists(location) Then
            Return getDirectorySize(location)
        ElseIf IO.File.Exists(location) Then
            Try
                Return (New System.IO.FileInfo(location)).Length / 1024 / 1024
            Catch ex As Exception
                Return Integer.MaxValue
            End Try
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Copies a file into a new folder under AttachmentsDirectory\_AutoSave and returns its path
    ''' relative to the attachments directory. Prefix "q" and file C:\tmp\report.pdf give
    ''' "_AutoSave\q&lt;ticks&gt;\report.pdf", where &lt;ticks&gt; is the current DateTime tick
    ''' count. Any failure, a missing source included, returns an empty string.
    ''' </summary>
    Public Function shareAttachment(ByVal location As String, Optional ByVal prefix As String = "") As String
        Try
            Dim autosaveDir = IO.Path.Combine(Program.Sys.Configuration.AttachmentsDirectory, "_AutoSave")
            Dim autosaveNextDir = prefix + System.DateTime.Now.Ticks.ToString
            ' CreateDirectory does nothing for a folder that already exists. File.Copy does not
            ' overwrite, so a second copy with the same prefix, tick count and file name fails and
            ' returns the empty string.
            IO.Directory.CreateDirectory(autosaveDir)
            IO.Directory.CreateDirectory(IO.Path.Combine(autosaveDir, autosaveNextDir))
            Dim autosavePath = IO.Path.Combine(autosaveDir, autosaveNextDir, IO.Path.GetFileName(location))
            IO.File.Copy(location, autosavePath)

            Return IO.Path.Combine("_AutoSave", autosaveNextDir, IO.Path.GetFileName(location))
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Uploads a file through the file-sharing helper and hands a link string to the page. A
    ''' relative location is resolved under the attachments directory first. A location that already
    ''' starts with the link marker is skipped entirely. The callback runs only when the upload
    ''' reports success.
    ''' </summary>
    Public Sub uploadToShareFile(ByVal location As String, ByVal description As String, callback As IJavascriptCallback)
        Dim r_strFileID As String = ""
        Dim r_strURL As String
        Dim r_strFileName As String = ""
        Dim r_strLink As String = ""

        If Not IO.Path.IsPathRooted(location) Then
            location = IO.Path.Combine(Program.Sys.Configuration.AttachmentsDirectory, location)
        End If

        If Not Left(location, 14) = "ShareFile:ID=<" Then
            ' r_strFileName is passed to StripPath and then used as the name part of the link.
            SWUtilities.StripPath(location, r_strFileName)

            Dim WTM As New QBIWaitForm()
            WTM.Text = "Results ShareFile Integration"
            WTM.lblTitle.Text = "Please wait while your file uploads..."
            WTM.lblWait.Text = "*"
            WTM.Show()

            If ConstContact.ShareFile_UploadAFile(location, description, "", r_strFileID) Then
                ' Example: file ID abc123 and name plan.pdf give the marker text followed by
                ' abc123> Name: plan.pdf.
                r_strLink = "ShareFile:ID=<" & r_strFileID & "> Name: " & r_strFileName
                callback.ExecuteAsync(r_strLink)
            End If

            ' The wait form closes after the upload whether it succeeded or not.
            WTM.Close()
        End If
    End Sub

    ''' <summary>
    ''' Downloads a stored file and opens the local copy through openFile, so the same open rules
    ''' and the same silent False on failure apply. If the download fails, the wait form simply
    ''' closes and nothing is reported.
    ''' </summary>
    Public Sub openShareFile(ByVal location As String)
        Dim r_strLocalFilename As String = ""
        Dim r_intSec As Integer
        Dim r_intCatchup As Integer

        Dim WTM As New QBIWaitForm()
        WTM.Text = "Results ShareFile Integration: "
        WTM.lblTitle.Text = "Please wait while your file downloads..."
        WTM.lblWait.Text = "*"
        WTM.Show()
        QBIMain.MyDoEvents()

        If ConstContact.ShareFile_DownloadAFile(location, r_strLocalFilename) Then
            QBIMain.MyDoEvents()
            location = r_strLocalFilename
            ' When fnDMATesting returns True, the local path is also copied to the clipboard.
            If QBIGlobals.fnDMATesting() Then
                Clipboard.SetText(r_strLocalFilename)
            End If
            WTM.lblTitle.Text = "Opening downloaded file..."
            ' The loop body runs once. It spins until the clock's second changes, so the pause
            ' lasts anywhere from almost nothing to one second: started at 17.9 seconds it ends at
            ' 18.0, started at 17.0 it waits about a full second.
            For r_intCatchup = 1 To 1
                r_intSec = Now.Second
                Do While r_intSec = Now.Second
                    QBIMain.MyDoEvents()
                Loop
            Next
            WTM.Close()
            openFile(location)
        Else
            WTM.Close()
        End If
    End Sub

    ''' <summary>
    ''' True only when the clipboard holds non-empty text; files or images alone give False.
    ''' </summary>
    Public Sub canPaste(ByVal callback As IJavascriptCallback)
        Program._mainForm.BeginInvoke(Sub()
                                          callback.ExecuteAsync(Not String.IsNullOrEmpty(Clipboard.GetText()))
                                      End Sub)
    End Sub

    ''' <summary>
    ''' Sends the keystroke to whichever window has focus and waits until it is processed; the
    ''' clipboard is not touched here.
    ''' </summary>
    Public Sub cut()
        SendKeys.SendWait("^X")
    End Sub

    ''' <summary>
    ''' Sets the clipboard text on the main window's UI thread. Clipboard.SetText rejects Nothing or
    ''' an empty string with an exception, and that exception would surface on the UI thread, not at
    ''' the page.
    ''' </summary>
    Public Sub copy(ByVal text As String)
        Program._mainForm.BeginInvoke(Sub()
                                          Clipboard.SetText(text)
                                      End Sub)
    End Sub

    ''' <summary>
    ''' Returns the clipboard text, or an empty string when the clipboard holds no text.
    ''' </summary>
    Public Sub pasteText(ByVal callback As IJavascriptCallback)
        Program._mainForm.BeginInvoke(Sub()
                                          callback.ExecuteAsync(Clipboard.GetText())
                                      End Sub)
    End Sub

    ''' <summary>
    ''' Passes every value unchanged to MAPIHelper, with this window as owner; the optional
    ''' parameters default to empty strings or False.
    ''' </summary>
    Public Sub sendEmailMaster(ByVal emails As String, ByVal subject As String, ByVal body As String, ByVal contactIDs As String, Optional ByVal Attach As String = "", Optional ByVal CC As String = "", Optional ByVal BCC As String = "", Optional ByVal SendNow As Boolean = False, Optional ByVal PlainOrHTML As String = "", Optional ByVal DefaultProject As String = "")
        _parentForm.BeginInvoke(Sub()
                                    MAPIHelper.MasterSendEMail(emails, subject, body, contactIDs, Attach, CC, BCC, SendNow, PlainOrHTML, DefaultProject, _parentForm)
                                End Sub)
    End Sub

    ''' <summary>
    ''' After the auto event runs, only this window's page is told that activities changed. No
    ''' data-modified event is raised, so other windows get no notice.
    ''' </summary>
    Public Sub activateProcess(ByVal ContactID As Integer, Optional ByVal CategoryCode As String = "")
        _parentForm.BeginInvoke(Sub()
                                    SWResults.TriggerAutoEvent(ContactID, CategoryCode)
                                    _parentForm.CallJavascript("notifyRecordChange", """activities""", False)
                                End Sub)
    End Sub

    ''' <summary>
    ''' Opens reports for the module with the given filter; contactID is 0 when none is given.
    ''' </summary>
    Public Sub createReport(ByVal moduleName As String, ByVal filter As String, Optional ByVal contactID As Integer = 0)
        _parentForm.BeginInvoke(Sub()
                                    SWResults.LoadReports(moduleName, filter, True, "", False, 0, "", contactID)
                                End Sub)
    End Sub

    ''' <summary>
    ''' Maps the screen name, compared in lower case, to a module number; an unknown name leaves 0.
    ''' id is split on commas as it is, so "12,15" gives two IDs, while "12, 15" gives "12" and "
    ''' 15" with the leading space kept.
    ''' </summary>
    Public Sub mailMerge(ByVal screenName As String, ByVal tableName As String, ByVal fieldName As String, ByVal id As String)
        _parentForm.BeginInvoke(Sub()
                                    Dim moduleID As Integer = 0
                                    Select Case screenName.ToLower()
                                        Case "contact"
                                            moduleID = 27
                                        Case "activity"
                                            moduleID = 30
                                        Case "service-order"
                                            moduleID = 91
                                        Case "payment"
                                            moduleID = 161
                                    End Select

                                    SWResults.LoadLetters(moduleID, tableName, fieldName, id.Split(","c), "")
                                End Sub)
    End Sub

    Public Sub sendFollowUpEmail(ByVal contactID As String)
        _parentForm.BeginInvoke(Sub()
                                    SWResults.StayInTouchOutput(contactID)
                                End Sub)
    End Sub

    Public Sub exportContactToOutlook(ByVal ContactID As Integer, Optional ByVal AssociateID As Integer = 0)
        _parentForm.BeginInvoke(Sub()
                                    SWUtilities.ContactInstantExport(ContactID, AssociateID)
                                End Sub)
    End Sub

    ''' <summary>
    ''' Runs on the calling thread with no BeginInvoke. The dialog opens only when the CCI license
    ''' check passes, and gets the ID with the type "contact".
    ''' </summary>
    Public Sub constantContactEvents(ByVal ContactID As Integer)
        If Program.CheckIfHasLicense("CCI", True) Then
            Dim contactForm As New ConstantContactForm
            With contactForm
                .m_intInfoForContactAssociateID = ContactID
                .m_strInfoForType = "contact"
                .ShowDialog()
            End With
        End If
    End Sub

    ''' <summary>
    ''' The user may combine contacts only when AllowContactCombinationForUser is exactly "Y". The
    ''' "contacts" data-modified event is raised only if the dialog reports that a combine happened,
    ''' and then every live instance passes a change notice to its page.
    ''' </summary>
    Public Sub combineContacts(ByVal ids As String)
        _parentForm.BeginInvoke(Sub()
                                    Dim didCombine As Boolean = False
                                    If Program.AllowContactCombinationForUser <> "Y" Then
                                        MsgBox("You do not have access rights to use the Combine Contacts module." & vbNewLine & vbNewLine & "Please contact your System Administrator to change your User Record and grant you access rights to this module.", 0, "No Access Rights to use the Combine Contacts  module")
                                    Else
                                        Using CombineContactsForm = New CombineContactsForm()
                                            With CombineContactsForm
                                                .ListOfContacts = ids
                                                .ShowDialog()
                                                didCombine = .DidCombine
                                            End With
                                        End Using
                                    End If

                                    If didCombine Then
                                        EventController.RaiseDataModified(New DataModifiedArgs(Me, "contacts"))
                                    End If
                                End Sub)
    End Sub

    ''' <summary>
    ''' The last argument is the opposite of IsForced: with the default IsForced False, True is
    ''' passed.
    ''' </summary>
    Public Sub handleActivityNotifications(ByVal ActivityID As Integer, ByVal IsNew As Boolean, Optional ByVal IsForced As Boolean = False)
        _parentForm.BeginInvoke(Sub()
                                    SWResults.ActivityNotification(ActivityID, IsNew, Not IsForced)
                                End Sub)
    End Sub

    ''' <summary>
    ''' Opens the recurrence editor on the UI thread and gives it both page callbacks;
    ''' RecurringAppointmentsSetup decides when each one is called.
    ''' </summary>
    Public Sub editRecurringAppointment(ByVal RecurrenceID As Integer, ByVal callback As IJavascriptCallback, ByVal removeCallback As IJavascriptCallback)
        _parentForm.BeginInvoke(Sub()
                                    Dim setupForm = New RecurringAppointmentsSetup
                                    setupForm.ShowFromInterop(RecurrenceID, callback, removeCallback)
                                End Sub)
    End Sub

    ''' <summary>
    ''' The page's date is converted to local time on the UI thread before the time of day is taken
    ''' from it: 14:00 UTC in a zone five hours behind UTC becomes 09:00. TimeZone.ToLocalTime
    ''' leaves a value whose Kind is already Local unchanged.
    ''' </summary>
    Public Sub addRecurringAppointment(ByVal startDate As Date, ByVal duration As Integer, ByVal allDay As Boolean, ByVal callback As IJavascriptCallback, ByVal removeCallback As IJavascriptCallback)
        _parentForm.BeginInvoke(Sub()
                                    startDate = TimeZone.CurrentTimeZone.ToLocalTime(startDate)
                                    Dim startTime = startDate.TimeOfDay.ToStringAMPM
                                    Dim setupForm = New RecurringAppointmentsSetup
                                    setupForm.ShowFromInterop(startDate, startTime, duration, allDay, callback, removeCallback)
                                End Sub)
    End Sub

    ''' <summary>
    ''' Reopens the editor for a recurrence that has not been saved yet, filling every setting from
    ''' the page. Unlike addRecurringAppointment, StartDate is not converted to local time, and the
    ''' start time text is taken from it before the work is queued.
    ''' </summary>
    Public Sub editUnsavedRecurringAppointments(ByVal StartDate As Date, ByVal Duration As Integer, ByVal AllDay As Boolean, ByVal NumberOfRecurrences As Integer, ByVal EndByDate As Date, ByVal Pattern As Integer, ByVal Parameter1 As String, ByVal Parameter2 As String, ByVal IsNew As Boolean, ByVal callback As IJavascriptCallback, ByVal removeCallback As IJavascriptCallback)
        Dim startTime = StartDate.TimeOfDay.ToStringAMPM
        _parentForm.BeginInvoke(Sub()
                                    Dim setupForm = New RecurringAppointmentsSetup
                                    With setupForm
                                        .StartDate = StartDate
                                        .StartTime = startTime
                                        .Duration = Duration
                                        .AllDayEvent = AllDay
                                        .NumberOfRecurrences = NumberOfRecurrences
                                        .EndByDate = EndByDate
                                        .Pattern = Pattern
                                        .Parameter1 = Parameter1
                                        .Parameter2 = Parameter2
                                    End With
                                    ' SetIsNew is only ever called with True, so a False IsNew
                                    ' leaves the form's own default in place.
                                    If IsNew Then
                                        setupForm.SetIsNew(True)
                                    End If
                                    setupForm.ShowFromInterop(callback, removeCallback)
                                End Sub)
    End Sub

    ''' <summary>
    ''' Saves recurrences without showing the form. It uses the editor's settings plus the
    ''' recurrence ID and Action 1; removeRecurringAppointments sets only the ID and Action 2. Both
    ''' save against ActivityID.
    ''' </summary>
    Public Sub createRecurringAppointments(ByVal ActivityID As Integer, ByVal RecurrenceID As Integer, ByVal StartDate As Date, ByVal Duration As Integer, ByVal AllDay As Boolean, ByVal NumberOfRecurrences As Integer, ByVal EndByDate As Date, ByVal Pattern As Integer, ByVal Parameter1 As String, ByVal Parameter2 As String, ByVal IsNew As Boolean)
        _parentForm.BeginInvoke(Sub()
                                    Dim startTime = StartDate.TimeOfDay.ToStringAMPM
                                    Dim setupForm = New RecurringAppointmentsSetup
                                    With setupForm
                                        .RecurrenceID = RecurrenceID
                                        .StartDate = StartDate
                                        .StartTime = startTime
                                        .Duration = Duration
                                        .AllDayEvent = AllDay
                                        .NumberOfRecurrences = NumberOfRecurrences
                                        .EndByDate = EndByDate
                                        .Pattern = Pattern
                                        .Parameter1 = Parameter1
                                        .Parameter2 = Parameter2
                                        .Action = 1
                                    End With
                                    If IsNew Then
                                        setupForm.SetIsNew(True)
                                    End If
                                    setupForm.SaveRecurrences(ActivityID, "")
                                End Sub)
    End Sub

    Public Sub removeRecurringAppointments(ByVal ActivityID As Integer, ByVal RecurrenceID As Integer)
        _parentForm.BeginInvoke(Sub()
                                    Dim setupForm = New RecurringAppointmentsSetup
                                    With setupForm
                                        .RecurrenceID = RecurrenceID
                                        .Action = 2
                                    End With
                                    setupForm.SaveRecurrences(ActivityID, "")
                                End Sub)
    End Sub

    ''' <summary>
    ''' Creates the invoice for one activity through the mass invoicing form with its user interface
    ''' turned off. The rights check and the module check are both evaluated, since And does not
    ''' short-circuit, and both must pass. The whole method runs on the calling thread.
    ''' </summary>
    Public Sub convertToInvoice(ByVal id As Integer, ByVal associateID As Integer)
        If Program.Security.ValidUser("&Invoices Management", False) And Program.IsModuleInstalled("PRO", False) Then
            Using Form = New MassInvoicingForm()
                ' The shared today's-date flag is True only while the form runs and is reset right
                ' after ShowDialog returns.
                QBIGlobals.g_blnMassInvoicingTodaysDate = True
                Form.m_blnNoUserInterface = True
                Form.m_intOnlyThisActivityID = id
                Form.m_intAssociateShipToID = associateID
                Form.skipConfirmation = True
                Form.ShowDialog()
                QBIGlobals.g_blnMassInvoicingTodaysDate = False
                ' The invoice number in the message is read from the form after it closes. The
                ' data-modified event is raised with the form as sender and "orders" as the model.
                MsgBox("The Invoice # created: " & Form.m_intLastInvoiceID & " has been created.")
                EventController.RaiseDataModified(New DataModifiedArgs(Form, "orders"))
            End Using
        Else
            MsgBox("You do not have Access Rights to the Orders/Invoice module." & vbCrLf & vbCrLf & "Contact your System Administrator.", MsgBoxStyle.OkOnly, "No Access Rights")
        End If
    End Sub

    ''' <summary>
    ''' The callback runs with no arguments, after the conversion returns, and only if it can still
    ''' execute; RenameProject and RenameProduct follow the same pattern.
    ''' </summary>
    Public Sub convertActivityProductsToPO(ByVal id As Integer, ByVal callback As IJavascriptCallback)
        _parentForm.BeginInvoke(Sub()
                                    SWResults.ConvertActivityProducts2PurchaseOrders(id, _parentForm)
                                    If (callback.CanExecute) Then
                                        callback.ExecuteAsync()
                                    End If
                                End Sub)
    End Sub

    ''' <summary>
    ''' Exports one activity by filtering on its ID, through a helper created with "DEFAULT".
    ''' </summary>
    Public Sub exportActivityToOutlook(ByVal id As Integer)
        _parentForm.BeginInvoke(Sub()
                                    Dim ol As New OutlookHelper("DEFAULT")
                                    ol.SendAppointments("Results_Activities", "(Results_Activities.ActivityID=" & id & ") ", True)
                                End Sub)
    End Sub

    ''' <summary>
    ''' Passes both codes and the projects table constant to RenameAProject, then signals the page.
    ''' </summary>
    Public Sub RenameProject(ByVal OldCode As String, ByVal NewCode As String, ByVal callback As IJavascriptCallback)
        _parentForm.BeginInvoke(Sub()
                                    SWResults.RenameAProject(OldCode, NewCode, Program.G_con_intTableProjects, False)
                                    If (callback.CanExecute) Then
                                        callback.ExecuteAsync()
                                    End If
                                End Sub)
    End Sub

    Public Function CalculateProjectToDateAmounts() As String

    End Function

    ''' <summary>
    ''' Needs the page's current project, so it goes through withSW, and its body runs later on the
    ''' UI thread once setSW arrives. Only users with the QBI right or administrators go ahead;
    ''' anyone else sees a message and the callback is never called.
    ''' </summary>
    Public Sub CalculateQuickBooksProjectCosts(ByVal callback As IJavascriptCallback)
        withSW(Sub(r_objSW As FrameworkSW)
                   Dim r_strSQL As String
                   Dim r_arrProperties As Arrayset = Nothing

                   If Program.Security.QBI Or Program.Security.IsAdministrator Then
                       ' UseWaitCursor is switched on for the whole application while the
                       ' single-project job runs.
                       Application.UseWaitCursor = True
                       Dim r_intSaveID = r_objSW.Fields("Code").Value
                       QBIMain.JobPnLOnASingleResultsProject(r_objSW.Fields("Code").Value, 0)
                       Application.UseWaitCursor = False

                       ' Rereads the project's cost columns and copies them into the page's record
                       ' snapshot. ContractAmount is copied only when the
                       ' JobCostContractAmtFromTotalIncome setting, which defaults to True, is on.
                       ' If the reread fails, the snapshot keeps its old costs.
                       r_strSQL = "Select CostMaterials, CostLabor, CostOther, CostTotal, ContractAmount, "
                       r_strSQL = r_strSQL & "JobCostLastRun, RunJobCostsNextSynch "
                       r_strSQL = r_strSQL & " From Results_Projects Where "
                       r_strSQL = r_strSQL & " Code = " & WinAPIUtilities.SQLString(r_objSW.Fields("Code").Value)
                       If Program.CommonDB.OpenArraySet(r_strSQL, r_arrProperties) Then
                           r_objSW.Fields("CostMaterials").Value = r_arrProperties.Fields("CostMaterials").value
                           r_objSW.Fields("CostLabor").Value = r_arrProperties.Fields("CostLabor").value
                           r_objSW.Fields("CostOther").Value = r_arrProperties.Fields("CostOther").value
                           r_objSW.Fields("CostTotal").Value = r_arrProperties.Fields("CostTotal").value
                           If QBIGlobals.GetIniCheckboxBoolean("JobCostContractAmtFromTotalIncome", True) = True Then
                               r_objSW.Fields("ContractAmount").Value = r_arrProperties.Fields("ContractAmount").value
                           End If
                       End If
                       ' Code is written back with the value saved before the job, so the
                       ' snapshot's key matches the one the job started with.
                       r_objSW.Fields("Code").Value = r_intSaveID
                       If (callback.CanExecute) Then
                           callback.ExecuteAsync()
                       End If
                   Else
                       MsgBox("You do not currently have specific access rights to perform a QuickBooks Synchronization." & vbCrLf & vbCrLf &
                               "Please contact your System Administrator to provide you that specific security right.", MsgBoxStyle.OkOnly, "No Access Rights to QBI")
                   End If
               End Sub)
    End Sub

    ''' <summary>
    ''' Runs ConvertQuote2Invoice on the page's current quote and then signals the page; the invoice
    ''' ID it returns is not passed on.
    ''' </summary>
    Public Sub convertQuoteToInvoice(ByVal callback As IJavascriptCallback)
        withSW(Sub(r_objSW As FrameworkSW)
                   ConvertQuote2Invoice(r_objSW)
                   If (callback.CanExecute) Then
                       callback.ExecuteAsync()
                   End If
               End Sub)
    End Sub

    ''' <summary>
    ''' Converts the quote to an invoice with its lines. r_objSW is this screen's quote or, from the record screens'
    ''' To Invoice button (SWResults.SWButtonClick), the quote's row; returns the invoice's ID (0 when not converted).
    ''' </summary>
    Public Shared Function ConvertQuote2Invoice(ByVal r_objSW As Object) As Integer
                   ' r_objSW is late bound, so any object whose Fields(name).Value behaves like
                   ' FrameworkSW's will work, as long as every field named below can be read from
                   ' it.
                   Dim r_strSQL As String
                   Dim r_arrProperties As Arrayset = Nothing
                   Dim r_arrProperties2 As Arrayset = Nothing
                   Dim r_arrDetail As Arrayset = Nothing
                   Dim r_arrProduct As Arrayset = Nothing
                   Dim r_arrQProjects As Arrayset = Nothing
                   Dim r_intCounter As Integer
                   Dim r_intDetailID As Integer
                   Dim r_strQuestion As String
                   Dim r_blnProjectCatQuestion As Boolean
                   Dim r_dstJunk As DataSet = Nothing
                   Dim r_strInputbox As String = ""
                   Dim r_strAddProject As String = ""
                   Dim r_strPassword As String = ""
                   Dim r_blnConvertedMsgIsPresent As Boolean = False

                   ' A quote counts as already converted when its remarks, padded to at least 20
                   ' characters, start with "Converted to Invoice", or when ConvertedToInvoiceID
                   ' is above 0. "Converted to Invoice 7" matches; "Converted" does not.
                   If Left(r_objSW.Fields("Remarks").Value.ToString() & Space(20), 20) = "Converted to Invoice" OrElse r_objSW.Fields("ConvertedToInvoiceID").Value > 0 Then
                       r_strQuestion = "This Quote has already been converted to an Invoice." & vbCrLf & vbCrLf & "Do you wish to Convert this Quote into an additional Invoice?"
                       r_strQuestion = r_strQuestion & vbCrLf & vbCrLf & "(Note: any documents linked to the quote will remain only with the original invoice)"
                       r_blnConvertedMsgIsPresent = True
                   Else
                       r_strQuestion = "Do you want to convert this Quote to an Invoice?"
                   End If
                   ' If the user declines, the function returns 0, because r_intCounter is never
                   ' assigned. The project question is asked only when the quote has a non-blank
                   ' category code.
                   If MsgBox(r_strQuestion, vbYesNo, "Convert a Quote") = MsgBoxResult.Yes Then
                       If Len(Trim(r_objSW.Fields("CategoryCode").Value.ToString())) > 0 Then
                           r_blnProjectCatQuestion = MsgBox("Would you like the system to automatically Convert the Linked Sales Opportunity to a Project?" & vbCrLf & vbCrLf & "WARNING: This option will eliminate the Sales Opportunity record and automatically Convert it to a Project with the same Code and all linked data." & vbCrLf & vbCrLf & "NOTE: If you want to keep the Sales Opportunity record, for audit purposes or reporting on completed/closed Sales Opportunities, " & vbCrLf & "click 'No' for this option and Manually add the Project record.", vbYesNo, "Option to Convert the Sales Opportunity to a Project record.") = MsgBoxResult.Yes
                       End If
                       ' The invoice ID is taken from the sequence table before the insert, so the
                       ' same number is used by the header, the quote's back-link and every detail
                       ' line.
                       r_intCounter = SWUtilities.NewSeqID(Program.CommonDB, "Results_Orders", "InvoiceID", "SeqNumbers", "Results_Orders")
                       ' The header copies customer, terms and rates from the quote with every
                       ' amount set to 0. Today is the invoice date, and the current user is
                       ' stamped as adder, updater and converter.
                       r_strSQL = "INSERT INTO Results_Orders (InvoiceID, ContactID, ClassCode, InvoiceDate, CategoryCode, SalesRep, PurchaseOrder, " & "Term, ShipVia, FOB, TaxRate, DiscountRate, InvoiceAmount, TaxableAmount, TaxAmount, " & "PaymentAmount, BalanceDueAmount, BillToAssociateID, ShipToAssociateID, AddedBy, AddedOn, " & "UpdatedBy, UpdatedOn, ConvertedFromQuoteID, ConvertedFromQuoteOn, ConvertedFromQuoteBy, " & " Remarks, Notes, BillToContactID " &
                       ") VALUES (" & r_intCounter & ", " & r_objSW.Fields("ContactID").Value.ToString() & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("ClassCode").Value.ToString()) & ", " & SWUtilities.SQLDate(Program.Sys.DB_Type, Today) & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("CategoryCode").Value.ToString()) & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("SalesRep").Value.ToString()) & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("PurchaseOrder").Value.ToString()) & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("Term").Value.ToString()) & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("ShipVia").Value.ToString()) & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("FOB").Value.ToString()) & ", " & r_objSW.Fields("TaxRate").Value.ToString() & ", " & r_objSW.Fields("discountrate").Value.ToString() & ", 0, 0, 0, 0, 0, " & r_objSW.Fields("BillToAssociateID").Value.ToString() & ", " & r_objSW.Fields("ShipToAssociateID").Value.ToString() & ", " & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & ", " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ", " & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & ", " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ", " & r_objSW.Fields("QuoteID").Value.ToString() & ", " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ", " & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("Remarks").Value.ToString()) & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("Notes").Value.ToString()) & "," & r_objSW.Fields("BillToContactID").Value.ToString() & " )"
                       Program.CommonDB.ExecuteSQL(r_strSQL)

                       r_strSQL = "SELECT * FROM Results_Orders WHERE InvoiceID = " & r_intCounter
                       If Program.CommonDB.OpenArraySet(r_strSQL, r_arrProperties) Then
                           SWResults.SaveOrders(r_arrProperties)
                       End If

                       ' The quote's back-link is overwritten on each conversion, so it always
                       ' points at the newest invoice.
                       r_strSQL = "UPDATE Results_Quotes SET ConvertedToInvoiceID = " & r_intCounter & ", " & "ConvertedToInvoiceBy = '" & SWUtilities.ApostropheConvert(Program.Security.ProperUserID) & "', " & "ConvertedToInvoiceOn = " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & " " & " WHERE QuoteID = " & r_objSW.Fields("QuoteID").Value.ToString()
                       Program.CommonDB.ExecuteSQL(r_strSQL)

                       r_intDetailID = 0

                       'Copying all detail lines over from Quotes to Orders
                       r_strSQL = "SELECT * FROM Results_QuotesDetail WHERE QuoteID = " & r_objSW.Fields("QuoteID").Value.ToString() & " ORDER BY PrintSequence"
                       ' Lines are copied in print order, and each line gets its own new detail
                       ' ID.
                       If Program.CommonDB.OpenArraySet(r_strSQL, r_arrDetail) Then
                           If Not r_arrDetail.IsEmptySet Then
                               Do Until r_arrDetail.EOF
                                   r_intDetailID = SWUtilities.NewSeqID(Program.CommonDB, "Results_OrdersDetail", "OrdersDetailID", "SeqNumbers", "Results_OrdersDetails")

                                   ' Stock check for each line. For a product that tracks
                                   ' quantity, a shortage ships what is on hand and backorders the
                                   ' rest, with negative stock counted as 0: ordered 10 with 4 on
                                   ' hand ships 4 and backorders 6, and with -3 on hand it ships 0
                                   ' and backorders 10. Untracked products and codes not found in
                                   ' products ship everything.
                                   r_strSQL = "SELECT TrackQtyOnHand, QtyOnHand FROM Results_Products " & "WHERE ProductCode = '" & SWUtilities.ApostropheConvert(r_arrDetail.Fields("ProductCode").Value) & "'"
                                   Dim blnProductRecFound As Boolean = Program.CommonDB.OpenArraySet(r_strSQL, r_arrProduct)
                                   If blnProductRecFound Then
                                       If r_arrProduct.Fields("TrackQtyOnHand").Value = "Y" Then
                                           If r_arrProduct.Fields("QtyOnHand").Value < r_arrDetail.Fields("QtyOrdered").Value Then
                                               r_arrProduct.Fields("QtyOnHand").Value = IIf(r_arrProduct.Fields("QtyOnHand").Value < 0, 0, r_arrProduct.Fields("QtyOnHand").Value)
                                               r_arrDetail.Fields("QtyShipped").Value = r_arrProduct.Fields("QtyOnHand").Value
                                               r_arrDetail.Fields("QtyBackOrdered").Value = r_arrDetail.Fields("QtyOrdered").Value - r_arrProduct.Fields("QtyOnHand").Value
                                           Else
                                               r_arrDetail.Fields("QtyShipped").Value = r_arrDetail.Fields("QtyOrdered").Value
                                               r_arrDetail.Fields("QtyBackOrdered").Value = "0"
                                           End If
                                       Else
                                           r_arrDetail.Fields("QtyShipped").Value = r_arrDetail.Fields("QtyOrdered").Value
                                           r_arrDetail.Fields("QtyBackOrdered").Value = 0
                                       End If
                                   Else
                                       r_arrDetail.Fields("QtyShipped").Value = r_arrDetail.Fields("QtyOrdered").Value
                                       r_arrDetail.Fields("QtyBackOrdered").Value = 0
                                   End If

                                   ' The insert uses the shipped and backordered values just set
                                   ' in r_arrDetail, not the quantities stored on the quote.
                                   r_strSQL = "INSERT INTO Results_OrdersDetail (OrdersDetailID, InvoiceID, ContactID, " & "ClassCode, ActivityID, CategoryCode, PrintSequence, ProductCode, OrderedDate, " & "Description, UnitOfMeasure, TotalWeight, QtyOrdered, QtyShipped, QtyBackOrdered, " & "DiscountRate, UnitPrice, CostAtPOS, TotalPrice, Taxable, " & "AddedBy, AddedOn, UpdatedBy, UpdatedOn, TaxAmount, Remarks) " & "VALUES (" & r_intDetailID & ", " & r_intCounter & ", " & r_arrDetail.Fields("ContactID").Value & ", " & WinAPIUtilities.SQLString(r_arrDetail.Fields("ClassCode").Value) & ", " & r_arrDetail.Fields("ActivityID").Value & ", '" & SWUtilities.ApostropheConvert(r_arrDetail.Fields("CategoryCode").Value) & "', " & r_arrDetail.Fields("PrintSequence").Value & ", '" & SWUtilities.ApostropheConvert(r_arrDetail.Fields("ProductCode").Value) & "', " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now) & ", '" & SWUtilities.ApostropheConvert(r_arrDetail.Fields("Description").Value) & "', '" & SWUtilities.ApostropheConvert(r_arrDetail.Fields("UnitOfMeasure").Value) & "', " & r_arrDetail.Fields("TotalWeight").Value & ", " & r_arrDetail.Fields("QtyOrdered").Value & ", " & r_arrDetail.Fields("QtyShipped").Value & ", " & r_arrDetail.Fields("QtyBackOrdered").Value & ", " & r_arrDetail.Fields("discountrate").Value & ", " & r_arrDetail.Fields("UnitPrice").Value & ", " & r_arrDetail.Fields("CostAtPOS").Value & ", " & r_arrDetail.Fields("TotalPrice").Value & ", '" & r_arrDetail.Fields("Taxable").Value & "', '" & SWUtilities.ApostropheConvert(Program.Security.ProperUserID) & "', " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ", '" & SWUtilities.ApostropheConvert(Program.Security.ProperUserID) & "', " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ", " & r_arrDetail.Fields("TaxAmount").Value & "," & WinAPIUtilities.SQLString(r_arrDetail.Fields("Remarks").Value) & ")"
                                   Program.CommonDB.ExecuteSQL(r_strSQL)

                                   ' The reread adds zero old quantities and totals and 'N' flags
                                   ' as extra columns; Str_TrackQty is then replaced with the
                                   ' product's TrackQtyOnHand before SaveOrdersDetail. A line
                                   ' whose product was not found is inserted but never passed to
                                   ' SaveOrdersDetail.
                                   r_strSQL = "SELECT *, 0 As Dbl_OldQtyOrdered, 0 As Dbl_OldQtyShipped, 0 As Dbl_OldTotalPrice, " & "0 As Dbl_OldTaxAmount, 'N' As Dbl_OldTaxable, 'N' As str_TrackQty " & "FROM Results_OrdersDetail " & "WHERE OrdersDetailID = " & r_intDetailID
                                   If Program.CommonDB.OpenArraySet(r_strSQL, r_arrProperties2) Then
                                       If blnProductRecFound Then
                                           If Not r_arrProduct.IsEmptySet Then
                                               r_arrProperties2.Fields("Str_TrackQty").Value = r_arrProduct.Fields("TrackQtyOnHand").Value
                                               SWResults.SaveOrdersDetail(r_arrProperties2)
                                           End If
                                       End If
                                   End If
                                   r_arrDetail.MoveNext()
                               Loop
                           End If
                       End If

                       ' Documents move only on the first conversion; on a repeat they stay with
                       ' the earlier invoice, as the prompt tells the user.
                       r_strAddProject = r_objSW.Fields("CategoryCode").Value
                       If r_blnConvertedMsgIsPresent = False Then
                           r_strSQL = "Update Results_Documents set InvoiceID = " & r_intCounter & " WHERE "
                           r_strSQL = r_strSQL & "QuoteID = " & r_objSW.Fields("QuoteID").Value.ToString()
                           Program.CommonDB.ExecuteSQL(r_strSQL)
                       End If
                       ' Marks the linked opportunity as a project and copies Opp_Amount into
                       ' ContractAmount, only when the user agreed and the code is not blank.
                       If r_blnProjectCatQuestion Then
                           If Len(Trim(r_strAddProject)) > 0 Then
                               r_strSQL = "UPDATE Results_Projects SET IsOpportunity = 'N', ContractAmount = Opp_Amount, UpdatedBy = '" & SWUtilities.ApostropheConvert(Program.Security.ProperUserID) & "', UpdatedOn = " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & " WHERE CODE = '" & SWUtilities.ApostropheConvert(r_strAddProject) & "'"
                               Program.CommonDB.ExecuteSQL(r_strSQL)
                               MsgBox("The Sales Opportunity has been converted to a Project.")
                           End If
                       End If

                       ' Under isZALBEVIO, the invoice's ship date takes the project's
                       ' ContractExpectedDate. The project's purchase order is copied only when
                       ' the quote has none, so a purchase order already on the quote is kept.
                       If Program.isZALBEVIO = True Then
                           If Not Len(Trim(r_strAddProject)) = 0 Then
                               r_strSQL = "SELECT ContactID, ContractExpectedDate, PurchaseOrder FROM Results_Projects " & "WHERE Code = " & WinAPIUtilities.SQLString(Trim(r_strAddProject))
                               If Program.CommonDB.OpenArraySet(r_strSQL, r_arrQProjects) Then
                                   If Not r_arrQProjects.IsEmptySet Then
                                       If Len(Trim(r_objSW.Fields("PurchaseOrder").Value)) > 0 Then
                                           r_strSQL = "Update Results_Orders set ShipDate = " & SWUtilities.SQLDate(Program.Sys.DB_Type, r_arrQProjects.Fields("ContractExpectedDate").Value, r_arrQProjects.Fields("ContractExpectedDate").Value) & " WHERE InvoiceID = " & r_intCounter
                                       Else
                                           r_strSQL = "Update Results_Orders set ShipDate = " & SWUtilities.SQLDate(Program.Sys.DB_Type, r_arrQProjects.Fields("ContractExpectedDate").Value, r_arrQProjects.Fields("ContractExpectedDate").Value) & ", PurchaseOrder = '" & SWUtilities.ApostropheConvert(r_arrQProjects.Fields("PurchaseOrder").Value) & "' WHERE InvoiceID = " & r_intCounter
                                       End If
                                       Program.CommonDB.ExecuteSQL(r_strSQL)
                                   End If
                               End If
                           End If
                       End If

                       MsgBox("Invoice " & r_intCounter & " has been added!", vbExclamation, "Conversion to Invoice is Complete")
                   End If
                   ' The new invoice ID, or 0 when the user declined.
                   Return r_intCounter
    End Function

    Public Sub convertQuoteToSalesOrder(ByVal callback As IJavascriptCallback)
        withSW(Sub(r_objSW As FrameworkSW)
                   ConvertQuote2SalesOrder(r_objSW)
                   If (callback.CanExecute) Then
                       callback.ExecuteAsync()
                   End If
               End Sub)
    End Sub

    ''' <summary>
    ''' Converts the quote to a sales order with its lines. r_objSW is this screen's quote or, from the record screens'
    ''' To Sales Order button (SWResults.SWButtonClick), the quote's row.
    ''' </summary>
    Public Shared Sub ConvertQuote2SalesOrder(ByVal r_objSW As Object)
                   ' Uses the same late-bound r_objSW as ConvertQuote2Invoice. It returns nothing
                   ' and exits at any cancel before anything has been written.
                   Dim r_strSQL As String
                   Dim r_arrProperties As Arrayset = Nothing
                   Dim r_arrDetail As Arrayset = Nothing
                   Dim r_arrProduct As Arrayset = Nothing
                   Dim r_intCounter As Integer
                   Dim r_intDetailID As Integer
                   Dim r_strQuestion As String
                   Dim r_blnProjectCatQuestion As Boolean
                   Dim r_dstJunk As DataSet = Nothing
                   Dim r_strInputbox As String = ""
                   Dim r_arrQProjects As Arrayset = Nothing
                   Dim r_strAddProject As String = ""
                   Dim r_strPassword As String = ""
                   Dim r_strAddToQuestion As String = ""

                   ' Three prompts: a repeat sales order, which also adds the document note and
                   ' sets r_strAddToQuestion; a quote that was already invoiced; or a fresh quote.
                   ' Only a repeat sales order leaves the documents where they are.
                   If r_objSW.Fields("ConvertedToSalesOrderID").Value > 0 Then
                       r_strQuestion = "This Quote has already been converted into a Sales Order. " & vbCrLf & vbCrLf & "Do you wish to Convert this Quote into an additional Sales Order?"
                       r_strAddToQuestion = vbCrLf & vbCrLf & "(Note: Any documents linked to the quote will remain linked to the original SO, not to this one.)"
                   ElseIf Left(r_objSW.Fields("Remarks").Value.ToString() & Space(20), 20) = "Converted to Invoice" OrElse r_objSW.Fields("ConvertedToInvoiceID").Value > 0 Then
                       r_strQuestion = "This Quote has already been converted to an Invoice." & vbCrLf & vbCrLf & "Do you wish to Convert this Quote into a Sales Order?"
                   Else
                       r_strQuestion = "Do you want to Convert this Quote to a Sales Order?"
                   End If
                   If MsgBox(r_strQuestion & r_strAddToQuestion, vbYesNo, "Convert a Quote") = MsgBoxResult.Yes Then
                       ' Under isSolreRio the user must confirm the paperwork and type their
                       ' password, compared case-insensitively with the stored one. A wrong
                       ' password or a No ends the conversion before any insert. The project
                       ' question is skipped on this path because the project update below runs
                       ' for isSolreRio anyway.
                       If Program.isSolreRio = True Then
                           If Len(Trim(r_objSW.Fields("CategoryCode").Value)) > 0 Then
                               r_strQuestion = "Has all necessary paperwork been received?" & vbCr & vbCr & "This quote will become a Sales Order and the Sales Opportunity will become a Project." & vbCr & vbCr & "Do you wish to proceed?" & Chr(34)
                           Else
                               r_strQuestion = "Has all necessary paperwork been received?" & vbCr & vbCr & "WARNING: This quote does NOT have a Sales Opportunity linked to it.  If it is converted to a Sales Order no project will be automatically created for it." & vbCr & vbCr & "Do you wish to proceed?" & Chr(34)
                           End If
                           If MsgBox(r_strQuestion, vbYesNo, "Convert a Quote") = MsgBoxResult.Yes Then
                               r_strInputbox = InputBox("To proceed with the Conversion, please Enter your Password.",, r_strPassword)
                               If UCase(r_strInputbox) <> UCase(QBIDAO.GetSecUserPassword(Program.Security.ProperUserID, False)) Then
                                   MsgBox("The Password is invalid and the Conversion will be cancelled.")
                                   Exit Sub
                               End If
                           Else
                               MsgBox("The Conversion has been cancelled.")
                               Exit Sub
                           End If
                       Else
                           If Len(Trim(r_objSW.Fields("CategoryCode").Value)) > 0 Then
                               r_blnProjectCatQuestion = MsgBox("Would you like the system to automatically Convert the Linked Sales Opportunity to a Project?" & vbCrLf & vbCrLf & "WARNING: This option will eliminate the Sales Opportunity record and automatically Convert it to a Project with the same Code and all linked data." & vbCrLf & vbCrLf & "NOTE: If you want to keep the Sales Opportunity record, for audit purposes or reporting on completed/closed Sales Opportunities, " & vbCrLf & "click 'No' for this option and Manually add the Project record.", vbYesNo, "Option to Convert the Sales Opportunity to a Project record.") = MsgBoxResult.Yes
                           End If
                       End If
                       ' The sales order is opened with 'Y' and, unlike the invoice, carries the
                       ' quote's totals: quoteAmount, TaxAmount, and TaxableAmount read through
                       ' TryGet with 0 as its fallback.
                       r_intCounter = SWUtilities.NewSeqID(Program.CommonDB, "Results_SalesOrders", "SalesOrderID", "SeqNumbers", "Results_SalesOrders")
                       r_strSQL = "INSERT INTO Results_SalesOrders (SalesOrderID, OpenSalesOrder, ContactID, " & "ClassCode, OrderDate, CategoryCode, SalesRep, PurchaseOrder, " & "Term, ShipVia, FOB, TaxRate, TotalWeight, DiscountRate, TotalAmount, TaxableAmount, " & "TaxAmount, PaymentAmount, BalanceDueAmount, BillToAssociateID, ShipToAssociateID, " & "LinkedContactID, Remarks, Notes, AddedBy, AddedOn, UpdatedBy, UpdatedOn, " & "ConvertedFromQuoteID, ConvertedFromQuoteOn, ConvertedFromQuoteBy, BillToContactID " & ") VALUES (" & r_intCounter & ", " & "'Y', " & r_objSW.Fields("ContactID").Value.ToString() & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("ClassCode").Value.ToString()) & ", " & SWUtilities.SQLDate(Program.Sys.DB_Type, Today) & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("CategoryCode").Value.ToString()) & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("SalesRep").Value.ToString()) & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("PurchaseOrder").Value.ToString()) & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("Term").Value.ToString()) & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("ShipVia").Value.ToString()) & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("FOB").Value.ToString()) & ", " & r_objSW.Fields("TaxRate").Value.ToString() & ", 0, " & r_objSW.Fields("discountrate").Value.ToString() & ", " & r_objSW.Fields("quoteAmount").Value.ToString() & ", " & r_objSW.Fields("TaxableAmount").TryGet(0) & ", " & r_objSW.Fields("TaxAmount").Value.ToString() & ", 0, 0, " & r_objSW.Fields("BillToAssociateID").Value.ToString() & ", " & r_objSW.Fields("ShipToAssociateID").Value.ToString() & ", 0, " & WinAPIUtilities.SQLString(r_objSW.Fields("Remarks").Value.ToString()) & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("Notes").Value.ToString()) & ", " & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & ", " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ", " & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & ", " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ", " & r_objSW.Fields("QuoteID").Value.ToString() & ", " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ", " & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & "," & r_objSW.Fields("BillToContactID").Value.ToString() & " )"
                       Program.CommonDB.ExecuteSQL(r_strSQL)

                       ' Besides the back-link, the quote's UpdatedBy and UpdatedOn are stamped.
                       r_strSQL = "UPDATE Results_Quotes SET ConvertedToSalesOrderID = " & r_intCounter & ", " & "ConvertedToSalesOrderBy = '" & SWUtilities.ApostropheConvert(Program.Security.ProperUserID) & "', " & "ConvertedToSalesOrderOn = " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ", " & "UpdatedBy = '" & SWUtilities.ApostropheConvert(Program.Security.ProperUserID) & "', " & "UpdatedOn = " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & " " & " WHERE QuoteID = " & r_objSW.Fields("QuoteID").Value.ToString()
                       Program.CommonDB.ExecuteSQL(r_strSQL)

                       ' r_strAddToQuestion is empty unless this is a repeat sales order, so
                       ' documents move on the first sales order even when the quote was already
                       ' invoiced.
                       If r_strAddToQuestion = "" Then
                           r_strSQL = "Update Results_Documents set SalesOrderID = " & r_intCounter & " WHERE "
                           r_strSQL = r_strSQL & "QuoteID = " & r_objSW.Fields("QuoteID").Value.ToString()
                           Program.CommonDB.ExecuteSQL(r_strSQL)
                       End If

                       r_intDetailID = 0

                       'Copying all detail lines over from Quotes to Sales Orders
                       r_strSQL = "SELECT * FROM Results_QuotesDetail WHERE QuoteID = " & r_objSW.Fields("QuoteID").Value.ToString() & " ORDER BY PrintSequence"
                       If Program.CommonDB.OpenArraySet(r_strSQL, r_arrDetail) Then
                           If Not r_arrDetail.IsEmptySet Then
                               ' Every line is copied as fully shipped, with nothing backordered
                               ' or invoiced; there is no stock check here, unlike the invoice
                               ' conversion.
                               Do Until r_arrDetail.EOF
                                   r_arrDetail.Fields("QtyShipped").Value = r_arrDetail.Fields("QtyOrdered").Value
                                   r_arrDetail.Fields("QtyBackOrdered").Value = 0

                                   r_intDetailID = SWUtilities.NewSeqID(Program.CommonDB, "Results_SalesOrdersDetail", "SalesOrdersDetailID", "SeqNumbers", "Results_SalesOrdersDetails")

                                   r_strSQL = "INSERT INTO Results_SalesOrdersDetail (SalesOrdersDetailID, SalesOrderID, ContactID, " & "ClassCode, ActivityID, CategoryCode, PrintSequence, ProductCode, OrderedDate, Description, " & "UnitOfMeasure, TotalWeight, QtyOrdered, QtyShipped, QtyBackOrdered, QtyInvoiced, " & "DiscountRate, UnitPrice, CostAtPOS, TotalPrice, Taxable, SalesRep, VATCode, TaxAmount, " & "TaxRate, Remarks, AddedBy, AddedOn, UpdatedBy, UpdatedOn" & ") VALUES (" & r_intDetailID & ", " & r_intCounter & ", " & r_arrDetail.Fields("ContactID").Value & ", " & WinAPIUtilities.SQLString(r_arrDetail.Fields("ClassCode").Value) & ", " & r_arrDetail.Fields("ActivityID").Value & ", " & WinAPIUtilities.SQLString(r_arrDetail.Fields("CategoryCode").Value) & ", " & r_arrDetail.Fields("PrintSequence").Value & ", " & WinAPIUtilities.SQLString(r_arrDetail.Fields("ProductCode").Value) & ", " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now) & ", " & WinAPIUtilities.SQLString(r_arrDetail.Fields("Description").Value) & ", " & WinAPIUtilities.SQLString(r_arrDetail.Fields("UnitOfMeasure").Value) & ", " & r_arrDetail.Fields("TotalWeight").Value & ", " & r_arrDetail.Fields("QtyOrdered").Value & ", " & r_arrDetail.Fields("QtyShipped").Value & ", " & r_arrDetail.Fields("QtyBackOrdered").Value & ", 0, " & r_arrDetail.Fields("discountrate").Value & ", " & r_arrDetail.Fields("UnitPrice").Value & ", " & r_arrDetail.Fields("CostAtPOS").Value & ", " & r_arrDetail.Fields("TotalPrice").Value & ", " & WinAPIUtilities.SQLString(r_arrDetail.Fields("Taxable").Value) & ", " & WinAPIUtilities.SQLString(r_arrDetail.Fields("SalesRep").Value) & ", " & WinAPIUtilities.SQLString(r_arrDetail.Fields("VATCode").Value) & ", " & r_arrDetail.Fields("TaxAmount").Value & ", " & r_arrDetail.Fields("TaxRate").Value & ", " & WinAPIUtilities.SQLString(r_arrDetail.Fields("Remarks").Value) & ", " & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & ", " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ", " & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & ", " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ")"
                                   Program.CommonDB.ExecuteSQL(r_strSQL)

                                   r_arrDetail.MoveNext()
                               Loop
                           End If
                       End If

                       r_strAddProject = r_objSW.Fields("CategoryCode").Value
                       ' The opportunity becomes a project when isSolreRio is on or the user
                       ' agreed, and only when the quote has a category code.
                       If Program.isSolreRio = True OrElse r_blnProjectCatQuestion = True Then
                           If Len(Trim(r_strAddProject)) > 0 Then
                               r_strSQL = "UPDATE Results_Projects SET IsOpportunity = 'N', ContractAmount = Opp_Amount, UpdatedBy = '" & SWUtilities.ApostropheConvert(Program.Security.ProperUserID) & "', UpdatedOn = " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & " WHERE CODE = '" & SWUtilities.ApostropheConvert(r_strAddProject) & "'"
                               Program.CommonDB.ExecuteSQL(r_strSQL)
                               MsgBox("The Sales Opportuntity, that this Quote is Linked to, has been Converted to a Project.")
                           End If
                       End If

                       ' The same ship-date and purchase-order rule as the invoice conversion,
                       ' applied to the sales order.
                       If Program.isZALBEVIO = True Then
                           If Not Len(Trim(r_strAddProject)) = 0 Then
                               r_strSQL = "SELECT ContactID, ContractExpectedDate, PurchaseOrder FROM Results_Projects " & "WHERE Code = " & WinAPIUtilities.SQLString(Trim(r_strAddProject))
                               If Program.CommonDB.OpenArraySet(r_strSQL, r_arrQProjects) Then
                                   If Not r_arrQProjects.IsEmptySet Then
                                       If Len(Trim(r_objSW.Fields("PurchaseOrder").Value)) > 0 Then
                                           r_strSQL = "Update Results_SalesOrders set ShipDate = " & SWUtilities.SQLDate(Program.Sys.DB_Type, r_arrQProjects.Fields("ContractExpectedDate").Value, r_arrQProjects.Fields("ContractExpectedDate").Value) & " WHERE SalesOrderID = " & r_intCounter
                                       Else
                                           r_strSQL = "Update Results_SalesOrders set ShipDate = " & SWUtilities.SQLDate(Program.Sys.DB_Type, r_arrQProjects.Fields("ContractExpectedDate").Value, r_arrQProjects.Fields("ContractExpectedDate").Value) & ", PurchaseOrder = '" & SWUtilities.ApostropheConvert(r_arrQProjects.Fields("PurchaseOrder").Value) & "' WHERE SalesOrderID = " & r_intCounter
                                       End If
                                       Program.CommonDB.ExecuteSQL(r_strSQL)
                                   End If
                               End If
                           End If
                       End If

                       MsgBox("Sales Order " & r_intCounter & " has been added!", vbExclamation, "Conversion is Complete")
                   End If
    End Sub

    ''' <summary>
    ''' Creates a purchase order to a chosen vendor from all or part of the page's current quote,
    ''' through withSW. The callback at the end runs even when the user cancels at the first prompt,
    ''' but not after any of the early exits below.
    ''' </summary>
    Public Sub convertQuoteToPurchaseOrder(ByVal callback As IJavascriptCallback)
        withSW(Sub(r_objSW As FrameworkSW)
                   Dim r_strSQL As String
                   Dim r_arrProperties As Arrayset = Nothing
                   Dim r_arrProperties2 As Arrayset = Nothing
                   Dim r_arrQuoteID As Arrayset = Nothing
                   Dim r_arrDetail As Arrayset = Nothing
                   Dim r_intCounter As Integer
                   Dim r_intDetailID As Integer
                   Dim r_strQuestion As String
                   Dim r_strInputbox As String = ""
                   Dim r_strPassword As String = ""
                   Dim r_blnProjectCatQuestion As Boolean
                   Dim r_dstJunk As DataSet = Nothing
                   Dim r_strAddProject As String = ""
                   Dim r_intCategoryAmount2 As Integer
                   Dim r_strQtyStr As String = ""
                   Dim r_strQtyID As String
                   Dim r_strQtyQty As String
                   Dim r_sngFactor As Single
                   Dim r_sngNewTaxRate As Single = Nothing
                   Dim r_intSaveQuoteID As Integer
                   Dim r_arrQProjects As Arrayset = Nothing
                   Dim r_strAddToQuestion As String = ""
                   Dim r_strInvTerm As String
                   Dim r_strSalesRep As String = ""

                   'Checks if this Quote has already been converted into another Purchase Order.
                   r_intSaveQuoteID = r_objSW.Fields("QuoteID").Value
                   ' The conversion flag is reread from the database rather than taken from the
                   ' snapshot, so a conversion saved since the page loaded is still seen.
                   r_strSQL = "Select ConvertedToPurchaseOrderID from Results_Quotes where QuoteID = " & r_intSaveQuoteID
                   Program.CommonDB.OpenArraySet(r_strSQL, r_arrQuoteID)
                   If r_arrQuoteID.Fields("ConvertedToPurchaseOrderID").Value > 0 Then
                       ' The prompt is built from pieces. The repeat case ends with "w" and the
                       ' fresh case is just "W"; both continue with "ould you like to create a
                       ' partial p.o...", which gives "...with the conversion, would you like" or
                       ' "Would you like". Yes means partial, No means full, Cancel stops.
                       r_strQuestion = "This Quote has already been converted to a Purchase Order." & vbCrLf & vbCrLf & "If you continue with the conversion, w"
                       r_strAddToQuestion = "(Note: Any documents linked to the quote will remain linked to the original PO, not to this one.)" & vbCrLf & vbCrLf
                   Else
                       r_strQuestion = "W"
                   End If
                   r_arrQuoteID = Nothing

                   r_strQuestion = r_strQuestion & "ould you like to create a partial p.o. from Quote ID " & r_intSaveQuoteID & "?" & vbCrLf & vbCrLf
                   r_strQuestion = r_strQuestion & r_strAddToQuestion
                   r_strQuestion = r_strQuestion & "Click 'Yes' to create a partial p.o., 'No' to create a full p.o, or 'Cancel' to exit"
                   r_intCategoryAmount2 = MsgBox(r_strQuestion, MsgBoxStyle.YesNoCancel, "Convert a Quote to a Purchase Order")
                   If r_intCategoryAmount2 = MsgBoxResult.Yes Or r_intCategoryAmount2 = MsgBoxResult.No Then
                       ' Same isSolreRio paperwork and password check as the sales order
                       ' conversion; the else branch adds nothing.
                       If Program.isSolreRio = True Then
                           If Len(Trim(r_objSW.Fields("CategoryCode").Value)) > 0 Then
                               r_strQuestion = "Has all necessary paperwork been received?" & vbCr & vbCr & "This quote will become a Purchase Order and the Sales Opportunity will become a Project." & vbCr & vbCr & "Do you wish to proceed?" & Chr(34)
                           Else
                               r_strQuestion = "Has all necessary paperwork been received?" & vbCr & vbCr & "WARNING: This quote does NOT have a Sales Opportunity linked to it.  If it is converted to a Purchase Order no project will be automatically created for it." & vbCr & vbCr & "Do you wish to proceed?" & Chr(34)
                           End If
                           If MsgBox(r_strQuestion, vbYesNo, "Convert a Quote") = MsgBoxResult.Yes Then
                               r_strInputbox = InputBox("To proceed with the Conversion, please Enter your Password.",, r_strPassword)
                               If UCase(r_strInputbox) <> UCase(QBIDAO.GetSecUserPassword(Program.Security.ProperUserID, False)) Then
                                   MsgBox("The Password is invalid and the Conversion will be cancelled.")
                                   Exit Sub
                               End If
                           Else
                               MsgBox("The Conversion has been cancelled.")
                               Exit Sub
                           End If
                       Else
                       End If

                       ' The vendor is a contact ID. Val turns the typed text into a number, so
                       ' blank or non-numeric text gives 0 and opens the contact picker, and a 0
                       ' from the picker cancels. A negative ID reaches the else branch below and
                       ' also cancels.
                       r_strInputbox = Val(InputBox("Select the Vendor for the P.O. " & vbCrLf & vbCrLf & "If you know the Vendor's contact ID, enter it in the box below -- otherwise leave the box empty and click OK to start the search", "Convert Quote to P.O. - Vendor Select", 0))
                       If r_strInputbox = 0 Then
                           r_strInputbox = SWResults.SelectFromContacts
                           If r_strInputbox = 0 Then
                               MsgBox("No vendor selected -- conversion cancelled")
                               Exit Sub
                           End If
                       End If
                       If r_strInputbox > 0 Then
                           ' An unknown contact ends the conversion. The purchase order's tax rate
                           ' is always 0, and the sales rep is taken from the vendor only under
                           ' isDradaVio.
                           r_strSQL = "Select InvTaxRate, InvTerm, ContactSalesRep from Results_Contacts where ContactID = " & r_strInputbox
                           Program.CommonDB.OpenArraySet(r_strSQL, r_arrProperties2)

                           If r_arrProperties2.EOF Then
                               MsgBox("Invalid Contact ID.  Please try again " & r_strInputbox)
                               Exit Sub
                           End If

                           r_sngNewTaxRate = 0
                           r_strInvTerm = QBIGlobals.NullB(r_arrProperties2.Fields(2).value)

                           If Program.isDradaVio = True Then
                               r_strSalesRep = QBIGlobals.NullB(r_arrProperties2.Fields("ContactSalesRep").value)
                           End If

                           r_arrProperties2 = Nothing

                           If r_intCategoryAmount2 = MsgBoxResult.Yes Then
                               Using ContactCategoriesAddForm = New ContactCategoriesAddForm()
                                   ContactCategoriesAddForm.RecIDIn = r_intSaveQuoteID
                                   ContactCategoriesAddForm.AddWhat = "QtoAny"
                                   ContactCategoriesAddForm.ShowDialog()

                                   r_strQtyStr = ContactCategoriesAddForm.SOIdQty

                                   ContactCategoriesAddForm.Close()
                                   If r_strQtyStr = "" Then
                                       MsgBox("Nothing was selected to convert.  No Purchase Order to Create.")
                                       Exit Sub
                                   End If
                               End Using
                           ElseIf r_intCategoryAmount2 = MsgBoxResult.No Then
                               r_intDetailID = 0
                               r_strSQL = "SELECT QuotesDetailID as DetailID, QtyOrdered  AS ToInv From Results_QuotesDetail where QuoteID = " & r_intSaveQuoteID
                               Program.CommonDB.OpenArraySet(r_strSQL, r_arrDetail)

                               Do Until r_arrDetail.EOF
                                   r_strQtyStr = r_strQtyStr & r_arrDetail.Fields("DetailId").Value & Chr(255) & r_arrDetail.Fields("ToInv").Value & Chr(255)
                                   r_arrDetail.MoveNext()
                               Loop
                               If r_strQtyStr = "" Then
                                   MsgBox("There are no Line Items in the Quote.  No Purchase Order to Create.")
                                   Exit Sub
                               End If
                           End If
                       Else
                           MsgBox("No vendor selected -- conversion cancelled")
                           Exit Sub
                       End If

                       r_intCounter = SWUtilities.NewSeqID(Program.CommonDB, "Results_PurchaseOrders", "PurchaseOrderID", "SeqNumbers", "Results_PurchaseOrders")

                       ' These assignments change the page's record snapshot itself, not only the
                       ' new order: ShipVia and FOB are cleared, Term is replaced, and SalesRep is
                       ' replaced when a vendor rep was found.
                       r_objSW.Fields("Term").Value = r_strInvTerm
                       r_objSW.Fields("ShipVia").Value = ""
                       r_objSW.Fields("FOB").Value = ""
                       If r_strSalesRep <> "" Then
                           r_objSW.Fields("SalesRep").Value = r_strSalesRep
                       End If
                       ' The vendor becomes the order's contact, and the quote's customer goes
                       ' into LinkedContactID; every total starts at 0.
                       r_strSQL = "INSERT INTO Results_PurchaseOrders (PurchaseOrderID, OpenPurchaseOrder, ContactID, " & "OrderDate, CategoryCode, SalesRep, Term, ShipVia, FOB, TaxRate, TotalWeight, " & "DiscountRate, TotalAmount, TaxableAmount, TaxAmount, PaymentAmount, BalanceDueAmount, " & "BillToAssociateID, ShipToAssociateID,LinkedContactID, Remarks, Notes, ClassCode, " & "AddedBy, AddedOn, UpdatedBy, UpdatedOn, ConvertedFromQuoteID, ConvertedFromQuoteOn, " & "ConvertedFromQuoteBy ) VALUES (" & r_intCounter & ", " & "'Y', " & r_strInputbox & ", " & SWUtilities.SQLDate(Program.Sys.DB_Type, Today) & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("CategoryCode").Value.ToString()) & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("SalesRep").Value.ToString()) & ", '', " & WinAPIUtilities.SQLString(r_objSW.Fields("ShipVia").Value.ToString()) & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("FOB").Value.ToString()) & ", " & r_sngNewTaxRate & ",  0, 0, 0, 0, 0, 0, 0, " & r_objSW.Fields("BillToAssociateID").Value.ToString() & ", " & r_objSW.Fields("ShipToAssociateID").Value.ToString() & "," & r_objSW.Fields("ContactID").Value.ToString() & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("Remarks").Value.ToString()) & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("Notes").Value.ToString()) & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("ClassCode").Value.ToString()) & ", " & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & ", " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ", " & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & ", " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ", " & r_objSW.Fields("QuoteID").Value.ToString() & ", " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ", " & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & " )"
                       Program.CommonDB.ExecuteSQL(r_strSQL)

                       r_strSQL = "UPDATE Results_Quotes SET ConvertedToPurchaseOrderID = " & r_intCounter & ", " & "ConvertedToPurchaseOrderBy = '" & SWUtilities.ApostropheConvert(Program.Security.ProperUserID) & "', " & "ConvertedToPurchaseOrderOn = " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ", " & "UpdatedBy = '" & SWUtilities.ApostropheConvert(Program.Security.ProperUserID) & "', " & "UpdatedOn = " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & " " & " WHERE QuoteID = " & r_objSW.Fields("QuoteID").Value.ToString()
                       Program.CommonDB.ExecuteSQL(r_strSQL)

                       ' Documents move only on the first purchase order made from this quote.
                       If r_strAddToQuestion = "" Then
                           r_strSQL = "Update Results_Documents set PurchaseOrderID = " & r_intCounter & " WHERE "
                           r_strSQL = r_strSQL & "QuoteID = " & r_objSW.Fields("QuoteID").Value.ToString()
                           Program.CommonDB.ExecuteSQL(r_strSQL)
                       End If

                       ' Reads the list two tokens at a time. With "101<sep>2<sep>102<sep>5<sep>",
                       ' the first pass takes ID 101 and quantity 2 and the second takes 102 and
                       ' 5, leaving an empty string that ends the loop. Each pair becomes one
                       ' order line through QuoteDetailLineToPurchaseOrder, with the zero tax rate
                       ' and the vendor ID.
                       Do Until Len(r_strQtyStr) <= 1
                           r_strQtyID = Val(Left(r_strQtyStr, InStr(r_strQtyStr & Chr(255), Chr(255)) - 1))
                           r_strQtyStr = Mid(r_strQtyStr, InStr(r_strQtyStr & Chr(255), Chr(255)) + 1)
                           r_strQtyQty = Val(Left(r_strQtyStr, InStr(r_strQtyStr & Chr(255), Chr(255)) - 1))
                           r_strQtyStr = Mid(r_strQtyStr, InStr(r_strQtyStr & Chr(255), Chr(255)) + 1)
                           SWResults.QuoteDetailLineToPurchaseOrder(r_intCounter, r_strQtyID, r_strQtyQty, r_sngNewTaxRate, r_strInputbox)

                       Loop

                       r_strAddProject = r_objSW.Fields("CategoryCode").Value
                       ' No project question is asked in this method, so only isSolreRio marks the
                       ' opportunity as a project here, and ContractAmount is left unchanged.
                       If Program.isSolreRio = True OrElse r_blnProjectCatQuestion = True Then
                           If Len(Trim(r_strAddProject)) > 0 Then
                               r_strSQL = "UPDATE Results_Projects SET IsOpportunity = 'N', UpdatedBy = '" & SWUtilities.ApostropheConvert(Program.Security.ProperUserID) & "', " & "UpdatedOn = " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & " WHERE CODE = '" & SWUtilities.ApostropheConvert(r_strAddProject) & "'"
                               Program.CommonDB.ExecuteSQL(r_strSQL)
                               MsgBox("The Sales Opportuntity that this Quote is Linked to has been Converted to a Project.")
                           End If
                       End If

                       MsgBox("Purchase Order " & r_intCounter & " has been added!", vbExclamation, "Conversion is Complete")
                   End If
                   If (callback.CanExecute) Then
                       callback.ExecuteAsync()
                   End If
               End Sub)
    End Sub

    ''' <summary>
    ''' Turns the page's current quote into activities, one per detail line, through withSW. Yes
    ''' converts every line. No turns service lines into activities and attaches the other product
    ''' lines to the first new activity. Cancel only runs the callback.
    ''' </summary>
    Public Sub convertQuoteToActivities(ByVal callback As IJavascriptCallback)
        withSW(Sub(r_objSW As FrameworkSW)
                   Dim r_strSQL As String
                   Dim r_arrProperties As Arrayset = Nothing
                   Dim r_intCounter As Integer
                   Dim r_strQuestion As String = ""
                   Dim r_strContact As String
                   Dim r_strAddProject As String
                   Dim r_intAssociateID As Integer
                   Dim r_strCalcBy As String = 0
                   Dim r_strActDescr As String
                   Dim r_strEventType As String
                   Dim r_AlreadyBeenConv As Boolean
                   Dim r_lngDocsAdded As Integer
                   Dim r_strSubTitle As String
                   Dim r_strGetTitles As String
                   Dim r_blnResp As Short
                   Dim r_varProductPricing As Short
                   Dim r_lngNumbActsCts As Integer
                   Dim r_strServicesOnly As String
                   Dim r_blnAddService As Boolean
                   Dim r_dblQOrd As Double
                   Dim r_dblUPrice As Double
                   Dim r_blnProjectCatQuestion As Boolean
                   Dim r_strSQLAdd As String
                   Dim r_strSQLCodes As String
                   Dim r_strSQLVals As String
                   Dim r_strOnlySrvcs As String
                   Dim r_lngDtlActCt As Integer

                   ' A quote counts as converted when ConvertedToActivitiesBy is not empty; that
                   ' decides the prompt text and whether documents move.
                   r_AlreadyBeenConv = r_objSW.Fields("ConvertedToActivitiesBy").Value <> ""
                   If r_AlreadyBeenConv = True Then
                       r_strQuestion = "This Quote has already been converted to Activities.  Do you still wish to Convert this Quote into activities?" & vbCrLf & vbCrLf
                       r_strQuestion = r_strQuestion & "If so, do you want to Convert the entire Quote's details to Activities? Click Yes to convert all the details, No to convert just the service items, or Cancel to abort."
                       r_strQuestion = r_strQuestion & vbCrLf & vbCrLf & "(Note: any documents linked to the quote will stay with the original activity)"
                   Else
                       r_strQuestion = "Do you want to Convert the entire Quote's details to Activities? Click Yes to convert all the details, No to convert just the service items, or Cancel to abort."
                       r_strQuestion = r_strQuestion & vbCrLf & vbCrLf & "(Note: Any documents linked to this quote will be linked to the first activity created.)"
                   End If

                   r_blnResp = MsgBox(r_strQuestion, vbYesNoCancel, "Convert Quote to Activities")
                   If r_blnResp <> vbCancel Then
                       ' r_strServicesOnly holds the Boolean as text, "True" or "False", and is
                       ' converted back to a Boolean wherever it is tested.
                       r_strServicesOnly = (r_blnResp = vbNo)
                       If Program.isSolreRio = True Then
                           If Len(Trim(r_objSW.Fields("CategoryCode").Value)) > 0 Then
                               r_strQuestion = "Has all necessary paperwork been received?" & vbCr & vbCr & "This quote will become a Sales Order and the Sales Opportunity will become a Project." & vbCr & vbCr & "Do you wish to proceed?" & Chr(34)
                           Else
                               r_strQuestion = "Has all necessary paperwork been received?" & vbCr & vbCr & "WARNING: This quote does NOT have a Sales Opportunity linked to it.  If it is converted to a Sales Order no project will be automatically created for it." & vbCr & vbCr & "Do you wish to proceed?" & Chr(34)
                           End If
                           If MsgBox(r_strQuestion, vbYesNo, "Convert a Quote") = MsgBoxResult.Yes Then
                               ' r_strCalcBy, still "0" at this point, is only the input box
                               ' default; the password check works as in the other conversions.
                               If UCase(InputBox("To proceed with the Conversion, please Enter your Password.",, r_strCalcBy)) <> UCase(QBIDAO.GetSecUserPassword(Program.Security.ProperUserID, False)) Then
                                   MsgBox("The Password is invalid and the Conversion will be cancelled.")
                                   Exit Sub
                               End If
                           Else
                               MsgBox("The Conversion has been cancelled.")
                               Exit Sub
                           End If
                       End If

                       ' The quote is stamped as converted before any activity is created, so it
                       ' stays marked even if no line produces an activity.
                       r_strSQL = "UPDATE Results_Quotes SET " & " ConvertedToActivitiesBy = " & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & ", " & "ConvertedToActivitiesOn = " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ", " & "UpdatedBy = '" & SWUtilities.ApostropheConvert(Program.Security.ProperUserID) & "', " & "UpdatedOn = " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & " " & " WHERE QuoteID = " & r_objSW.Fields("QuoteID").Value.ToString()
                       Program.CommonDB.ExecuteSQL(r_strSQL)

                       ' With a linked project, its contact, assignee and associate are used. When
                       ' r_strContact ends up 0, as when NullZ finds no project contact, the
                       ' quote's contact, its ship-to associate and the current user are used
                       ' instead.
                       If r_objSW.Fields("CategoryCode").Value <> "" Then
                           r_strSQL = "Select ContactID, AssignedTo, AssociateID from Results_Projects"
                           r_strSQL = r_strSQL & " WHERE Code = " & WinAPIUtilities.SQLString(r_objSW.Fields("CategoryCode").Value.ToString())
                           If Program.CommonDB.OpenArraySet(r_strSQL, r_arrProperties) Then
                               r_strContact = QBIGlobals.NullZ(r_arrProperties.Fields("ContactID").value)
                               r_strCalcBy = QBIGlobals.NullB(r_arrProperties.Fields("AssignedTo").value)
                               r_intAssociateID = QBIGlobals.NullZ(r_arrProperties.Fields("AssociateID").Value)
                           End If
                       End If
                       If r_strContact = 0 Then
                           r_strContact = r_objSW.Fields("ContactID").Value
                           r_intAssociateID = r_objSW.Fields("ShipToAssociateID").Value
                           r_strCalcBy = Program.Security.ProperUserID
                       End If
                       ' Services-only mode keeps only lines whose product has Service='Y'; the
                       ' inner join also drops lines whose product code has no product row.
                       r_strSQL = "SELECT * FROM Results_QuotesDetail WHERE QuoteID = " & r_objSW.Fields("QuoteID").Value.ToString() & " ORDER BY PrintSequence"
                       If r_strServicesOnly Then
                           r_strSQL = "SELECT Results_QuotesDetail.* FROM Results_QuotesDetail INNER JOIN Results_Products "
                           r_strSQL = r_strSQL & "ON Results_QuotesDetail.ProductCode = Results_Products.ProductCode"
                           r_strSQL = r_strSQL & " WHERE Service='Y' And QuoteID = " & r_objSW.Fields("QuoteID").Value.ToString() & " ORDER BY PrintSequence"
                       End If
                       r_intCounter = 0
                       r_strSubTitle = "0"
                       r_lngNumbActsCts = 0
                       If Program.CommonDB.OpenArraySet(r_strSQL, r_arrProperties) Then
                           If Not r_arrProperties.IsEmptySet Then 'Create activity record for each line with the items description.  Also, create any invoice records necessary.
                               'AND MOVE ALL DOCUMENTS FROM THE IDed QUOTE TO THE NEW ACTIVITY to be seen here as my r_objSW record.
                               r_varProductPricing = 1
                               Do Until r_arrProperties.EOF
                                   ' The activity code is the product code, cut to 20 characters
                                   ' and uppercased, and the title is the first 254 characters of
                                   ' the description. For a 300-character description, the full
                                   ' text also goes in the r_strEventType position; for shorter
                                   ' ones that argument is empty.
                                   r_strActDescr = r_arrProperties.Fields("ProductCode").Value
                                   r_strGetTitles = QBIGlobals.NullB(r_arrProperties.Fields("Description").Value)
                                   r_strEventType = IIf(Len(r_strGetTitles) > 254, r_strGetTitles, "")
                                   r_strActDescr = IIf(Len(r_strActDescr) > 20, Left(r_strActDescr, 20), r_strActDescr)

                                   ' LoadActivityRecord returns the new activity's ID, which is
                                   ' kept in r_intCounter and passed back in on the next line's
                                   ' call.
                                   r_intCounter = SWResults.LoadActivityRecord(r_strActDescr.ToUpper, r_intCounter, Left(r_strGetTitles, 254), r_strCalcBy, Date.MinValue, r_strContact, "", r_strEventType, 0, r_intAssociateID, "", "", "N", 0, "AUTOEVENT", 0, 0, 0, r_strGetTitles,
                                   "", "", 0, "", "", "", "", -9999, r_arrProperties.Fields("ProductCode").Value, "", 0, r_objSW.Fields("CategoryCode").Value)

                                   If Program.Sys.Configuration.ConvSrvcWithQtyandPrice = "Y" Then
                                       SWResults.ActivityDurationFixService(r_arrProperties.Fields("ProductCode").Value, r_arrProperties.Fields("QtyOrdered").value, r_arrProperties.Fields("UnitPrice").value, r_intCounter)
                                   End If
                                   ' The first activity's ID is kept in r_strSubTitle. Product
                                   ' lines in services-only mode are attached to it, and on a
                                   ' first conversion the quote's documents move to it.
                                   If r_strSubTitle = 0 Then
                                       r_strSubTitle = r_intCounter
                                   End If
                                   If r_AlreadyBeenConv = False And r_lngNumbActsCts = 0 Then
                                       Dim r_strUpdateDocs As String
                                       r_strUpdateDocs = "Update Results_Documents set ActivityID = " & r_intCounter & " WHERE "
                                       r_strUpdateDocs = r_strUpdateDocs & "QuoteID = " & r_objSW.Fields("QuoteID").Value.ToString()
                                       Program.CommonDB.ExecuteSQL(r_strUpdateDocs)
                                   End If
                                   r_lngNumbActsCts += 1
                                   r_arrProperties.MoveNext()
                               Loop
                           End If
                       End If
                       ' Non-service lines become product rows on the first activity, with print
                       ' sequences 20, 30, 40 and so on, because the counter starts at 10 and is
                       ' raised before each insert. If no service line produced an activity,
                       ' r_strSubTitle is still "0" and the rows carry activity 0.
                       If r_strServicesOnly Then
                           r_strSQL = "SELECT Results_QuotesDetail.* FROM Results_QuotesDetail INNER JOIN Results_Products "
                           r_strSQL = r_strSQL & "ON Results_QuotesDetail.ProductCode = Results_Products.ProductCode"
                           r_strSQL = r_strSQL & " WHERE Service='N' And QuoteID = " & r_objSW.Fields("QuoteID").Value.ToString() & " ORDER BY PrintSequence"
                           If Program.CommonDB.OpenArraySet(r_strSQL, r_arrProperties) Then
                               If Not r_arrProperties.IsEmptySet Then 'Create activity record for each line with the items description.  Also, create any invoice records necessary.
                                   'AND MOVE ALL DOCUMENTS FROM THE IDed QUOTE TO THE NEW ACTIVITY to be seen here as my r_objSW record.
                                   r_lngDtlActCt = 10
                                   Do Until r_arrProperties.EOF
                                       r_lngDtlActCt += 10
                                       Dim r_lngActNw = SWUtilities.NewSeqID(Program.CommonDB, "Results_ActivitiesProducts", "ActivitiesProductsID", "SeqNumbers", "ActivitiesProductsID")
                                       r_strSQLAdd = "Insert into Results_ActivitiesProducts ("
                                       r_strSQLAdd = r_strSQLAdd & "ActivitiesProductsID,INVOICEID,CONTACTID,"
                                       r_strSQLAdd = r_strSQLAdd & "ACTIVITYID,CATEGORYID,PRODUCTCODE,"
                                       r_strSQLAdd = r_strSQLAdd & vbCrLf
                                       r_strSQLAdd = r_strSQLAdd & "CategoryCode,PRINTSEQUENCE,ORDEREDDATE,"
                                       r_strSQLAdd = r_strSQLAdd & "Description,UNITOFMEASURE,TOTALWEIGHT,"
                                       r_strSQLAdd = r_strSQLAdd & vbCrLf
                                       r_strSQLAdd = r_strSQLAdd & "QTYORDERED,QTYSHIPPED,QTYBACKORDERED,"
                                       r_strSQLAdd = r_strSQLAdd & "DISCOUNTRATE,UNITPRICE,COSTATPOS,"
                                       r_strSQLAdd = r_strSQLAdd & vbCrLf
                                       r_strSQLAdd = r_strSQLAdd & "TOTALPRICE,TAXABLE,TAXAMOUNT,"
                                       r_strSQLAdd = r_strSQLAdd & "SALESREP,REMARKS,ADDEDBY,"
                                       r_strSQLAdd = r_strSQLAdd & vbCrLf
                                       r_strSQLAdd = r_strSQLAdd & "ADDEDON,UPDATEDBY,UPDATEDON"
                                       r_strSQLAdd = r_strSQLAdd & ") VALUES ("
                                       r_strSQLAdd = r_strSQLAdd & vbCrLf
                                       With r_arrProperties
                                           r_strSQLAdd = r_strSQLAdd & CStr(r_lngActNw) & ", Null," & .Fields("ContactID").Value & ","
                                           r_strSQLAdd = r_strSQLAdd & r_strSubTitle & ",  Null, " & WinAPIUtilities.SQLString(.Fields("ProductCode").Value) & ","
                                           r_strSQLAdd = r_strSQLAdd & vbCrLf
                                           r_strSQLAdd = r_strSQLAdd & WinAPIUtilities.SQLString(.Fields("CategoryCode").Value) & "," & r_lngDtlActCt & "," & SWUtilities.SQLDate(Program.Sys.DB_Type, .Fields("OrderedDate").Value) & ","
                                           r_strSQLAdd = r_strSQLAdd & WinAPIUtilities.SQLString(.Fields("Description").Value) & "," & WinAPIUtilities.SQLString(.Fields("UnitOfMeasure").Value) & "," & .Fields("TotalWeight").Value & ","
                                           r_strSQLAdd = r_strSQLAdd & vbCrLf
                                           r_strSQLAdd = r_strSQLAdd & .Fields("QtyOrdered").Value & "," & .Fields("QTYSHIPPED").Value & "," & .Fields("QtyBackOrdered").Value & ","
                                           r_strSQLAdd = r_strSQLAdd & .Fields("DiscountRate").Value & "," & .Fields("UnitPrice").Value & "," & .Fields("CostAtPOS").Value & ","
                                           r_strSQLAdd = r_strSQLAdd & vbCrLf
                                           r_strSQLAdd = r_strSQLAdd & .Fields("TotalPrice").Value & "," & WinAPIUtilities.SQLString(.Fields("Taxable").Value) & "," & .Fields("TaxAmount").Value & ","
                                           r_strSQLAdd = r_strSQLAdd & WinAPIUtilities.SQLString(.Fields("SalesRep").Value) & "," & WinAPIUtilities.SQLString(.Fields("Remarks").Value) & "," & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & ","
                                           r_strSQLAdd = r_strSQLAdd & vbCrLf
                                           r_strSQLAdd = r_strSQLAdd & SWUtilities.SQLDate(Program.Sys.DB_Type, Now) & ", " & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & "," & SWUtilities.SQLDate(Program.Sys.DB_Type, Now)
                                           r_strSQLAdd = r_strSQLAdd & vbCrLf
                                           r_strSQLAdd = r_strSQLAdd & ")"
                                       End With
                                       Program.CommonDB.ExecuteSQL(r_strSQLAdd)
                                       r_lngDocsAdded += 1
                                       r_arrProperties.MoveNext()
                                   Loop
                               End If
                           End If
                       End If
                       ' The project question comes after the activities are created, and only the
                       ' answer decides whether the opportunity becomes a project; isSolreRio does
                       ' not force it here.
                       If Len(Trim(r_objSW.Fields("CategoryCode").Value)) > 0 Then
                           r_blnProjectCatQuestion = MsgBox("Would you like the system to automatically Convert the Linked Sales Opportunity to a Project?" & vbCrLf & vbCrLf & "WARNING: This option will eliminate the Sales Opportunity record and automatically Convert it to a Project with the same Code and all linked data." & vbCrLf & vbCrLf & "NOTE: If you want to keep the Sales Opportunity record, for audit purposes or reporting on completed/closed Sales Opportunities, " & vbCrLf & "click 'No' for this option and Manually add the Project record.", vbYesNo, "Option to Convert the Sales Opportunity to a Project record.") = MsgBoxResult.Yes
                       End If

                       r_strAddProject = r_objSW.Fields("CategoryCode").Value
                       If r_blnProjectCatQuestion = True Then
                           If Len(Trim(r_strAddProject)) > 0 Then
                               r_strSQL = "UPDATE Results_Projects SET IsOpportunity = 'N', ContractAmount = Opp_Amount, " & "UpdatedBy = '" & SWUtilities.ApostropheConvert(Program.Security.ProperUserID) & "', " & "UpdatedOn = " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & " WHERE CODE = '" & SWUtilities.ApostropheConvert(r_strAddProject) & "'"
                               Program.CommonDB.ExecuteSQL(r_strSQL)
                               MsgBox("The Sales Opportuntity, that this Quote is Linked to, has been Converted to a Project.")
                           End If
                       End If
                       ' The summary counts activities, and in services-only mode the product rows
                       ' as well: "3 new Activities have been added! (and 2 Products)".
                       r_strQuestion = r_lngNumbActsCts & " new " & IIf(r_lngNumbActsCts = 1, "Activity", "Activities") & " have been added!"
                       If r_strServicesOnly Then
                           r_strQuestion = r_strQuestion & " (and " & r_lngDocsAdded & " " & IIf(r_lngDocsAdded = 1, "Product", "Products") & ")"
                       End If
                       MsgBox(r_strQuestion, vbExclamation, "Conversion is Complete")
                   End If
                   If (callback.CanExecute) Then
                       callback.ExecuteAsync()
                   End If
               End Sub)
    End Sub

    ''' <summary>
    ''' The sales order's current status is looked up first and passed into the conversion.
    ''' </summary>
    Public Sub convertSOToInvoice(ByVal id As Integer, ByVal callback As IJavascriptCallback)
        _parentForm.BeginInvoke(Sub()
                                    SWResults.ConvertSalesOrder2Invoice(id, SWResults.GetSalesOrderStatus(id))
                                    If (callback.CanExecute) Then
                                        callback.ExecuteAsync()
                                    End If
                                End Sub)
    End Sub

    ''' <summary>
    ''' Counts billable activities for the record's contact. If there are none, a message is shown
    ''' and the callback is not called. Otherwise the time billing form gets the invoice ID, the tax
    ''' and discount rates, and one invoice rather than one per project.
    ''' </summary>
    Public Sub invoiceLoadBillableActivities(ByVal callback As IJavascriptCallback)
        withSW(Sub(r_objSW As FrameworkSW)
                   Dim r_arrBillActs As Arrayset = Nothing
                   Dim r_strContactId As Integer
                   Dim r_strSQL As String

                   r_strContactId = r_objSW.Fields("ContactID").Value
                   r_strSQL = "SELECT COUNT(*) AS BillableRecs FROM Results_Activities WHERE ContactID = " & r_strContactId & " AND BillableActivity = 'Y'"
                   Program.CommonDB.OpenArraySet(r_strSQL, r_arrBillActs)
                   If r_arrBillActs.Fields("BillableRecs").Value = 0 Then
                       MsgBox("No Billable Activities Exist!", vbExclamation, "Results")
                   Else
                       Using TimeBillingForm = New TimeBillingForm()
                           TimeBillingForm.ContactID = r_strContactId
                           TimeBillingForm.InvoiceID = r_objSW.Fields("InvoiceID").Value
                           TimeBillingForm.TaxRate = r_objSW.Fields("TaxRate").Value
                           TimeBillingForm.DiscountRate = r_objSW.Fields("discountrate").Value
                           TimeBillingForm.InvoicePerProject = False
                           TimeBillingForm.ShowDialog()
                       End Using
                       If (callback.CanExecute) Then
                           callback.ExecuteAsync()
                       End If
                   End If
               End Sub)
    End Sub

    Public Sub RenameProduct(ByVal OldCode As String, ByVal NewCode As String, ByVal callback As IJavascriptCallback)
        _parentForm.BeginInvoke(Sub()
                                    SWResults.ChangeToProductCode(OldCode, NewCode)
                                    If (callback.CanExecute) Then
                                        callback.ExecuteAsync()
                                    End If
                                End Sub)
    End Sub

    ''' <summary>
    ''' Opens data entry form 168 over this window. The multiple-forms setting is passed negated, so
    ''' "Y" in OpenMultipleFormsFromRENVAREL passes False.
    ''' </summary>
    Public Sub ProductGroupsMaintenance()
        _parentForm.BeginInvoke(Sub()
                                    SWResults.OpenDataEntryForm(_parentForm, 168, "Products", "", "", False, Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y", False, False, "", True, Nothing)
                                End Sub)
    End Sub

    ''' <summary>
    ''' Runs a card payment for a saved payment and reports each changed field to the page as an
    ''' object with Field and Value, followed by one object with Item1 = True once something was
    ''' attempted. A paymentID of 0 only shows a message.
    ''' </summary>
    Public Sub processCreditCard(ByVal paymentID As Integer, ByVal invoiceID As Integer, ByVal amount As Double, ByVal expiration As Date, ByVal batchNumber As String, ByVal paymentReference As String, ByVal callback As IJavascriptCallback)
        _parentForm.BeginInvoke(Sub()
                                    ' changes directly to SWResults are not possible, since I can't know what calls might be made to production code,
                                    ' and if they act as users I'd break those calls by changing a parameter list, or order.
                                    ' the special case here is with active development on a new product it should be minimally invasive,
                                    ' and SALES is forcibly using the newer payments screen as the new intended standard presentation.

                                    Dim CreditCardForm = New CreditCardForm()
                                    Dim local_expdat As Date
                                    Dim NoTransaction2Process As Boolean
                                    If paymentID = 0 Then
                                        MsgBox("Please save the record prior to entering Credit Card information")
                                    Else
                                        CreditCardForm.m_CCInput.dblAmount = QBIGlobals.NullZ(amount)
                                        ' A stored expiration is offered only when its year is
                                        ' after 2000; an expiration in 2000 or earlier is not
                                        ' filled in.
                                        local_expdat = QBIGlobals.NullD(expiration)
                                        If IsDate(local_expdat) AndAlso Year(local_expdat) > 2000 Then
                                            CreditCardForm.m_CCInput.intExpMonth = Month(local_expdat)
                                            CreditCardForm.m_CCInput.intExpYear = Year(local_expdat)
                                        End If
                                        CreditCardForm.m_CCInput.intResultsInvoiceNumber = invoiceID
                                        CreditCardForm.m_CCInput.intResultsPaymentID = paymentID
                                        CreditCardForm.ShowDialog()
                                        ' A failed attempt sets the page's payment amount to 0. A
                                        ' processed charge, meaning any status other than "Nothing
                                        ' Done", sends the authorization, the amount, the card
                                        ' type and a masked reference: a card number ending 1234
                                        ' becomes "xxxx1234", and the old reference stays when no
                                        ' number was entered.
                                        If CreditCardForm.m_CCOutput.blnAttemptedAndFailed Then
                                            If (callback.CanExecute) Then
                                                callback.ExecuteAsync(New With {.Field = "PaymentAmount", .Value = 0})
                                            End If

                                            NoTransaction2Process = True
                                            MsgBox("Attempted transaction failed, setting Payment Amount to 0")
                                        ElseIf CreditCardForm.m_CCOutput.strStatusMsg <> "Nothing Done" Then
                                            If (callback.CanExecute) Then
                                                callback.ExecuteAsync(New With {.Field = "CCAuthorization", .Value = CreditCardForm.m_CCOutput.strAuthorizationCode})
                                                callback.ExecuteAsync(New With {.Field = "PaymentAmount", .Value = CreditCardForm.m_CCInput.dblAmount})
                                                ' The form's month and year replace the expiration,
                                                ' as the first day of that month, only when the
                                                ' original year was before 2000; a year of exactly
                                                ' 2000 is neither filled in nor replaced.
                                                If Year(local_expdat) < 2000 Then
                                                    local_expdat = DateSerial(CreditCardForm.m_CCInput.intExpYear, CreditCardForm.m_CCInput.intExpMonth, 1)
                                                    callback.ExecuteAsync(New With {.Field = "CCExpiration", .Value = local_expdat})
                                                End If
                                            End If

                                            If Len(Trim(CreditCardForm.cboCCType.Text)) > 0 Then
                                                If (callback.CanExecute) Then
                                                    callback.ExecuteAsync(New With {.Field = "PaymentType", .Value = CreditCardForm.cboCCType.Value})
                                                End If
                                            End If
                                            If (callback.CanExecute) Then
                                                callback.ExecuteAsync(New With {.Field = "PaymentReference", .Value = IIf(Len(Trim(CreditCardForm.m_CCInput.strCardNumber)) > 0, "xxxx" + Right(Trim(CreditCardForm.m_CCInput.strCardNumber), 4), paymentReference)})
                                            End If

                                            NoTransaction2Process = True
                                        Else
                                            MsgBox("No transaction was processed")
                                        End If

                                        ' NoTransaction2Process is True after a failure as well as
                                        ' after a processed charge, so card data is saved in both
                                        ' cases; only "Nothing Done" skips saving.
                                        If NoTransaction2Process Then
                                            If (callback.CanExecute) Then
                                                callback.ExecuteAsync(New With {.Item1 = True})
                                            End If
                                            Dim InvRecalc As Boolean
                                            ' When there is no batch number yet, the transaction
                                            ' ID becomes the batch number and SaveCCData gets
                                            ' InvRecalc True; an existing batch number is kept.
                                            ' The invoice is recalculated whenever a positive
                                            ' invoice ID was given.
                                            InvRecalc = (batchNumber = "")

                                            If InvRecalc Then
                                                If (callback.CanExecute) Then
                                                    callback.ExecuteAsync(New With {.Field = "BatchNumber", .Value = CreditCardForm.m_CCOutput.strTransID})
                                                End If
                                            End If

                                            CreditCardForm.SaveCCData(paymentID, CreditCardForm.m_CCInput, CreditCardForm.m_CCOutput, InvRecalc)

                                            If QBIGlobals.NullZ(invoiceID) > 0 Then
                                                '  Data to be saved from Screen puts all data on the form 
                                                '  including the calculated / summary variables.
                                                SWResults.RecalcAnInvoice(invoiceID, "Invoice")
                                            End If
                                        End If

                                        CreditCardForm = Nothing
                                    End If
                                End Sub)
    End Sub

    Public Delegate Sub responseCallback(ByVal response As String)
End Class
