' Hosts a local HTML interface page in a Chromium browser inside a WinForms window, and passes
' either a record id or JSON-serialized data to the page in its query string. The constructor
' builds the browser on a separate thread and shows a loading screen. It pumps messages until that
' thread signals, then adds the browser to the form. A JavaScript interop object is registered as
' INTEROP, and the CallJavascript overloads run named page functions once the browser exists.
' Closing is normally handed to the page's handleDesktopClose function. When the window really
' closes, its size and position are saved per page to a per-user JSON file shared by all
' instances.
Imports System.Windows.Forms
Imports CefSharp
Imports CefSharp.WinForms
Imports Newtonsoft.Json
Imports System.Threading
Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Web
Imports LorraTia.Results.Framework

Public Class FrameworkDisplay
    Inherits Form


    Private WithEvents _cefView As ChromiumWebBrowser

    Private _interop As JavaScriptInterop
    Private _interfacePath As String
    Private _interfacePathRoot As String
    ''' <summary>
    ''' Shared across every window and keyed by _interfacePathRoot (the page path without its
    ''' query), so different records opened on the same page share one entry.
    ''' </summary>
    Private Shared _preferences As Dictionary(Of String, FormPreferences)
    Private Shared _prefPath As String
    ''' <summary>
    ''' When True, OnClose skips handing the close to the page and lets the form close directly.
    ''' </summary>
    Public ForceClose As Boolean = False
    Private _data As String
    Public _staticTitle As Boolean

    ' Primary key field is used to match form to scriptdef primary keys
    Public primaryKeyField As String

    ' The record being viewed.
    Public primaryKey As Object

    ''' <summary>
    ''' interfacePath must contain ".html", because the page name is cut at that point before the
    ''' Try block runs.
    ''' </summary>
    Public Sub New(ByVal title As String, interfacePath As String, Optional recordID As Object = Nothing, Optional createMode As Boolean = False, Optional staticTitle As Boolean = False, Optional data As Object = Nothing)
        Me.Text = title
        _staticTitle = staticTitle

        ' The primary key field is used to figure out which
        ' scriptdef it's associated with.
        Dim pageName As String = interfacePath.ToLower.Substring(0, interfacePath.IndexOf(".html"))
        ' pageName is the lowercased path up to ".html", e.g. "Orders/Edit.html?id=3" gives
        ' "orders/edit", and it selects the primary key field for that page.
        If ResultsFrameworkInterfaceControl._primaryFields.ContainsKey(pageName) Then
            primaryKeyField = ResultsFrameworkInterfaceControl._primaryFields(pageName)
        Else
            primaryKeyField = ""
        End If
        primaryKey = recordID

        ' Data is serialized to JSON so that it can travel in the ?data= query parameter; an empty
        ' string means no parameter is added.
        If Not data Is Nothing Then
            _data = JsonConvert.SerializeObject(data)
        Else
            _data = ""
        End If

        Dim loadingForm As LoadingScreen = Nothing
        Try
            Dim rootFolder As String = Path.GetDirectoryName(Assembly.GetEntryAssembly.Location)

            Me._interfacePath = Path.Combine(rootFolder, "interface", interfacePath)
            ' The query is dropped here, e.g. "edit.html?id=5" becomes ".../interface/edit.html",
            ' so the preferences key does not depend on the record shown.
            Me._interfacePathRoot = Path.Combine(rootFolder, "interface", interfacePath.Split("?"c)(0))

            _interop = New JavaScriptInterop(recordID, createMode, Me, Me._interfacePath)

            ' The renderer thread starts before the loading screen is shown; the returned handle
            ' is set once _cefView has been built.
            Dim isLoaded As EventWaitHandle = IntializeRenderer(recordID, createMode)

            loadingForm = New LoadingScreen(Me)
            loadingForm.Show(Program._mainForm)

            ' The path is chosen only once per process; if the API user lookup throws,
            ' Security.UserID names the file instead.
            If _prefPath Is Nothing Then
                Try
                    _prefPath = Path.Combine(Program.Sys.Configuration.DataDirectory, Program.api.getUser.getIdentifier() & ".pref.json")
                Catch ex As Exception
                    _prefPath = Path.Combine(Program.Sys.Configuration.DataDirectory, Program.Security.UserID & ".pref.json")
                End Try
            End If

            ' The preferences are read from disk only for the first window, and later windows
            ' reuse the same dictionary.
            If _preferences Is Nothing Then
                If File.Exists(_prefPath) Then
                    Dim f As String = File.ReadAllText(_prefPath)
                    _preferences = JsonConvert.DeserializeObject(Of Dictionary(Of String, FormPreferences))(f)
                Else
                    _preferences = New Dictionary(Of String, FormPreferences)()
                End If
            End If

            InitializeComponent(title)

            ' Waits in one-second slices, pumping messages so the loading screen stays responsive.
            ' The constructor therefore never returns before _cefView exists.
            While Not isLoaded.WaitOne(1000)
                Application.DoEvents()
            End While

            loadingForm.Close()

            Me.Controls.Add(_cefView)

        Catch ex As Exception
            If loadingForm IsNot Nothing AndAlso Not loadingForm.IsDisposed Then loadingForm.Close()
            ' Any failure closes the loading screen and rethrows a wrapped exception that keeps
            ' only the original message.
            Throw New UnexpectedException("FrameworkDisplay: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the browser on a new thread and returns a manual-reset handle that the thread sets
    ''' when setup is done.
    ''' </summary>
    Private Function IntializeRenderer(recordID As Object, createMode As Boolean) As EventWaitHandle
        Dim isLoaded As New EventWaitHandle(False, EventResetMode.ManualReset)
        Dim rendererThread As Thread = New Thread(Sub()
                                                      Dim settings As New CefSharp.BrowserSettings()
                                                      settings.FileAccessFromFileUrls = CefSharp.CefState.Enabled
                                                      settings.UniversalAccessFromFileUrls = CefSharp.CefState.Enabled

                                                      ' Add ?data={dump here} for data to send into the interface on init
                                                      ' only supports 1 parameter in interface
                                                      Dim pageString As String = "file:///" + _interfacePath
                                                      If recordID = Nothing Or createMode Then
                                                          ' Length is used as a Boolean, so any non-empty JSON
                                                          ' string appends the data parameter.
                                                          If _data.Length Then
                                                              pageString += "?data=" + HttpUtility.UrlEncode(_data)
                                                          End If
                                                      Else
                                                          pageString += "?id=" + HttpUtility.UrlEncode(recordID.ToString)
                                                      End If

                                                      _cefView = New ChromiumWebBrowser(pageString) With {
                                                          .Dock = DockStyle.Fill,
                                                          .BrowserSettings = settings,
                                                          .DragHandler = New DragDropHandler()
                                                      }
                                                      _cefView.RequestHandler = New CustomProtocolnterop()

                                                      ' Registered before the page loads so page scripts
                                                      ' can reach the interop object as INTEROP.
                                                      _cefView.RegisterJsObject("INTEROP", _interop)

                                                      ' The form joins the shared browser list here and is
                                                      ' removed from it in OnClose.
                                                      Program.browsers.Add(Me)
                                                      isLoaded.Set()
                                                  End Sub)
        rendererThread.Start()
        Return isLoaded
    End Function

    Private Sub OnClose(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Unless ForceClose is set, the close is cancelled and the page's handleDesktopClose is
        ' called instead. The close only goes ahead here if the browser does not exist yet or
        ' that call throws.
        If Not ForceClose Then
            Try
                If Not IsNothing(_cefView.GetBrowser) Then
                    CallJavascript("handleDesktopClose")
                    e.Cancel = True
                    Exit Sub
                End If
            Catch ex As Exception

            End Try
        End If

        ' Destroy all javascript callbacks
        _interop.Destroy()

        ' This runs only on a real close; a close handed to the page returns earlier.
        Dim index As Integer = Program.browsers.IndexOf(Me)
        If index <> -1 Then
            Program.browsers.RemoveAt(index)
        End If

        ' The maximized state is captured before restoring Normal, so the saved sizes are the
        ' normal-window bounds while isFullscreen still records the maximize.
        Dim isFullscreen As Boolean = WindowState = FormWindowState.Maximized
        WindowState = FormWindowState.Normal ' cancel full screen or we can't resize window

        Dim windowWidth As Integer = Me.Width
        Dim windowHeight As Integer = Me.Height
        Dim windowLeft As Integer = Me.Left
        Dim windowTop As Integer = Me.Top

        ' Replaces this page's entry and rewrites the whole dictionary, including entries saved by
        ' other windows.
        _preferences(_interfacePathRoot) = New FormPreferences() With {.height = windowHeight, .width = windowWidth, .left = windowLeft, .top = windowTop, .isFullscreen = isFullscreen}
        File.WriteAllText(_prefPath, JsonConvert.SerializeObject(_preferences))
    End Sub

    ''' <summary>
    ''' Returns the first file path captured at the last drag-enter, or "" if none was captured.
    ''' </summary>
    Public Function GetDraggedFile() As String
        Dim handler As DragDropHandler = _cefView.DragHandler
        If handler.dropFiles IsNot Nothing AndAlso handler.dropFiles.Count > 0 Then Return handler.dropFiles(0)

        Return ""
    End Function

    ''' <summary>
    ''' Does nothing until the browser is created; ExecuteScriptAsync does not wait for the script's
    ''' result.
    ''' </summary>
    Public Sub CallJavascript(method As String)
        If Not IsNothing(_cefView.GetBrowser) Then
            _cefView.ExecuteScriptAsync($"{method}();")
        End If
    End Sub

    ''' <summary>
    ''' Arguments are interpolated through their string form without quoting, so strings must
    ''' already be JavaScript literals, e.g. ("setValue", "'abc'") runs setValue('abc');. force
    ''' skips the browser check.
    ''' </summary>
    Public Sub CallJavascript(method As String, arg1 As Object, Optional force As Boolean = False)
        If force OrElse Not IsNothing(_cefView.GetBrowser) Then
            _cefView.ExecuteScriptAsync($"{method}({arg1});")
        End If
    End Sub

    Public Sub CallJavascript(method As String, arg1 As Object, arg2 As Object)
        If Not IsNothing(_cefView.GetBrowser) Then
            _cefView.ExecuteScriptAsync($"{method}({arg1}, {arg2});")
        End If
    End Sub

    Public Sub CallJavascript(method As String, arg1 As Object, arg2 As Object, arg3 As Object)
        If Not IsNothing(_cefView.GetBrowser) Then
            _cefView.ExecuteScriptAsync($"{method}({arg1}, {arg2}, {arg3});")
        End If
    End Sub

    Public Sub CallJavascript(method As String, arg1 As Object, arg2 As Object, arg3 As Object, arg4 As Object)
        If Not IsNothing(_cefView.GetBrowser) Then
            _cefView.ExecuteScriptAsync($"{method}({arg1}, {arg2}, {arg3}, {arg4});")
        End If
    End Sub

    ''' <summary>
    ''' Enforces a 250x100 minimum size and, unless maximized, moves the window fully onto its
    ''' screen. For example, with screen bottom 1080, height 400 and top 900, top becomes 680.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Dim screenBounds As Rectangle = Screen.FromControl(Me).Bounds

        If Me.Width < 250 Then Me.Width = 250
        If Me.Height < 100 Then Me.Height = 100

        If Not WindowState = FormWindowState.Maximized Then
            If Me.Left < screenBounds.Left Then Me.Left = screenBounds.Left
            If Me.Top < screenBounds.Top Then Me.Top = screenBounds.Top

            If Me.Top > screenBounds.Bottom - Me.Height Then Me.Top = screenBounds.Bottom - Me.Height
            If Me.Left > screenBounds.Right - Me.Width Then Me.Left = screenBounds.Right - Me.Width
        End If
    End Sub

    ''' <summary>
    ''' stowBody is wrapped in a JavaScript try, so a page without that function is ignored; the
    ''' .NET try only covers exceptions from the call itself.
    ''' </summary>
    Public Sub HideBrowser()
        _cefView.Visible = False
        _cefView.Enabled = False
        Try
            _cefView.ExecuteScriptAsync("try{stowBody()}catch(e){}")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Unlike stowBody, restoreBody is called without a JavaScript try, so the page must define it.
    ''' </summary>
    Public Sub ShowBrowser()
        _cefView.Visible = True
        _cefView.Enabled = True
        Try
            _cefView.ExecuteScriptAsync("restoreBody()")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Gives keyboard focus to the browser host as soon as it is initialized.
    ''' </summary>
    Private Sub _cefView_IsBrowserInitializedChanged(sender As Object, e As CefSharp.IsBrowserInitializedChangedEventArgs) Handles _cefView.IsBrowserInitializedChanged
        If e.IsBrowserInitialized Then
            _cefView.GetBrowserHost().SetFocus(True)
        End If
    End Sub


    ''' <summary>
    ''' Records the file names of whatever is dragged over the browser, for GetDraggedFile to read.
    ''' </summary>
    Public Class DragDropHandler
        Implements CefSharp.IDragHandler

        Public dropFiles As IList(Of String)

        Public Function OnDragEnter(browserControl As CefSharp.IWebBrowser, browser As CefSharp.IBrowser, dragData As CefSharp.IDragData, mask As CefSharp.DragOperationsMask) As Boolean Implements CefSharp.IDragHandler.OnDragEnter
            dropFiles = dragData.FileNames
            ' Returning False lets CEF continue its default drag handling.
            Return False
        End Function

        Public Sub OnDraggableRegionsChanged(browserControl As CefSharp.IWebBrowser, browser As CefSharp.IBrowser, regions As IList(Of CefSharp.DraggableRegion)) Implements CefSharp.IDragHandler.OnDraggableRegionsChanged

        End Sub
    End Class
End Class

''' <summary>
''' Saved window bounds for one interface page, serialized by field name into the preferences JSON
''' file.
''' </summary>
Public Class FormPreferences
    Public isFullscreen As Boolean
    Public width As Integer
    Public height As Integer
    Public left As Integer
    Public top As Integer
End Class
