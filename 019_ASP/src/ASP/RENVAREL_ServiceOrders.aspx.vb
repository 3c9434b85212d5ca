' Builds the whole control tree for the service orders search page and writes its inline client
' script. FrameworkInitialize points the page at its string resource, then calls
' __BuildControlTree, which sets the title, master page and culture and registers two content
' templates. Their builder methods call the nested __BuildControl functions, each creating one
' control, setting its properties and adding its children in markup order through IParserAccessor.
' Shared fields hold the one-time file dependency list and three reflection handles; each trace
' call goes through a wrapper that does nothing when its handle is Nothing. The grid's command
' item and pager templates are built once per grid item, and their binding handlers read paging
' values from that item.
Option Explicit On

Imports CommonSystem
Imports CommonDBLayer
Imports System.Web.UI
Imports Telerik.Web.UI

Namespace ASP
''' <summary>
''' Page class for ~/RENVAREL_ServiceOrders.aspx, built on RENVAREL_ServiceOrders. The whole control tree is
''' built in code here. Control IDs, data source IDs, client function names and command names are
''' all matched by plain string, so renaming one means changing every place that repeats it.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class renvarel_serviceorders_aspx

    Inherits Global.RENVAREL_ServiceOrders

    ''' <summary>
    ''' Shared across every instance in the application domain. The three fields below are filled by
    ''' the first instance constructed and only read after that.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Passed to SetStringResourcePointer at the start of every request, and the slices written by
    ''' WriteUTF8ResourceString come from it. Only the constructor assigns it, inside the one-time
    ''' guard, so all instances share one value.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Typed Object because this class never inspects it. It is only produced by
    ''' GetWrappedFileDependencies and handed back, unchanged, to AddWrappedFileDependencies in
    ''' FrameworkInitialize.
    ''' </summary>
    Private Shared __fileDependencies As Object
    ''' <summary>
    ''' Resolved once, when the class is first used. Each of these three fields is Nothing when the
    ''' Page Inspector tracing assembly is not loadable, which turns every trace call in this class
    ''' into a no-op.
    ''' </summary>
    Private Shared __PageInspector_SetTraceDataMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("SetTraceData")
    ''' <summary>
    ''' Looked up by name separately from the other two handles. The Begin and End wrappers each
    ''' check only their own handle, so each pair of calls in the render method depends on both
    ''' lookups.
    ''' </summary>
    Private Shared __PageInspector_BeginRenderTracingMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("BeginRenderTracing")
    ''' <summary>
    ''' Used after every write in __RenderRadCodeBlock1 and takes only the writer, while the
    ''' matching Begin call also carries the path and position values.
    ''' </summary>
    Private Shared __PageInspector_EndRenderTracingMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("EndRenderTracing")

    ''' <summary>
    ''' Called once for each request's page object, because ASP.NET creates a new page instance per
    ''' request. MyBase.New runs the code-behind class's constructor before anything here.
    ''' </summary>
    <DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        ' Gives the page its own app-relative path. The template source directory comes from this
        ' path, so relative URLs and the master page path resolve against the page's own location.
        Me.AppRelativeVirtualPath = "~/RENVAREL_ServiceOrders.aspx"
        ' Only the first instance reads the string resource and builds the dependency list, and
        ' every later instance reuses them. The flag is set last, after both shared fields hold
        ' their values.
        If Not __initialized Then
            __stringResource = Nothing
            ' VB array bounds are inclusive, so dependencies(3) holds four entries, indexes 0 to
            ' 3. Adding a fifth file means raising the bound to 4.
            Dim dependencies(3) As String
            ' Each entry is an app-relative path starting with ~/, so it is resolved from the
            ' application root and not from the current request's folder.
            dependencies(0) = "~/RENVAREL_ServiceOrders.aspx"
            dependencies(1) = "~/Results.master"
            dependencies(2) = "~/Results.master.vb"
            dependencies(3) = "~/RENVAREL_ServiceOrders.aspx.vb"
            ' Wrapped once and stored. FrameworkInitialize attaches them to each response, so a
            ' cached response is dropped when the page, the master page or either code file
            ' changes.
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' ScriptTimeout is in seconds: 30,000,000 s / 86,400 s per day is about 347 days. ASP.NET
        ' only applies this limit when debug compilation is off. It is set on every instance, so
        ' each request carries it.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' False means handlers such as Page_Load are not bound by their names. Any page event handler
    ''' has to be attached with a Handles clause or AddHandler.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Creates the one line-break literal that makes up the whole head content. TemplateControl is
    ''' set to the page so that the literal counts as part of this page even though the master page
    ''' hosts it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control2() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf)
        __ctrl.TemplateControl = Me
        ' The array is passed to the tracing helper exactly as built. When the helper type is not
        ' loaded the wrapper drops it, so this call never changes what the page renders.
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 364, 2, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' GetType is called with throwOnError False and ignoreCase False, so a missing assembly or
    ''' type returns Nothing instead of throwing. GetMethod likewise returns Nothing for a name it
    ''' cannot find, and the wrappers below check for that.
    ''' </summary>
    Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As System.Reflection.MethodInfo
        Dim helper As System.Reflection.MethodInfo
        Dim helperType As System.Type = System.Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
        If helperType IsNot Nothing Then
            ' GetMethod with only a name matches a public method of that name. It throws
            ' AmbiguousMatchException if several overloads share the name. Because this runs from
            ' Shared field initializers, such an exception would surface as a
            ' TypeInitializationException for the whole page class.
            helper = helperType.GetMethod(helperName)
        Else
            helper = Nothing
        End If
        Return helper
    End Function

    ''' <summary>
    ''' Invokes the cached static method with a Nothing target. The check first means tracing costs
    ''' only a null test when the helper is absent.
    ''' </summary>
    Private Sub __PageInspector_SetTraceData(ByVal parameters() As Object)
        If __PageInspector_SetTraceDataMethod IsNot Nothing Then
            ' Invoke with a Nothing target calls a Shared method. An exception raised inside the
            ' helper arrives wrapped in TargetInvocationException, and nothing here catches it, so
            ' it would end the request.
            __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
        End If
    End Sub

    ''' <summary>
    ''' The same null-checked pattern as the SetTraceData wrapper. __RenderRadCodeBlock1 calls it
    ''' before each write, with the writer as the first array element.
    ''' </summary>
    Private Sub __PageInspector_BeginRenderTracing(ByVal parameters() As Object)
        If __PageInspector_BeginRenderTracingMethod IsNot Nothing Then
            __PageInspector_BeginRenderTracingMethod.Invoke(Nothing, parameters)
        End If
    End Sub

    ''' <summary>
    ''' Pairs with the Begin call made just before the write it brackets. The array holds only the
    ''' writer.
    ''' </summary>
    Private Sub __PageInspector_EndRenderTracing(ByVal parameters() As Object)
        If __PageInspector_EndRenderTracingMethod IsNot Nothing Then
            __PageInspector_EndRenderTracingMethod.Invoke(Nothing, parameters)
        End If
    End Sub

    ''' <summary>
    ''' Builder for the head content template. When the master page instantiates the template into
    ''' its head placeholder, this method adds one literal to it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControlContent1(ByVal __ctrl As Control)
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(Me.__BuildControl__control2())
    End Sub

    ''' <summary>
    ''' Leading whitespace of the main content area. Literals like this one carry the markup's line
    ''' breaks and indentation, so the rendered HTML keeps the same layout as the source.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control3() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "    ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 467, 6, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Stores the control in the RadCodeBlock1 field and hands its rendering over to
    ''' __RenderRadCodeBlock1. What this control outputs is therefore decided entirely by that
    ''' method, and it gets no child controls.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRadCodeBlock1() As RadCodeBlock
        Dim __ctrl As RadCodeBlock = New RadCodeBlock()
        Me.RadCodeBlock1 = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "RadCodeBlock1"
        ' The delegate receives the writer and this control as its container. The render method
        ' reads the grid, zone, splitter, pane and manager through page fields, and these are all
        ' assigned while the tree is built, before rendering starts.
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__RenderRadCodeBlock1))
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 473, 2553, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Writes the page's inline script in alternating pieces: literal script text, then a control's
    ''' ClientID or UniqueID, then more text. Each literal ends inside an open JavaScript string
    ''' that the next ID fills and the following literal closes. The pieces must therefore stay
    ''' adjacent and in this order. Moving or dropping one leaves a string unterminated and breaks
    ''' every function in the block.
    ''' </summary>
    Private Sub __RenderRadCodeBlock1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        ' Every write below is bracketed by a Begin and End tracing pair. Writes of literal script
        ' text pass True as the last Begin element, and writes of control IDs pass False.
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ServiceOrders.aspx", 529, 164, True})
        ' pageLoad is called by the ASP.NET AJAX client framework after every load, full or
        ' partial. tableView is therefore looked up again after each Ajax refresh of the splitter,
        ' which replaces the grid's client object.
        __w.Write(vbCrLf & vbCrLf & "        <script type=""text/javascript"">" & vbCrLf & vbCrLf &
            "            var tableView = null;" & vbCrLf &
            "            function pageLoad(sender, args) {" & vbCrLf &
            "                tableView = $find(""")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ServiceOrders.aspx", 693, 24, False})
        ' The grid's ClientID is the id that appears in its HTML, and $find uses it to locate the
        ' grid's client object. It includes the prefixes of the naming containers around the grid,
        ' including the master page's content area, so it is read at render time and not typed
        ' into the script.
        __w.Write(Me.RadGrid1.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ServiceOrders.aspx", 717, 519, True})
        ' WriteUTF8ResourceString copies a slice of the page's string resource, given by offset
        ' and length, to the writer. It only works once SetStringResourcePointer has run in
        ' FrameworkInitialize, and the slice must line up with the literals around it.
        Me.WriteUTF8ResourceString(__w, 6880, 519, True)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ServiceOrders.aspx", 1236, 24, False})
        ' UniqueID, not ClientID, is written here. UniqueID is the dollar-separated name form the
        ' server uses for postback targets, while the other lookups in this block use the client
        ' form.
        __w.Write(Me.RadGrid1.UniqueID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ServiceOrders.aspx", 1260, 173, True})
        ' getDataKeyValue("ActivityID") only returns a row value because ActivityID is listed in
        ' ClientDataKeyNames on the master table view. If it is removed there, the argument after
        ' "RowDblClicked:" carries no usable id.
        __w.Write(""", ""RowDblClicked:"" + args.getDataKeyValue(""ActivityID""));" & vbCrLf &
            "            }" & vbCrLf & vbCrLf &
            "            function CloseSearchPanes(sender, args) {" & vbCrLf &
            "                var slidingZone = $find(""")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ServiceOrders.aspx", 1433, 31, False})
        ' The sliding zone's ClientID goes into the string opened at the end of the previous
        ' literal, inside CloseSearchPanes.
        __w.Write(Me.RadSlidingZone1.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ServiceOrders.aspx", 1464, 378, True})
        ' A second resource slice. It has to begin by closing the string that holds the sliding
        ' zone id and end with an open string for the splitter id written next.
        Me.WriteUTF8ResourceString(__w, 7399, 378, True)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ServiceOrders.aspx", 1842, 28, False})
        ' RadSplitter1's client id, needed so the script can reach the splitter that holds both
        ' panes.
        __w.Write(Me.RadSplitter1.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ServiceOrders.aspx", 1870, 46, True})
        ' Closes the splitter lookup string and its call, then opens a new $find string for the
        ' sliding zone id.
        __w.Write(""");" & vbCrLf & "                var slidingZone = $find(""")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ServiceOrders.aspx", 1916, 31, False})
        __w.Write(Me.RadSlidingZone1.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ServiceOrders.aspx", 1947, 39, True})
        ' Closes the zone lookup and opens a lookup for RadPane2, the right-hand pane that holds
        ' the grid.
        __w.Write(""");" & vbCrLf & "                var pane = $find(""")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ServiceOrders.aspx", 1986, 24, False})
        __w.Write(Me.RadPane2.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ServiceOrders.aspx", 2010, 39, True})
        ' Opens the string for another grid lookup. The same grid is found here by ClientID, just
        ' as in pageLoad.
        __w.Write(""");" & vbCrLf & "                var grid = $find(""")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ServiceOrders.aspx", 2049, 24, False})
        __w.Write(Me.RadGrid1.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ServiceOrders.aspx", 2073, 813, True})
        ' Everything between the grid lookup and the Ajax manager lookup comes from this slice. It
        ' has to end inside an open single-quoted string, because the literal that follows the
        ' manager id starts with a single quote.
        Me.WriteUTF8ResourceString(__w, 7777, 813, True)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ServiceOrders.aspx", 2886, 31, False})
        ' The manager is found by ClientID like the other controls, so the script still finds it
        ' after naming-container prefixes are added to its id.
        __w.Write(Me.RadAjaxManager1.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ServiceOrders.aspx", 2917, 86, True})
        ' The single quote opening this literal closes the string that the RadAjaxManager ClientID
        ' was written into. set_enableAJAX(false) switches the manager off, so the request it
        ' applies to runs as a full postback.
        __w.Write("').set_enableAJAX(false);" & vbCrLf &
            "                }" & vbCrLf &
            "            }" & vbCrLf &
            "        </script>" & vbCrLf & vbCrLf & "    ")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
    End Sub

    ''' <summary>
    ''' Whitespace literal between the script block and the persistence manager.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control4() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "    ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3026, 6, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the only persistence setting. __BuildControl__control5 calls it and adds the result
    ''' to the manager's collection.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control6() As PersistenceSetting
        Dim __ctrl As PersistenceSetting = New PersistenceSetting()
        ' Matched by string to the grid's ID. The grid is the only control whose state the
        ' persistence manager saves and restores.
        __ctrl.ControlID = "RadGrid1"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Fills the manager's PersistenceSettings collection. A second PersistenceSetting added here
    ''' would name another control, to be stored together with the grid.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control5(ByVal __ctrl As Telerik.Web.UI.PersistenceFramework.PersistenceSettingsCollection)
        Dim __setting As PersistenceSetting = Me.__BuildControl__control6()
        __ctrl.Add(__setting)
    End Sub

    ''' <summary>
    ''' The manager holds only the list of controls whose state can be stored. Saving and loading
    ''' happen only when code calls the manager, and nothing in this class does so.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRadPersistenceManager1() As RadPersistenceManager
        Dim __ctrl As RadPersistenceManager = New RadPersistenceManager()
        Me.RadPersistenceManager1 = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "RadPersistenceManager1"
        ' The settings are attached before the manager is returned and added to the tree, so they
        ' are in place from the first page event onward.
        Me.__BuildControl__control5(__ctrl.PersistenceSettings)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3032, 240, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Whitespace literal between the persistence manager and the Ajax manager.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control7() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "    ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3272, 6, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Describes the single control that the Ajax setting refreshes, together with the loading
    ''' panel shown over it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control11() As AjaxUpdatedControl
        Dim __ctrl As AjaxUpdatedControl = New AjaxUpdatedControl()
        ' AjaxControlID and ControlID both name RadSplitter1. An Ajax request started from
        ' anything inside the splitter, including the grid and both search panes, refreshes the
        ' whole splitter.
        __ctrl.ControlID = "RadSplitter1"
        ' Resolved by string against RadAjaxLoadingPane1's ID, whose spelling ends in "Pane1", not
        ' "Panel1".
        __ctrl.LoadingPanelID = "RadAjaxLoadingPane1"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Adds the one updated control to the setting's UpdatedControls list. More entries here would
    ''' refresh more controls from the same starting control.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control10(ByVal __ctrl As AjaxUpdatedControlsCollection)
        Dim __updated As AjaxUpdatedControl = Me.__BuildControl__control11()
        __ctrl.Add(__updated)
    End Sub

    ''' <summary>
    ''' The starting half of the setting. Because the updated list names the same splitter, the
    ''' splitter ends up refreshing itself.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control9() As AjaxSetting
        Dim __ctrl As AjaxSetting = New AjaxSetting()
        __ctrl.AjaxControlID = "RadSplitter1"
        Me.__BuildControl__control10(__ctrl.UpdatedControls)
        Return __ctrl
    End Function

    ''' <summary>
    ''' This setting is the manager's only entry. A postback from a control outside RadSplitter1, or
    ''' from Label2 above it, is not turned into an Ajax request by this manager, and a partial
    ''' refresh never redraws Label2.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control8(ByVal __ctrl As AjaxSettingsCollection)
        Dim __setting As AjaxSetting = Me.__BuildControl__control9()
        __ctrl.Add(__setting)
    End Sub

    ''' <summary>
    ''' Creates the Ajax manager and stores it in RadAjaxManager1, the field whose ClientID the
    ''' inline script writes.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRadAjaxManager1() As RadAjaxManager
        Dim __ctrl As RadAjaxManager = New RadAjaxManager()
        Me.RadAjaxManager1 = __ctrl
        __ctrl.TemplateControl = Me
        ' ApplyStyleSheetSkin applies any stylesheet theme skin before the explicit property
        ' assignments that follow, so the values set here take precedence over the skin.
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RadAjaxManager1"
        ' onRequestStart names a client function the manager calls before each Ajax request. It
        ' must exist in the page's script.
        __ctrl.ClientEvents.OnRequestStart = "onRequestStart"
        ' The settings are added after the client event name, and both are in place before the
        ' manager joins the tree.
        Me.__BuildControl__control8(__ctrl.AjaxSettings)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3278, 470, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Whitespace literal between the Ajax manager and the loading panel.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control12() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "    ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3748, 6, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' No TemplateControl is assigned here. A nested control's TemplateControl getter falls back to
    ''' its parent's, which leads up to a control that has the page set.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control13() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3823, 6, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates the panel that the Ajax setting shows over RadSplitter1 while the splitter is
    ''' refreshed, and stores it in the RadAjaxLoadingPane1 field.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRadAjaxLoadingPane1() As RadAjaxLoadingPanel
        Dim __ctrl As RadAjaxLoadingPanel = New RadAjaxLoadingPanel()
        Me.RadAjaxLoadingPane1 = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RadAjaxLoadingPane1"
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        ' The loading panel holds only whitespace, so what appears during an update comes from its
        ' skin.
        __parser.AddParsedSubObject(Me.__BuildControl__control13())
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3754, 105, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Opens div Div1, which stays open until the last literal of the content closes it, so Label2
    ''' and the splitter render inside it. The heading sits in an absolutely positioned div 35
    ''' pixels from the left, and the second table row is empty.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control14() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "    <div id=""Div1"">" & vbCrLf &
            "        <br />" & vbCrLf &
            "        <div style=""left: 35px; position: absolute"">" & vbCrLf &
            "            <table cellspacing=""2"" cellpadding=""1"" border=""0"">" & vbCrLf &
            "                <tr>" & vbCrLf &
            "                    <td>" & vbCrLf &
            "                        <b>Service Orders Data Management Center</b>" & vbCrLf &
            "                    </td>" & vbCrLf &
            "                </tr>" & vbCrLf &
            "                <tr>" & vbCrLf &
            "                </tr>" & vbCrLf &
            "            </table>" & vbCrLf &
            "        </div>" & vbCrLf &
            "        <br />" & vbCrLf &
            "        ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3859, 432, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' No Text is set, so the label renders as an empty span until code assigns Text. The red bold
    ''' font applies to whatever text it is given.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlLabel2() As WebControls.Label
        Dim __ctrl As WebControls.Label = New WebControls.Label()
        Me.Label2 = __ctrl
        __ctrl.TemplateControl = Me
        ' Skin first, then the CssClass, bold and colour assignments, so these explicit values win
        ' over any skin values for the same properties.
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "Label2"
        __ctrl.CssClass = "ValroRixText"
        __ctrl.Font.Bold = True
        __ctrl.ForeColor = System.Drawing.Color.Red
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4291, 104, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Puts a line break between Label2 and the splitter.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control15() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "        <br />" & vbCrLf & "        ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4395, 26, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Indentation literal that opens the splitter's children.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control16() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "            ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4517, 14, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Indentation literal that opens the children of the left pane.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control17() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4590, 18, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Indentation literal that opens the children of the sliding zone.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control18() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4687, 22, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Indentation literal at the start of the Standard Search pane.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control19() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4832, 26, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Opens the 70 percent wide search table that the children of pnlBasicSearch fill. The table
    ''' stays open across all the checkboxes, text boxes, pickers and buttons, and
    ''' __BuildControl__control36 closes it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control20() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                            <table cellspacing=""2"" cellpadding=""1"" border=""0"" width=""70%"">" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td width=""30%"">" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        <b>Enter Standard Search Criteria</b>" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4904, 637, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' The label's placeholder wording, added as its only parsed child.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control21() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl("Errors will appear here")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 5696, 23, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates the error label and stores it in lblErrors. Unlike Label2, it sits inside the
    ''' standard search pane and therefore inside RadSplitter1, so an Ajax refresh of the splitter
    ''' can redraw it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblErrors() As WebControls.Label
        Dim __ctrl As WebControls.Label = New WebControls.Label()
        Me.lblErrors = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblErrors"
        __ctrl.Font.Bold = True
        __ctrl.ForeColor = System.Drawing.Color.Red
        ' FontUnit.Smaller renders as the relative CSS size smaller, one step below the size the
        ' label inherits.
        __ctrl.Font.Size = WebControls.FontUnit.Smaller
        ' Hidden until code makes it visible. The text "Errors will appear here" only shows if the
        ' label is made visible without new Text.
        __ctrl.Visible = False
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        ' Label turns a single literal child into its Text, so this sets Text to the placeholder
        ' message instead of adding a child control.
        __parser.AddParsedSubObject(Me.__BuildControl__control21())
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 5541, 190, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closes the errors cell and row, then opens the next row. That row's right-aligned left cell
    ''' stays empty and its second cell receives chkCompleted.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control22() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td nowrap=""nowrap"" style=""width: 10%"" class=""ValroRixText"" align=""right"">" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 5731, 356, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Checked is left at False, so a first search is not limited to pending orders. The checkbox's
    ''' own Text is its only label, and the cell to its left is empty.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlchkCompleted() As WebControls.CheckBox
        Dim __ctrl As WebControls.CheckBox = New WebControls.CheckBox()
        Me.chkCompleted = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "chkCompleted"
        __ctrl.Text = "Include Pending Service Orders Only"
        __ctrl.CssClass = "ValroRixText"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 6087, 171, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closes the pending-orders row and opens the row for ChkToday in the same layout.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control23() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td nowrap=""nowrap"" style=""width: 10%"" class=""ValroRixText"" align=""right"">" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 6258, 356, True})
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlChkToday() As WebControls.CheckBox
        Dim __ctrl As WebControls.CheckBox = New WebControls.CheckBox()
        Me.ChkToday = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "ChkToday"
        __ctrl.Text = "Include Service Orders before Today"
        __ctrl.CssClass = "ValroRixText"
        ' Starts checked, so a first search includes orders dated before today unless the user
        ' clears the box.
        __ctrl.Checked = True
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 6614, 182, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closes the ChkToday row and opens the ChkInvoice row, whose empty left cell is 30 percent
    ''' wide.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control24() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td nowrap=""nowrap"" style=""width: 30%"" class=""ValroRixText"" align=""right"">" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 6796, 356, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Starts unchecked, so the first search is not limited to orders still to be invoiced.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlChkInvoice() As WebControls.CheckBox
        Dim __ctrl As WebControls.CheckBox = New WebControls.CheckBox()
        Me.ChkInvoice = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "ChkInvoice"
        __ctrl.Text = "Include Service Orders To be Invoiced Only"
        __ctrl.CssClass = "ValroRixText"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 7152, 176, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' The left cell carries the label text ending in a non-breaking space. The right cell is
    ''' nowrap, so the text box and the days suffix after it stay on one line.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control25() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td nowrap=""nowrap"" style=""width: 10%"" class=""ValroRixText"" align=""right"">" & vbCrLf &
            "                                        Include Activities for the next&nbsp;" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td nowrap=""nowrap"" class=""ValroRixText"">" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 7328, 469, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates the day-count box and stores it in TxtNextDays. It is 40 pixels wide, which shows
    ''' only a few of the 10 characters the browser allows.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlTxtNextDays() As WebControls.TextBox
        Dim __ctrl As WebControls.TextBox = New WebControls.TextBox()
        Me.TxtNextDays = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "TxtNextDays"
        __ctrl.Width = New WebControls.Unit(40, WebControls.UnitType.Pixel)
        ' MaxLength only becomes the browser's maxlength attribute, so posted values can be
        ' longer. The markup after the box tells users an empty value means all days, and server
        ' code must cope with empty, non-numeric and negative text.
        __ctrl.MaxLength = 10
        __ctrl.CssClass = "ValroRixTextBox"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 7797, 109, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Writes the days suffix with its blank-means-all hint, then opens the Service ID row whose
    ''' second cell receives txtActivityID.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control26() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                                        &nbsp;days (Blank=All)" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td class=""ValroRixText"" align=""right"">" & vbCrLf &
            "                                        Service ID" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 7906, 437, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Labelled Service ID on screen, while this box's field name, the grid's Service ID column and
    ''' the client data key all use ActivityID.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtActivityID() As WebControls.TextBox
        Dim __ctrl As WebControls.TextBox = New WebControls.TextBox()
        Me.txtActivityID = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "txtActivityID"
        __ctrl.Width = New WebControls.Unit(200, WebControls.UnitType.Pixel)
        ' The 30-character limit exists only in the browser, as with the other text boxes.
        __ctrl.MaxLength = 30
        __ctrl.CssClass = "ValroRixTextBox"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 8343, 112, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' A non-breaking space separates txtActivityID from the hidden phonetic checkbox in the same
    ''' cell.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control27() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                                        &nbsp;" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 8455, 90, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates the phonetic checkbox and stores it in chkDispNameSoundex. Code has to set Visible
    ''' to True before the box can appear.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlchkDispNameSoundex() As WebControls.CheckBox
        Dim __ctrl As WebControls.CheckBox = New WebControls.CheckBox()
        Me.chkDispNameSoundex = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "chkDispNameSoundex"
        __ctrl.Text = "Phonetic"
        ' Hidden from the start. A hidden control is not rendered, so it posts nothing and Checked
        ' keeps its default or view-state value.
        __ctrl.Visible = False
        __ctrl.CssClass = "ValroRixText"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 8545, 166, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closes the Service ID row and opens the Start Date after row. Its right cell is nowrap so
    ''' the picker's input and button stay on one line.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control28() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf &
            "                                        Start Date after" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td nowrap=""nowrap"" class=""ValroRixText"">" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 8711, 429, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' No SelectedDate, MinDate or MaxDate is set, so the picker starts empty and uses its own
    ''' defaults. Nothing here ties it to dpDateEnd, so a start date later than the end date reaches
    ''' whatever code reads the pair.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControldpDateStart() As RadDatePicker
        Dim __ctrl As RadDatePicker = New RadDatePicker()
        Me.dpDateStart = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "dpDateStart"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 9140, 57, False})
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control29() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf &
            "                                        and before" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 9197, 389, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' The upper bound of the date range. Like dpDateStart, it starts empty and is not compared
    ''' with the start picker here.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControldpDateEnd() As RadDatePicker
        Dim __ctrl As RadDatePicker = New RadDatePicker()
        Me.dpDateEnd = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "dpDateEnd"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 9586, 55, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closes the date rows and opens the User Name row, whose second cell holds ddlAssignedTo.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control30() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td class=""ValroRixText"" align=""right"">" & vbCrLf &
            "                                        User Name" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 9641, 372, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' A fixed 210 pixels wide, the same width as ddlActType, so the two lists line up.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlddlAssignedTo() As WebControls.DropDownList
        Dim __ctrl As WebControls.DropDownList = New WebControls.DropDownList()
        Me.ddlAssignedTo = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "ddlAssignedTo"
        __ctrl.CssClass = "ValroRixTextBox"
        __ctrl.Width = New WebControls.Unit(210, WebControls.UnitType.Pixel)
        ' Bound by string to SqlAssignedTo in the same panel. The list is filled when it
        ' data-binds, so its first item is the blank row from that query. It shows FullName and
        ' posts UserID.
        __ctrl.DataSourceID = "SqlAssignedTo"
        __ctrl.DataTextField = "FullName"
        __ctrl.DataValueField = "UserID"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 10013, 274, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closes the User Name row and opens the Contact ID row.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control31() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td nowrap=""nowrap"" style=""width: 10%"" class=""ValroRixText"" align=""right"">" & vbCrLf &
            "                                        Contact ID" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 10287, 408, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Contact IDs are limited to 15 characters in the browser, the same limit as TxtProjectCode.
    ''' The grid's Contact ID column shows the ContactID field this box searches.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtContactID() As WebControls.TextBox
        Dim __ctrl As WebControls.TextBox = New WebControls.TextBox()
        Me.txtContactID = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "txtContactID"
        __ctrl.Width = New WebControls.Unit(200, WebControls.UnitType.Pixel)
        __ctrl.MaxLength = 15
        __ctrl.CssClass = "ValroRixTextBox"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 10695, 156, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closes the Contact ID row with an extra empty cell 2 percent wide. The Contact ID row and
    ''' the Project Code row are the only rows here with a third cell.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control32() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td align=""right"" class=""ValroRixText"" style=""width: 2%"">" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td class=""ValroRixText"" align=""right"">" & vbCrLf &
            "                                        Service Type" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 10851, 510, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates the service type list and stores it in ddlActType. Its label on screen reads Service
    ''' Type, matching the grid column over ActivityType.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlddlActType() As WebControls.DropDownList
        Dim __ctrl As WebControls.DropDownList = New WebControls.DropDownList()
        Me.ddlActType = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "ddlActType"
        __ctrl.CssClass = "ValroRixTextBox"
        __ctrl.Width = New WebControls.Unit(210, WebControls.UnitType.Pixel)
        ' Bound by string to SqlActivityType. It shows Description and posts Code, with the blank
        ' code first.
        __ctrl.DataSourceID = "SqlActivityType"
        __ctrl.DataTextField = "Description"
        __ctrl.DataValueField = "Code"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 11361, 274, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closes the Service Type row and opens the Project Code row.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control33() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td nowrap=""nowrap"" style=""width: 10%"" class=""ValroRixText"" align=""right"">" & vbCrLf &
            "                                        Project Code" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 11635, 410, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Searches the value the grid shows under the Proj./Opp. Code header, its ProjectCode field.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlTxtProjectCode() As WebControls.TextBox
        Dim __ctrl As WebControls.TextBox = New WebControls.TextBox()
        Me.TxtProjectCode = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "TxtProjectCode"
        __ctrl.Width = New WebControls.Unit(200, WebControls.UnitType.Pixel)
        __ctrl.MaxLength = 15
        __ctrl.CssClass = "ValroRixTextBox"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 12045, 158, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closes the Project Code row, adds an empty spacer row, then opens the button row. The
    ''' right-aligned first cell of that row takes cmdSearchBasic.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control34() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td align=""right"" class=""ValroRixText"" style=""width: 2%"">" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td align=""right"">" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 12203, 515, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' A plain postback button with no client handler or CommandName, so a click posts the form and
    ''' raises its Click event. Because it sits inside RadSplitter1, the Ajax manager turns that
    ''' postback into a partial refresh of the splitter.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdSearchBasic() As WebControls.Button
        Dim __ctrl As WebControls.Button = New WebControls.Button()
        Me.cmdSearchBasic = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "cmdSearchBasic"
        __ctrl.CssClass = "ValroRixText"
        __ctrl.Text = "Apply"
        __ctrl.ToolTip = "Apply Standard Search Filter"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 12718, 167, False})
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control35() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 12885, 127, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Sits in the second cell of the button row. Like the Apply button it only posts back;
    ''' clearing the fields is left to whatever handles its Click.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdResetBasic() As WebControls.Button
        Dim __ctrl As WebControls.Button = New WebControls.Button()
        Me.cmdResetBasic = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "cmdResetBasic"
        __ctrl.CssClass = "ValroRixText"
        __ctrl.Text = "Clear Search Options"
        __ctrl.ToolTip = "Reset Standard Search Parameters"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 13012, 185, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closes the last row and the search table. The data sources that follow render no markup, so
    ''' nothing visible comes after the table.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control36() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                            </table>" & vbCrLf &
            "                            ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 13197, 150, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Declared after ddlAssignedTo in the same panel. The list finds its source by ID through its
    ''' naming container when it binds, so the order in the tree does not affect the lookup.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlSqlAssignedTo() As WebControls.SqlDataSource
        Dim __ctrl As WebControls.SqlDataSource = New WebControls.SqlDataSource()
        Me.SqlAssignedTo = __ctrl
        __ctrl.ID = "SqlAssignedTo"
        ' The first SELECT adds a blank row so the list opens with an empty choice. ORDER BY
        ' applies to the whole UNION, and '' sorts before any non-empty UserID, which keeps the
        ' blank row on top. UNION also removes exact duplicate rows. The constant 'Y' in the blank
        ' row matches the WHERE filter so all rows look alike.
        __ctrl.SelectCommand = "SELECT '' as UserID, '' as FullName, 'Y' as IncludeInLookupList UNION SELECT UserID, FullName,IncludeInLookupList FROM SecUsers WHERE (IncludeInLookupList = 'Y') ORDER By UserID"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 13347, 297, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Whitespace literal between the two data sources.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control37() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                            ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 13644, 30, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates the service type data source and stores it in SqlActivityType. ddlActType finds it
    ''' by this ID.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlSqlActivityType() As WebControls.SqlDataSource
        Dim __ctrl As WebControls.SqlDataSource = New WebControls.SqlDataSource()
        Me.SqlActivityType = __ctrl
        __ctrl.ID = "SqlActivityType"
        ' The same pattern as the users list: a blank code and description row, with ORDER BY Code
        ' over the whole UNION keeping '' first.
        __ctrl.SelectCommand = "SELECT '' as Code, '' as Description  UNION SELECT code, description FROM LOOKUP_ACTIVITYTYPES  ORDER By Code"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 13674, 231, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closing whitespace of the standard search panel.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control38() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 13905, 26, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Holds the whole standard search form in markup order. Table literals alternate with
    ''' controls, so a control moved in this list without its neighbouring literals would land in a
    ''' different table cell.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlpnlBasicSearch() As WebControls.Panel
        Dim __ctrl As WebControls.Panel = New WebControls.Panel()
        Me.pnlBasicSearch = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "pnlBasicSearch"
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(Me.__BuildControl__control20())
        __parser.AddParsedSubObject(Me.__BuildControllblErrors())
        __parser.AddParsedSubObject(Me.__BuildControl__control22())
        __parser.AddParsedSubObject(Me.__BuildControlchkCompleted())
        __parser.AddParsedSubObject(Me.__BuildControl__control23())
        __parser.AddParsedSubObject(Me.__BuildControlChkToday())
        __parser.AddParsedSubObject(Me.__BuildControl__control24())
        __parser.AddParsedSubObject(Me.__BuildControlChkInvoice())
        __parser.AddParsedSubObject(Me.__BuildControl__control25())
        __parser.AddParsedSubObject(Me.__BuildControlTxtNextDays())
        __parser.AddParsedSubObject(Me.__BuildControl__control26())
        __parser.AddParsedSubObject(Me.__BuildControltxtActivityID())
        __parser.AddParsedSubObject(Me.__BuildControl__control27())
        __parser.AddParsedSubObject(Me.__BuildControlchkDispNameSoundex())
        __parser.AddParsedSubObject(Me.__BuildControl__control28())
        __parser.AddParsedSubObject(Me.__BuildControldpDateStart())
        __parser.AddParsedSubObject(Me.__BuildControl__control29())
        __parser.AddParsedSubObject(Me.__BuildControldpDateEnd())
        __parser.AddParsedSubObject(Me.__BuildControl__control30())
        __parser.AddParsedSubObject(Me.__BuildControlddlAssignedTo())
        __parser.AddParsedSubObject(Me.__BuildControl__control31())
        __parser.AddParsedSubObject(Me.__BuildControltxtContactID())
        __parser.AddParsedSubObject(Me.__BuildControl__control32())
        __parser.AddParsedSubObject(Me.__BuildControlddlActType())
        __parser.AddParsedSubObject(Me.__BuildControl__control33())
        __parser.AddParsedSubObject(Me.__BuildControlTxtProjectCode())
        __parser.AddParsedSubObject(Me.__BuildControl__control34())
        __parser.AddParsedSubObject(Me.__BuildControlcmdSearchBasic())
        __parser.AddParsedSubObject(Me.__BuildControl__control35())
        __parser.AddParsedSubObject(Me.__BuildControlcmdResetBasic())
        __parser.AddParsedSubObject(Me.__BuildControl__control36())
        __parser.AddParsedSubObject(Me.__BuildControlSqlAssignedTo())
        __parser.AddParsedSubObject(Me.__BuildControl__control37())
        __parser.AddParsedSubObject(Me.__BuildControlSqlActivityType())
        __parser.AddParsedSubObject(Me.__BuildControl__control38())
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4858, 9085, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Whitespace after the standard search panel.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control39() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 13943, 22, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' The Standard Search pane, 400 pixels wide. Its tab sits in the 25-pixel RadPane1, and the
    ''' pane slides out over the grid when opened.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRadSlidingPane1() As RadSlidingPane
        Dim __ctrl As RadSlidingPane = New RadSlidingPane()
        Me.RadSlidingPane1 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RadSlidingPane1"
        __ctrl.Title = "Standard Search"
        __ctrl.Width = New WebControls.Unit(400, WebControls.UnitType.Pixel)
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(Me.__BuildControl__control19())
        __parser.AddParsedSubObject(Me.__BuildControlpnlBasicSearch())
        __parser.AddParsedSubObject(Me.__BuildControl__control39())
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4709, 9281, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Whitespace between the two sliding panes.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control40() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 13990, 22, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Indentation literal at the start of the Advanced Search pane.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control41() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 14135, 26, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Opens the named search table with its heading row, then a row whose right-aligned nowrap
    ''' cell receives ddlNamedSearch.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control42() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                            <table cellspacing=""2"" cellpadding=""1"" border=""0"">" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        <b>Select a Named Search</b>" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 14207, 652, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates the named search list and stores it in ddlNamedSearch. The user sees QueryID and the
    ''' form posts RowID.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlddlNamedSearch() As WebControls.DropDownList
        Dim __ctrl As WebControls.DropDownList = New WebControls.DropDownList()
        Me.ddlNamedSearch = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "ddlNamedSearch"
        __ctrl.CssClass = "ValroRixTextBox"
        ' Shows QueryID and posts RowID. DataSourceID names SqlNamedSearch, which is declared
        ' after this list in the same panel.
        __ctrl.DataTextField = "QueryID"
        __ctrl.DataValueField = "RowID"
        __ctrl.DataSourceID = "SqlNamedSearch"
        ' Takes 100 percent of its cell, unlike the fixed 210-pixel lists in the standard search
        ' panel.
        __ctrl.Width = New WebControls.Unit(100, WebControls.UnitType.Percentage)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 14859, 273, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closes the list row and opens the row for the named search Apply button.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control43() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td nowrap=""nowrap"">" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 15132, 305, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Shares the Apply text with cmdSearchBasic but uses a different CSS class and tooltip. Code
    ''' tells the two buttons apart by their fields or IDs.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdSearchNamed() As WebControls.Button
        Dim __ctrl As WebControls.Button = New WebControls.Button()
        Me.cmdSearchNamed = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "cmdSearchNamed"
        __ctrl.Text = "Apply"
        __ctrl.CssClass = "ValroRixEditButton"
        __ctrl.ToolTip = "Apply Named Search"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 15437, 163, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Two non-breaking spaces after the button, then the rows and the table close.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control44() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl("&nbsp;&nbsp;" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                            </table>" & vbCrLf &
            "                            ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 15600, 162, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Only the ID is set here. ddlNamedSearch binds to this source by that ID and reads its
    ''' QueryID and RowID columns from whatever it returns.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlSqlNamedSearch() As WebControls.SqlDataSource
        Dim __ctrl As WebControls.SqlDataSource = New WebControls.SqlDataSource()
        Me.SqlNamedSearch = __ctrl
        __ctrl.ID = "SqlNamedSearch"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 15762, 74, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closing whitespace of the named search panel.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control45() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 15836, 26, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Holds the named search table, list, button and data source in markup order.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlpnlNamedSearch() As WebControls.Panel
        Dim __ctrl As WebControls.Panel = New WebControls.Panel()
        Me.pnlNamedSearch = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "pnlNamedSearch"
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(Me.__BuildControl__control42())
        __parser.AddParsedSubObject(Me.__BuildControlddlNamedSearch())
        __parser.AddParsedSubObject(Me.__BuildControl__control43())
        __parser.AddParsedSubObject(Me.__BuildControlcmdSearchNamed())
        __parser.AddParsedSubObject(Me.__BuildControl__control44())
        __parser.AddParsedSubObject(Me.__BuildControlSqlNamedSearch())
        __parser.AddParsedSubObject(Me.__BuildControl__control45())
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 14161, 1713, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Whitespace after the named search panel.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control46() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 15874, 22, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' The Advanced Search pane, 400 pixels wide like Standard Search. It holds the named search
    ''' panel.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRadSlidingPane2() As RadSlidingPane
        Dim __ctrl As RadSlidingPane = New RadSlidingPane()
        Me.RadSlidingPane2 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RadSlidingPane2"
        __ctrl.Title = "Advanced Search"
        __ctrl.Width = New WebControls.Unit(400, WebControls.UnitType.Pixel)
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(Me.__BuildControl__control41())
        __parser.AddParsedSubObject(Me.__BuildControlpnlNamedSearch())
        __parser.AddParsedSubObject(Me.__BuildControl__control46())
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 14012, 1909, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closing whitespace of the sliding zone.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control47() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 15921, 18, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Holds both sliding panes in this order, Standard Search first. CloseSearchPanes finds this
    ''' zone by its ClientID.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRadSlidingZone1() As RadSlidingZone
        Dim __ctrl As RadSlidingZone = New RadSlidingZone()
        Me.RadSlidingZone1 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RadSlidingZone1"
        ' ClickToOpen makes the search panes open on a click rather than on mouse hover.
        __ctrl.ClickToOpen = True
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(Me.__BuildControl__control18())
        __parser.AddParsedSubObject(Me.__BuildControlRadSlidingPane1())
        __parser.AddParsedSubObject(Me.__BuildControl__control40())
        __parser.AddParsedSubObject(Me.__BuildControlRadSlidingPane2())
        __parser.AddParsedSubObject(Me.__BuildControl__control47())
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4608, 11356, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Whitespace after the sliding zone, inside RadPane1.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control48() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "            ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 15964, 14, True})
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlRadPane1() As RadPane
        Dim __ctrl As RadPane = New RadPane()
        Me.RadPane1 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RadPane1"
        ' Only 25 pixels wide, enough for the sliding zone's tabs. The 400-pixel search panes
        ' slide out from it.
        __ctrl.Width = New WebControls.Unit(25, WebControls.UnitType.Pixel)
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(Me.__BuildControl__control17())
        __parser.AddParsedSubObject(Me.__BuildControlRadSlidingZone1())
        __parser.AddParsedSubObject(Me.__BuildControl__control48())
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4531, 11465, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Whitespace between the two splitter panes.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control49() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "            ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 15996, 14, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Indentation literal at the start of the grid pane.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control50() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 16073, 18, True})
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control51(ByVal __ctrl As GridGroupingSettings)
        ' Grouping ignores case, so "Open" and "open" fall into one group.
        __ctrl.CaseSensitive = False
    End Sub

    ''' <summary>
    ''' Opens the padded div that wraps the command item's buttons and toolbar.
    ''' __BuildControl__control76 closes it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control54() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                            <div style=""padding: 5px;"">" & vbCrLf &
            "                                ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 16825, 91, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Sets the add button's icon. Each icon helper sets a URL and a 25 by 25 pixel size.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control56(ByVal __ctrl As RadButtonIcon)
        __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/document_add_16x16.png"
        ' The 16x16 icon files are drawn at 25 by 25 pixels.
        __ctrl.PrimaryIconHeight = New WebControls.Unit(25, WebControls.UnitType.Pixel)
        __ctrl.PrimaryIconWidth = New WebControls.Unit(25, WebControls.UnitType.Pixel)
    End Sub

    ''' <summary>
    ''' Created inside the command item template and not stored in a page field. Code has to find it
    ''' within the command item, where its ClientID carries the grid's prefix.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control55() As RadButton
        Dim __ctrl As RadButton = New RadButton()
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "cmdNew"
        ' Inside the command item template this button bubbles its CommandName to the grid's item
        ' command. The name is all a handler has to tell New, ExportExcel, ExportPDF, SaveSettings
        ' and ClearSettings apart.
        __ctrl.CommandName = "New"
        __ctrl.Text = "Add a New Order"
        __ctrl.ToolTip = "Add a New Order"
        Me.__BuildControl__control56(__ctrl.Icon)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 16916, 352, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Eight non-breaking spaces as a fixed gap. HTML collapses ordinary spaces, so the entity form
    ''' is what keeps the gap.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control57() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                                &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
            "                                ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 17268, 116, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Sets the Excel export button's icon.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control59(ByVal __ctrl As RadButtonIcon)
        __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/export_excel_16x16.png"
        __ctrl.PrimaryIconHeight = New WebControls.Unit(25, WebControls.UnitType.Pixel)
        __ctrl.PrimaryIconWidth = New WebControls.Unit(25, WebControls.UnitType.Pixel)
    End Sub

    ''' <summary>
    ''' Builds the Excel export button. Like the other command item buttons, it bubbles its
    ''' CommandName to the grid.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control58() As RadButton
        Dim __ctrl As RadButton = New RadButton()
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "cmdExportExcel"
        ' ExportExcel is not the grid's own ExportToExcel command name, so the grid starts no
        ' export from it by itself. The handler that receives this name must start the export, and
        ' the grid's export settings then apply.
        __ctrl.CommandName = "ExportExcel"
        __ctrl.Text = "Export to Excel"
        __ctrl.ToolTip = "Export to Excel"
        Me.__BuildControl__control59(__ctrl.Icon)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 17384, 368, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Four non-breaking spaces between the two export buttons.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control60() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                                &nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
            "                                ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 17752, 92, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Sets the PDF export button's icon.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control62(ByVal __ctrl As RadButtonIcon)
        __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/export_acrobat_16x16.png"
        __ctrl.PrimaryIconHeight = New WebControls.Unit(25, WebControls.UnitType.Pixel)
        __ctrl.PrimaryIconWidth = New WebControls.Unit(25, WebControls.UnitType.Pixel)
    End Sub

    ''' <summary>
    ''' Builds the PDF button. As with the Excel button, ExportPDF is not the grid's own ExportToPdf
    ''' name, so the export runs only if a handler acts on it. The page size then comes from the PDF
    ''' settings.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control61() As RadButton
        Dim __ctrl As RadButton = New RadButton()
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "cmdExportPDF"
        __ctrl.CommandName = "ExportPDF"
        __ctrl.Text = "Export to PDF"
        __ctrl.ToolTip = "Export to PDF"
        Me.__BuildControl__control62(__ctrl.Icon)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 17844, 362, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Eight non-breaking spaces separate the export buttons from the settings buttons.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control63() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                                &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
            "                                ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 18206, 116, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Sets the save settings button's icon.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control65(ByVal __ctrl As RadButtonIcon)
        __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/save_workspace_16x16.png"
        __ctrl.PrimaryIconHeight = New WebControls.Unit(25, WebControls.UnitType.Pixel)
        __ctrl.PrimaryIconWidth = New WebControls.Unit(25, WebControls.UnitType.Pixel)
    End Sub

    ''' <summary>
    ''' Builds the save button. A click posts back the SaveSettings name, and handling it is the
    ''' only way this page can have the persistence manager store the grid's state.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control64() As RadButton
        Dim __ctrl As RadButton = New RadButton()
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "cmdSaveSettings"
        __ctrl.CommandName = "SaveSettings"
        __ctrl.Text = "Save Grid Settings"
        __ctrl.ToolTip = "Save Grid Settings"
        Me.__BuildControl__control65(__ctrl.Icon)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 18322, 378, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Four non-breaking spaces between the save and clear buttons.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control66() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                                &nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
            "                                ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 18700, 92, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Sets the clear settings button's icon.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control68(ByVal __ctrl As RadButtonIcon)
        __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/clear_16x16.png"
        __ctrl.PrimaryIconHeight = New WebControls.Unit(25, WebControls.UnitType.Pixel)
        __ctrl.PrimaryIconWidth = New WebControls.Unit(25, WebControls.UnitType.Pixel)
    End Sub

    ''' <summary>
    ''' Builds the clear button, which posts back the ClearSettings name so code can discard stored
    ''' grid settings.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control67() As RadButton
        Dim __ctrl As RadButton = New RadButton()
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "cmdClearSettings"
        __ctrl.CommandName = "ClearSettings"
        __ctrl.Text = "Clear Grid Settings"
        __ctrl.ToolTip = "Clear Grid Settings"
        Me.__BuildControl__control68(__ctrl.Icon)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 18792, 373, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Eight non-breaking spaces before the toolbar, written with no leading line break.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control69() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
            "                                ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 19165, 82, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' First item of the drop-down. Its CommandName, not its text, identifies it in the toolbar's
    ''' click event.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control74() As RadToolBarButton
        Dim __ctrl As RadToolBarButton = New RadToolBarButton()
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.Text = "Attach & View BelnoRen Docs"
        __ctrl.ImageUrl = "~/IMAGES/RENVAREL/folder_open_16x16.png"
        ' SV_Docs and SV_Notes are the names the toolbar posts back for its two items.
        __ctrl.CommandName = "SV_Docs"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 19691, 159, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Second drop-down item, built the same way as the first except that it starts hidden.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control75() As RadToolBarButton
        Dim __ctrl As RadToolBarButton = New RadToolBarButton()
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.Text = "Enter & View BelnoRen Notes"
        __ctrl.ImageUrl = "~/IMAGES/RENVAREL/notepad_16x16.png"
        __ctrl.CommandName = "SV_Notes"
        ' Hidden from the start. An invisible toolbar item is not rendered and cannot be clicked.
        __ctrl.Visible = False
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 19900, 171, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Adds the documents button, then the notes button. With the notes button hidden, the
    ''' drop-down opens with one visible item.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control73(ByVal __ctrl As RadToolBarButtonCollection)
        Dim __docsButton As RadToolBarButton = Me.__BuildControl__control74()
        __ctrl.Add(__docsButton)
        Dim __notesButton As RadToolBarButton = Me.__BuildControl__control75()
        __ctrl.Add(__notesButton)
    End Sub

    ''' <summary>
    ''' The drop-down item shown on the toolbar, with green text and its own icon. It only opens the
    ''' list and has no CommandName of its own.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control72() As RadToolBarDropDown
        Dim __ctrl As RadToolBarDropDown = New RadToolBarDropDown()
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.Text = "BelnoRen"
        __ctrl.ForeColor = System.Drawing.Color.Green
        __ctrl.ImageUrl = "~/IMAGES/RENVAREL/BelnoRen_Icon_16x16.png"
        Me.__BuildControl__control73(__ctrl.Buttons)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 19470, 728, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' The drop-down is the toolbar's only top-level item.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control71(ByVal __ctrl As RadToolBarItemCollection)
        Dim __dropDown As RadToolBarDropDown = Me.__BuildControl__control72()
        __ctrl.Add(__dropDown)
    End Sub

    ''' <summary>
    ''' Creates the toolbar inside the command item. It has no page field, so code reaches it as
    ''' rtbSV within the command item.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control70() As RadToolBar
        Dim __ctrl As RadToolBar = New RadToolBar()
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "rtbSV"
        ' Every button click posts back with its CommandName unless onToolBarClientButtonClicking
        ' cancels it on the client first.
        __ctrl.AutoPostBack = True
        ' True is the default, so the toolbar renders unless code hides it.
        __ctrl.Visible = True
        __ctrl.OnClientButtonClicking = "onToolBarClientButtonClicking"
        Me.__BuildControl__control71(__ctrl.Items)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 19247, 1052, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closes the padded div opened at the start of the command item.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control76() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                            </div>" & vbCrLf &
            "                        ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 20299, 62, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builder for the command item template, run each time the grid creates its command item. The
    ''' buttons and toolbar receive their IDs inside that item's naming container, which is why none
    ''' of them is stored in a page field.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control53(ByVal __ctrl As Control)
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(Me.__BuildControl__control54())
        __parser.AddParsedSubObject(Me.__BuildControl__control55())
        __parser.AddParsedSubObject(Me.__BuildControl__control57())
        __parser.AddParsedSubObject(Me.__BuildControl__control58())
        __parser.AddParsedSubObject(Me.__BuildControl__control60())
        __parser.AddParsedSubObject(Me.__BuildControl__control61())
        __parser.AddParsedSubObject(Me.__BuildControl__control63())
        __parser.AddParsedSubObject(Me.__BuildControl__control64())
        __parser.AddParsedSubObject(Me.__BuildControl__control66())
        __parser.AddParsedSubObject(Me.__BuildControl__control67())
        __parser.AddParsedSubObject(Me.__BuildControl__control69())
        __parser.AddParsedSubObject(Me.__BuildControl__control70())
        __parser.AddParsedSubObject(Me.__BuildControl__control76())
    End Sub

    ''' <summary>
    ''' Indentation literal at the start of the pager template.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control78() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                            ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 20834, 30, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Opens the first floated, nowrap div with the Page size label. Each pager group floats left
    ''' with a 100-pixel right margin.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control80() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                                <div style=""margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;"">" & vbCrLf &
            "                                    <span style=""margin-right: 3px;"">Page size:</span>" & vbCrLf &
            "                                    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 20946, 255, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' The page-size combo, 40 pixels wide. It has no AutoPostBack, so choosing a size runs the
    ''' client handler RadComboBox1_SelectedIndexChanged, and nothing reaches the server unless that
    ''' handler sends it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control81() As RadComboBox
        Dim __ctrl As RadComboBox = New RadComboBox()
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RadComboBox1"
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "margin-right: 20px;")
        __ctrl.Width = New WebControls.Unit(40, WebControls.UnitType.Pixel)
        __ctrl.OnClientSelectedIndexChanged = "RadComboBox1_SelectedIndexChanged"
        ' The handler runs when this combo's DataBinding event fires, which happens when the grid
        ' binds the pager item that holds it. Without the handler the combo would have no items.
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control81
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 21201, 440, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Fills the page-size choices and selects the current size each time the pager item binds. A
    ''' page size outside the nine values offered, for example one restored from saved settings, has
    ''' no matching item to select.
    ''' </summary>
    Public Sub __DataBinding__control81(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dataBindingExpressionBuilderTarget As RadComboBox = CType(sender, RadComboBox)
        ' BindingContainer is the grid item that hosts the pager template. The cast throws if this
        ' control is ever placed outside a grid template.
        Dim Container As GridItem = CType(dataBindingExpressionBuilderTarget.BindingContainer, GridItem)
        ' Offers page sizes from 10 to 50 in steps of 5. The grid's starting PageSize of 15 is one
        ' of them, so the combo shows the real size on first load.
        dataBindingExpressionBuilderTarget.DataSource = New Object() {10, 15, 20, 25, 30, 35, 40, 45, 50}
        ' Paging.PageSize is read from the pager item through DataBinder.Eval by property path, so
        ' the path must stay exactly as written.
        dataBindingExpressionBuilderTarget.SelectedValue = System.Convert.ToString(DataBinder.Eval(Container, "Paging.PageSize"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Closes the page-size group and opens the group that holds the paging buttons.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control82() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                                </div>" & vbCrLf &
            "                                <div style=""margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;"">" & vbCrLf &
            "                                    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 21641, 207, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' First-page button, stored in no page field because it exists once per pager item.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control83() As WebControls.Button
        Dim __ctrl As WebControls.Button = New WebControls.Button()
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "Button1"
        ' return false stops the browser's own submit, so paging is done by the ChangePage script.
        ' The Page command with its First/Prev/Next/Last argument only reaches the server if the
        ' click is not cancelled, for example when the script throws before returning.
        __ctrl.OnClientClick = "ChangePage('first'); return false;"
        ' Page is the grid's built-in paging command name, and First, Prev, Next and Last are the
        ' arguments it accepts. A postback from this button therefore pages the grid without
        ' custom server code.
        __ctrl.CommandName = "Page"
        __ctrl.CommandArgument = "First"
        ' The text is a single space. The visible look of the first, previous, next and last
        ' buttons comes from the PagerButton CSS classes.
        __ctrl.Text = " "
        __ctrl.CssClass = "PagerButton FirstPage"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 21848, 268, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Whitespace between the first-page and previous-page buttons.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control84() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 22116, 38, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Previous-page button, built like Button1 with the Prev argument and its own CSS class.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control85() As WebControls.Button
        Dim __ctrl As WebControls.Button = New WebControls.Button()
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "Button2"
        __ctrl.OnClientClick = "ChangePage('prev'); return false;"
        __ctrl.CommandName = "Page"
        __ctrl.CommandArgument = "Prev"
        __ctrl.Text = " "
        __ctrl.CssClass = "PagerButton PrevPage"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 22154, 265, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Writes the Page label before the page-number box.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control86() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
            "                                    <span style=""vertical-align: middle;"">Page:</span>" & vbCrLf &
            "                                    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 22419, 126, True})
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control88(ByVal __ctrl As InputClientEvents)
        ' txtCurrentPage_ValueChanged must exist in client script. Typing a page number triggers
        ' it, not a server event.
        __ctrl.OnValueChanged = "txtCurrentPage_ValueChanged"
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control89(ByVal __ctrl As NumberFormatSettings)
        ' Zero decimal digits keep the page box to whole numbers, which matches the integer page
        ' index.
        __ctrl.DecimalDigits = 0
    End Sub

    ''' <summary>
    ''' The current-page box, 30 pixels wide with centred text. Its client event and number format
    ''' are set by the helpers that follow, and its DataBinding handler fills in the page number.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control87() As RadNumericTextBox
        Dim __ctrl As RadNumericTextBox = New RadNumericTextBox()
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "txtCurrentPage"
        __ctrl.Width = New WebControls.Unit(30, WebControls.UnitType.Pixel)
        __ctrl.EnabledStyle.HorizontalAlign = WebControls.HorizontalAlign.Center
        Me.__BuildControl__control88(__ctrl.ClientEvents)
        Me.__BuildControl__control89(__ctrl.NumberFormat)
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control87
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 22545, 512, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Same binding-container cast as the page-size combo. Eval returns Object, so CInt converts it
    ''' before the + 1, and a value that cannot be converted throws InvalidCastException here.
    ''' </summary>
    Public Sub __DataBinding__control87(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dataBindingExpressionBuilderTarget As RadNumericTextBox = CType(sender, RadNumericTextBox)
        Dim Container As GridItem = CType(dataBindingExpressionBuilderTarget.BindingContainer, GridItem)
        ' CurrentPageIndex is zero-based, so index 0 is shown as page 1 and index 4 as page 5.
        ' CDbl is needed because the numeric box's Value is a nullable Double.
        dataBindingExpressionBuilderTarget.Value = CDbl(CInt(DataBinder.Eval(Container, "Paging.CurrentPageIndex")) + 1)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control90() As DataBoundLiteralControl
        ' Two static strings around one bound slot. Rendered order is static 0, bound 0, static 1,
        ' giving "of" followed by the page count.
        Dim __ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(2, 1)
        __ctrl.SetStaticString(0, vbCrLf &
            "                                    <span style=""vertical-align: middle;"">of" & vbCrLf &
            "                                        ")
        __ctrl.SetStaticString(1, vbCrLf &
            "                                    </span>" & vbCrLf &
            "                                    ")
        ' The bound slot is filled by __DataBind__control90 when the pager item binds.
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBind__control90
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 23057, 172, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Fills the single bound slot between the two static strings.
    ''' </summary>
    Public Sub __DataBind__control90(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim Container As GridItem = CType(target.BindingContainer, GridItem)
        ' PageCount is printed as is, with no offset, unlike the zero-based indexes.
        target.SetDataBoundString(0, System.Convert.ToString(DataBinder.Eval(Container, "Paging.PageCount"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    ''' <summary>
    ''' Next-page button, built like the others with the Next argument.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control91() As WebControls.Button
        Dim __ctrl As WebControls.Button = New WebControls.Button()
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "Button3"
        __ctrl.OnClientClick = "ChangePage('next'); return false;"
        __ctrl.CommandName = "Page"
        __ctrl.CommandArgument = "Next"
        __ctrl.Text = " "
        __ctrl.CssClass = "PagerButton NextPage"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 23312, 265, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Whitespace between the next-page and last-page buttons.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control92() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 23577, 38, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Last-page button, built like the others with the Last argument.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control93() As WebControls.Button
        Dim __ctrl As WebControls.Button = New WebControls.Button()
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "Button4"
        __ctrl.OnClientClick = "ChangePage('last'); return false;"
        __ctrl.CommandName = "Page"
        __ctrl.CommandArgument = "Last"
        __ctrl.Text = " "
        __ctrl.CssClass = "PagerButton LastPage"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 23615, 265, False})
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control94() As DataBoundLiteralControl
        ' Four static strings interleaved with three bound values: "Item", first, "to", last,
        ' "of", total.
        Dim __ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(4, 3)
        __ctrl.SetStaticString(0, vbCrLf &
            "                                </div>" & vbCrLf &
            "                                <div style=""margin: 0px; float: left;"">" & vbCrLf &
            "                                    Item" & vbCrLf &
            "                                    ")
        __ctrl.SetStaticString(1, vbCrLf &
            "                                    to" & vbCrLf &
            "                                    ")
        __ctrl.SetStaticString(2, vbCrLf &
            "                                    of" & vbCrLf &
            "                                    ")
        __ctrl.SetStaticString(3, vbCrLf &
            "                                </div>" & vbCrLf &
            "                                ")
        ' The three bound slots are filled by __DataBind__control94 when the pager item binds.
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBind__control94
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 23880, 558, False})
        Return __ctrl
    End Function

    Public Sub __DataBind__control94(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim Container As GridItem = CType(target.BindingContainer, GridItem)
        ' Both indexes are zero-based, hence the + 1. On the second page with 15 rows per page and
        ' 40 rows in all, indexes 15 and 29 read "Item 16 to 30 of 40".
        target.SetDataBoundString(0, System.Convert.ToString(CInt(DataBinder.Eval(Container, "Paging.FirstIndexInPage")) + 1, System.Globalization.CultureInfo.CurrentCulture))
        target.SetDataBoundString(1, System.Convert.ToString(CInt(DataBinder.Eval(Container, "Paging.LastIndexInPage")) + 1, System.Globalization.CultureInfo.CurrentCulture))
        ' DataSourceCount is the total row count across all pages, so it is not offset.
        target.SetDataBoundString(2, System.Convert.ToString(DataBinder.Eval(Container, "Paging.DataSourceCount"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    ''' <summary>
    ''' Whitespace inside the numeric pager placeholder.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control96() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 24567, 34, True})
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control95() As WebControls.Panel
        Dim __ctrl As WebControls.Panel = New WebControls.Panel()
        __ctrl.ApplyStyleSheetSkin(Me)
        ' NumericPagerPlaceHolder only holds whitespace here. Anything shown inside it has to be
        ' added at run time.
        __ctrl.ID = "NumericPagerPlaceHolder"
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(Me.__BuildControl__control96())
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 24512, 101, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closing whitespace of the pager panel.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control97() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                            ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 24613, 30, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Holds every pager piece in one row of floated divs. The order here is the on-screen order:
    ''' size combo, first and previous buttons, page box with page count, next and last buttons,
    ''' item range, then the numeric placeholder.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control79() As WebControls.Panel
        Dim __ctrl As WebControls.Panel = New WebControls.Panel()
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "PagerPanel"
        ' Set through IAttributeAccessor, so the text is written out as the panel's style
        ' attribute. The padding and 24-pixel line height space the pager row.
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 6px; line-height: 24px")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(Me.__BuildControl__control80())
        __parser.AddParsedSubObject(Me.__BuildControl__control81())
        __parser.AddParsedSubObject(Me.__BuildControl__control82())
        __parser.AddParsedSubObject(Me.__BuildControl__control83())
        __parser.AddParsedSubObject(Me.__BuildControl__control84())
        __parser.AddParsedSubObject(Me.__BuildControl__control85())
        __parser.AddParsedSubObject(Me.__BuildControl__control86())
        __parser.AddParsedSubObject(Me.__BuildControl__control87())
        __parser.AddParsedSubObject(Me.__BuildControl__control90())
        __parser.AddParsedSubObject(Me.__BuildControl__control91())
        __parser.AddParsedSubObject(Me.__BuildControl__control92())
        __parser.AddParsedSubObject(Me.__BuildControl__control93())
        __parser.AddParsedSubObject(Me.__BuildControl__control94())
        __parser.AddParsedSubObject(Me.__BuildControl__control95())
        __parser.AddParsedSubObject(Me.__BuildControl__control97())
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 20864, 3791, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closing whitespace of the pager template.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control98() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                        ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 24655, 26, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builder for the pager template, run into each pager item the grid creates. The controls
    ''' inside exist once per pager item and are reached through that item, which is why their
    ''' binding handlers cast BindingContainer to GridItem.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control77(ByVal __ctrl As Control)
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(Me.__BuildControl__control78())
        __parser.AddParsedSubObject(Me.__BuildControl__control79())
        __parser.AddParsedSubObject(Me.__BuildControl__control98())
    End Sub

    ''' <summary>
    ''' Becomes the master table's RowIndicatorColumn in __BuildControl__control52. Only its filter
    ''' alternate text is set.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control99() As GridRowIndicatorColumn
        Dim __ctrl As GridRowIndicatorColumn = New GridRowIndicatorColumn()
        __ctrl.FilterControlAltText = "Filter RowIndicator column"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Becomes the master table's ExpandCollapseColumn. Only its filter alternate text is set.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control100() As GridExpandColumn
        Dim __ctrl As GridExpandColumn = New GridExpandColumn()
        __ctrl.FilterControlAltText = "Filter ExpandColumn column"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control101(ByVal __ctrl As GridPagerStyle)
        ' The pager is shown even when the results fit on one page, so the page-size box stays
        ' reachable with a single page of rows.
        __ctrl.AlwaysVisible = True
        ' With NumericPages, at most ten page-number buttons show at once.
        __ctrl.PageButtonCount = 10
        ' NumericPages and PageButtonCount describe the built-in pager, and the pager template
        ' above is what renders at the bottom.
        __ctrl.Mode = GridPagerMode.NumericPages
        __ctrl.Position = GridPagerPosition.Bottom
    End Sub

    ''' <summary>
    ''' Indentation literal inside the open-button cell.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control105() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                    ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 25002, 38, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' One button per row, so none is stored in a page field. A click bubbles the OpenColumn
    ''' command to the grid's item command, and the row's ActivityID travels as its CommandArgument.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control106() As WebControls.ImageButton
        Dim __ctrl As WebControls.ImageButton = New WebControls.ImageButton()
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ImageUrl = "~/IMAGES/openfile.gif"
        __ctrl.ID = "OpenColumn"
        __ctrl.CommandName = "OpenColumn"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control106
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 25040, 204, False})
        Return __ctrl
    End Function

    Public Sub __DataBinding__control106(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dataBindingExpressionBuilderTarget As WebControls.ImageButton = CType(sender, WebControls.ImageButton)
        Dim Container As GridItem = CType(dataBindingExpressionBuilderTarget.BindingContainer, GridItem)
        ' Me.Eval reads the current data item and only works while data binding is under way.
        ' Calling it at any other time throws. A DBNull ActivityID becomes an empty string. The
        ' button posts the OpenColumn command with this ActivityID as its argument.
        dataBindingExpressionBuilderTarget.CommandArgument = System.Convert.ToString(Me.Eval("ActivityID").ToString, System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Closing whitespace of the open-button cell.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control107() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 25244, 34, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builder for the open column's item template, run once for each data row.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control104(ByVal __ctrl As Control)
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(Me.__BuildControl__control105())
        __parser.AddParsedSubObject(Me.__BuildControl__control106())
        __parser.AddParsedSubObject(Me.__BuildControl__control107())
    End Sub

    ''' <summary>
    ''' The first column, 40 pixels wide, holding the per-row open button. Reordering, resizing, the
    ''' sort icon and filtering are all off, so it stays a fixed button column. The Nothing passed
    ''' to the template builder means no values are read back from the cell.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control103() As GridTemplateColumn
        Dim __ctrl As GridTemplateColumn = New GridTemplateColumn()
        __ctrl.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control104), Nothing)
        __ctrl.HeaderStyle.Width = New WebControls.Unit(40, WebControls.UnitType.Pixel)
        __ctrl.Reorderable = False
        __ctrl.Resizable = False
        __ctrl.ShowSortIcon = False
        ' Other code can look this column up only by this exact UniqueName, lower case included.
        __ctrl.UniqueName = "opencolumn"
        __ctrl.AllowFiltering = False
        Return __ctrl
    End Function

    ''' <summary>
    ''' Called with the column's ItemStyle. Wrap False keeps each cell on one line, so long values
    ''' widen the column instead of wrapping.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control109(ByVal __ctrl As WebControls.TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    ''' <summary>
    ''' DataField, SortExpression and UniqueName are all ActivityID. The same name appears in
    ''' ClientDataKeyNames and in the open button's binding, so renaming the field means changing
    ''' every one of them.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control108() As GridBoundColumn
        Dim __ctrl As GridBoundColumn = New GridBoundColumn()
        __ctrl.DataField = "ActivityID"
        __ctrl.FilterControlAltText = "Filter ServiceID column"
        __ctrl.HeaderText = "Service ID"
        __ctrl.SortExpression = "ActivityID"
        __ctrl.UniqueName = "ActivityID"
        __ctrl.HeaderStyle.Width = New WebControls.Unit(125, WebControls.UnitType.Pixel)
        Me.__BuildControl__control109(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control111(ByVal __ctrl As WebControls.TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control110() As GridBoundColumn
        Dim __ctrl As GridBoundColumn = New GridBoundColumn()
        __ctrl.DataField = "AssignedTo"
        __ctrl.FilterControlAltText = "Filter AssignedTo column"
        ' HtmlEncode shows characters such as <, > and & in the data as text rather than markup.
        __ctrl.HtmlEncode = True
        __ctrl.HeaderText = "Assigned To"
        __ctrl.SortExpression = "AssignedTo"
        __ctrl.UniqueName = "AssignedTo"
        __ctrl.HeaderStyle.Width = New WebControls.Unit(125, WebControls.UnitType.Pixel)
        Me.__BuildControl__control111(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Indentation literal inside the Completed cell.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control114() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                    ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 26480, 38, True})
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control115() As WebControls.CheckBox
        Dim __ctrl As WebControls.CheckBox = New WebControls.CheckBox()
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        ' Instantiated once per row inside that row's naming container. It is separate from the
        ' search pane's chkCompleted despite the similar name.
        __ctrl.ID = "ChkCompleted"
        ' Disabled, so it only shows the stored value. Clicking it changes nothing and it posts no
        ' value.
        __ctrl.Enabled = False
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control115
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 26518, 131, False})
        Return __ctrl
    End Function

    Public Sub __DataBinding__control115(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dataBindingExpressionBuilderTarget As WebControls.CheckBox = CType(sender, WebControls.CheckBox)
        Dim Container As GridItem = CType(dataBindingExpressionBuilderTarget.BindingContainer, GridItem)
        ' Checked only when the value is exactly the string "Y". Values such as "y", "N", an empty
        ' string and DBNull all leave the box unchecked.
        dataBindingExpressionBuilderTarget.Checked = CBool(IIf(Me.Eval("Completed").ToString = "Y", True, False))
    End Sub

    ''' <summary>
    ''' Closing whitespace of the Completed cell.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control116() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 26649, 34, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builder for the Completed column's item template, run once for each data row.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control113(ByVal __ctrl As Control)
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(Me.__BuildControl__control114())
        __parser.AddParsedSubObject(Me.__BuildControl__control115())
        __parser.AddParsedSubObject(Me.__BuildControl__control116())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control112() As GridTemplateColumn
        Dim __ctrl As GridTemplateColumn = New GridTemplateColumn()
        __ctrl.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control113), Nothing)
        ' DataField lets sorting, filtering and grouping act on Completed even though the cell
        ' shows a checkbox.
        __ctrl.DataField = "Completed"
        __ctrl.FilterControlAltText = "Filter Completed column"
        __ctrl.HeaderText = "Completed"
        __ctrl.SortExpression = "Completed"
        __ctrl.UniqueName = "Completed"
        ' Groups rows by their Completed value when the column is grouped on.
        __ctrl.GroupByExpression = "Completed Group By Completed"
        __ctrl.HeaderStyle.Width = New WebControls.Unit(125, WebControls.UnitType.Pixel)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control118(ByVal __ctrl As WebControls.TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    ''' <summary>
    ''' Shows ActivityType under the Service Type header, HTML-encoded and unwrapped.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control117() As GridBoundColumn
        Dim __ctrl As GridBoundColumn = New GridBoundColumn()
        __ctrl.DataField = "ActivityType"
        __ctrl.FilterControlAltText = "Filter ActivityType column"
        __ctrl.HtmlEncode = True
        __ctrl.HeaderText = "Service Type"
        __ctrl.SortExpression = "ActivityType"
        __ctrl.UniqueName = "ActivityType"
        __ctrl.HeaderStyle.Width = New WebControls.Unit(125, WebControls.UnitType.Pixel)
        Me.__BuildControl__control118(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control120(ByVal __ctrl As WebControls.TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    ''' <summary>
    ''' Priority as plain encoded text, sortable and filterable under its own name.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control119() As GridBoundColumn
        Dim __ctrl As GridBoundColumn = New GridBoundColumn()
        __ctrl.DataField = "Priority"
        __ctrl.FilterControlAltText = "Filter Priority column"
        __ctrl.HtmlEncode = True
        __ctrl.HeaderText = "Priority"
        __ctrl.SortExpression = "Priority"
        __ctrl.UniqueName = "Priority"
        __ctrl.HeaderStyle.Width = New WebControls.Unit(125, WebControls.UnitType.Pixel)
        Me.__BuildControl__control120(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control122(ByVal __ctrl As WebControls.TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control121() As GridBoundColumn
        Dim __ctrl As GridBoundColumn = New GridBoundColumn()
        __ctrl.DataField = "StartDate"
        __ctrl.FilterControlAltText = "Filter StartDate column"
        __ctrl.HeaderText = "Start Date"
        __ctrl.SortExpression = "StartDate"
        __ctrl.UniqueName = "StartDate"
        ' {0:d} shows the short date in the current culture's pattern, with no time part.
        __ctrl.DataFormatString = "{0:d}"
        __ctrl.HeaderStyle.Width = New WebControls.Unit(125, WebControls.UnitType.Pixel)
        Me.__BuildControl__control122(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control124(ByVal __ctrl As WebControls.TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    ''' <summary>
    ''' Shown in a column separate from StartDate, and each is formatted on its own.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control123() As GridBoundColumn
        Dim __ctrl As GridBoundColumn = New GridBoundColumn()
        __ctrl.DataField = "StartTime"
        __ctrl.FilterControlAltText = "Filter StartTime column"
        __ctrl.HeaderText = "Start Time"
        __ctrl.SortExpression = "StartTime"
        __ctrl.UniqueName = "StartTime"
        ' {0:t} shows the short time in the current culture's pattern.
        __ctrl.DataFormatString = "{0:t}"
        __ctrl.HeaderStyle.Width = New WebControls.Unit(125, WebControls.UnitType.Pixel)
        Me.__BuildControl__control124(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control126(ByVal __ctrl As WebControls.TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control125() As GridBoundColumn
        Dim __ctrl As GridBoundColumn = New GridBoundColumn()
        __ctrl.DataField = "TotalHours"
        __ctrl.FilterControlAltText = "Filter TotalHours column"
        __ctrl.HeaderText = "Hours"
        __ctrl.SortExpression = "TotalHours"
        __ctrl.UniqueName = "TotalHours"
        ' {0:F2} always shows two decimals, so 1.5 appears as "1.50" and 2 as "2.00".
        __ctrl.DataFormatString = "{0:F2}"
        __ctrl.HeaderStyle.Width = New WebControls.Unit(125, WebControls.UnitType.Pixel)
        Me.__BuildControl__control126(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control128(ByVal __ctrl As WebControls.TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    ''' <summary>
    ''' 600 pixels, the widest column, and its cells don't wrap either, so a long description widens
    ''' the column instead of adding lines.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control127() As GridBoundColumn
        Dim __ctrl As GridBoundColumn = New GridBoundColumn()
        __ctrl.DataField = "Description"
        __ctrl.FilterControlAltText = "Filter Description column"
        __ctrl.HtmlEncode = True
        __ctrl.HeaderText = "Description"
        __ctrl.SortExpression = "Description"
        __ctrl.UniqueName = "Description"
        __ctrl.HeaderStyle.Width = New WebControls.Unit(600, WebControls.UnitType.Pixel)
        Me.__BuildControl__control128(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control130(ByVal __ctrl As WebControls.TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    ''' <summary>
    ''' Location text, HTML-encoded, 125 pixels wide.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control129() As GridBoundColumn
        Dim __ctrl As GridBoundColumn = New GridBoundColumn()
        __ctrl.DataField = "Location"
        __ctrl.FilterControlAltText = "Filter Location column"
        __ctrl.HtmlEncode = True
        __ctrl.HeaderText = "Location"
        __ctrl.SortExpression = "Location"
        __ctrl.UniqueName = "Location"
        __ctrl.HeaderStyle.Width = New WebControls.Unit(125, WebControls.UnitType.Pixel)
        Me.__BuildControl__control130(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control132(ByVal __ctrl As WebControls.TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    ''' <summary>
    ''' The ContactID field that the txtContactID search box looks for.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control131() As GridBoundColumn
        Dim __ctrl As GridBoundColumn = New GridBoundColumn()
        __ctrl.DataField = "ContactID"
        __ctrl.FilterControlAltText = "Filter ContactID column"
        __ctrl.HeaderText = "Contact ID"
        __ctrl.SortExpression = "ContactID"
        __ctrl.UniqueName = "ContactID"
        __ctrl.HeaderStyle.Width = New WebControls.Unit(125, WebControls.UnitType.Pixel)
        Me.__BuildControl__control132(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control134(ByVal __ctrl As WebControls.TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    ''' <summary>
    ''' 300 pixels wide, like the associate display name.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control133() As GridBoundColumn
        Dim __ctrl As GridBoundColumn = New GridBoundColumn()
        __ctrl.DataField = "DisplayName"
        __ctrl.FilterControlAltText = "Filter DisplayName column"
        __ctrl.HtmlEncode = True
        __ctrl.HeaderText = "Contact Display Name"
        __ctrl.SortExpression = "DisplayName"
        __ctrl.UniqueName = "DisplayName"
        __ctrl.HeaderStyle.Width = New WebControls.Unit(300, WebControls.UnitType.Pixel)
        Me.__BuildControl__control134(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control136(ByVal __ctrl As WebControls.TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    ''' <summary>
    ''' AssociateID, next to its display name column.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control135() As GridBoundColumn
        Dim __ctrl As GridBoundColumn = New GridBoundColumn()
        __ctrl.DataField = "AssociateID"
        __ctrl.FilterControlAltText = "Filter AssociateID column"
        __ctrl.HeaderText = "Associate ID"
        __ctrl.SortExpression = "AssociateID"
        __ctrl.UniqueName = "AssociateID"
        __ctrl.HeaderStyle.Width = New WebControls.Unit(125, WebControls.UnitType.Pixel)
        Me.__BuildControl__control136(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control138(ByVal __ctrl As WebControls.TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    ''' <summary>
    ''' HTML-encoded and 300 pixels wide.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control137() As GridBoundColumn
        Dim __ctrl As GridBoundColumn = New GridBoundColumn()
        __ctrl.DataField = "AssociateDisplayName"
        __ctrl.FilterControlAltText = "Filter AssociateDisplayName column"
        __ctrl.HtmlEncode = True
        __ctrl.HeaderText = "Associate Display Name"
        __ctrl.SortExpression = "AssociateDisplayName"
        __ctrl.UniqueName = "AssociateDisplayName"
        __ctrl.HeaderStyle.Width = New WebControls.Unit(300, WebControls.UnitType.Pixel)
        Me.__BuildControl__control138(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control140(ByVal __ctrl As WebControls.TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    ''' <summary>
    ''' Header Proj./Opp. Code over the ProjectCode field that TxtProjectCode searches.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control139() As GridBoundColumn
        Dim __ctrl As GridBoundColumn = New GridBoundColumn()
        __ctrl.DataField = "ProjectCode"
        __ctrl.FilterControlAltText = "Filter ProjectCode column"
        __ctrl.HtmlEncode = True
        __ctrl.HeaderText = "Proj./Opp. Code"
        __ctrl.SortExpression = "ProjectCode"
        __ctrl.UniqueName = "ProjectCode"
        __ctrl.HeaderStyle.Width = New WebControls.Unit(125, WebControls.UnitType.Pixel)
        Me.__BuildControl__control140(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control142(ByVal __ctrl As WebControls.TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    ''' <summary>
    ''' No format string, so values show as the data returns them.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control141() As GridBoundColumn
        Dim __ctrl As GridBoundColumn = New GridBoundColumn()
        __ctrl.DataField = "BillableActivity"
        __ctrl.FilterControlAltText = "Filter BillableActivity column"
        __ctrl.HeaderText = "Billable"
        __ctrl.SortExpression = "BillableActivity"
        __ctrl.UniqueName = "BillableActivity"
        __ctrl.HeaderStyle.Width = New WebControls.Unit(125, WebControls.UnitType.Pixel)
        Me.__BuildControl__control142(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control144(ByVal __ctrl As WebControls.TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    ''' <summary>
    ''' {0:F2} shows two decimals, so a billed quantity of 3 appears as 3.00.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control143() As GridBoundColumn
        Dim __ctrl As GridBoundColumn = New GridBoundColumn()
        __ctrl.DataField = "BillQuantity"
        __ctrl.FilterControlAltText = "Filter BillQuantity column"
        __ctrl.HeaderText = "Bill Hours"
        __ctrl.SortExpression = "BillQuantity"
        __ctrl.UniqueName = "BillQuantity"
        __ctrl.HeaderStyle.Width = New WebControls.Unit(125, WebControls.UnitType.Pixel)
        __ctrl.DataFormatString = "{0:F2}"
        Me.__BuildControl__control144(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control146(ByVal __ctrl As WebControls.TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control145() As GridBoundColumn
        Dim __ctrl As GridBoundColumn = New GridBoundColumn()
        __ctrl.DataField = "UpdatedOn"
        ' Declaring DateTime makes the column's filter compare dates instead of text.
        __ctrl.DataType = GetType(System.DateTime)
        __ctrl.FilterControlAltText = "Filter UpdatedOn column"
        __ctrl.HeaderText = "Updated On"
        __ctrl.SortExpression = "UpdatedOn"
        __ctrl.UniqueName = "UpdatedOn"
        __ctrl.DataFormatString = "{0:d}"
        __ctrl.HeaderStyle.Width = New WebControls.Unit(125, WebControls.UnitType.Pixel)
        Me.__BuildControl__control146(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control148(ByVal __ctrl As WebControls.TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    ''' <summary>
    ''' The field name is spelled Updatedby in every property here, and the same spelling is what
    ''' the data has to supply.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control147() As GridBoundColumn
        Dim __ctrl As GridBoundColumn = New GridBoundColumn()
        __ctrl.DataField = "Updatedby"
        __ctrl.FilterControlAltText = "Filter Updatedby column"
        __ctrl.HtmlEncode = True
        __ctrl.HeaderText = "Updated By"
        __ctrl.SortExpression = "Updatedby"
        __ctrl.UniqueName = "Updatedby"
        __ctrl.HeaderStyle.Width = New WebControls.Unit(125, WebControls.UnitType.Pixel)
        Me.__BuildControl__control148(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control102(ByVal __ctrl As GridColumnCollection)
        ' The starting left-to-right column order. Users can drag columns into a new order, and
        ' restored grid settings may bring back a different one. The header widths add up to 3240
        ' pixels (40 + 16 × 125 + 600 + 300 + 300).
        __ctrl.Add(Me.__BuildControl__control103())
        __ctrl.Add(Me.__BuildControl__control108())
        __ctrl.Add(Me.__BuildControl__control110())
        __ctrl.Add(Me.__BuildControl__control112())
        __ctrl.Add(Me.__BuildControl__control117())
        __ctrl.Add(Me.__BuildControl__control119())
        __ctrl.Add(Me.__BuildControl__control121())
        __ctrl.Add(Me.__BuildControl__control123())
        __ctrl.Add(Me.__BuildControl__control125())
        __ctrl.Add(Me.__BuildControl__control127())
        __ctrl.Add(Me.__BuildControl__control129())
        __ctrl.Add(Me.__BuildControl__control131())
        __ctrl.Add(Me.__BuildControl__control133())
        __ctrl.Add(Me.__BuildControl__control135())
        __ctrl.Add(Me.__BuildControl__control137())
        __ctrl.Add(Me.__BuildControl__control139())
        __ctrl.Add(Me.__BuildControl__control141())
        __ctrl.Add(Me.__BuildControl__control143())
        __ctrl.Add(Me.__BuildControl__control145())
        __ctrl.Add(Me.__BuildControl__control147())
    End Sub

    ''' <summary>
    ''' Only the filter alternate text of the edit column is set, so the edit form otherwise uses
    ''' the grid's defaults.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control150(ByVal __ctrl As GridEditCommandColumn)
        __ctrl.FilterControlAltText = "Filter EditCommandColumn column"
    End Sub

    ''' <summary>
    ''' Passes the edit form settings' EditColumn to the helper above.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control149(ByVal __ctrl As GridEditFormSettings)
        Me.__BuildControl__control150(__ctrl.EditColumn)
    End Sub

    ''' <summary>
    ''' Applied to the master table's ItemStyle, the same property __BuildControl__control52 already
    ''' set to False directly, so both assignments write the same value.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control151(ByVal __ctrl As GridTableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control52(ByVal __ctrl As GridTableView)
        ' The command item template puts the add, export, settings and BelnoRen controls above
        ' the rows. The pager template replaces the grid's built-in pager with the page-size,
        ' paging and item-count controls.
        __ctrl.CommandItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control53))
        __ctrl.PagerTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control77))
        ' Top puts the command item above the header row, where the add, export and settings
        ' buttons appear.
        __ctrl.CommandItemDisplay = GridCommandItemDisplay.Top
        __ctrl.ItemStyle.Wrap = False
        __ctrl.RowIndicatorColumn.ItemStyle.Wrap = False
        ' Client group loading: all rows of every group are sent with the page, so expanding or
        ' collapsing a group needs no round trip.
        __ctrl.GroupLoadMode = GridGroupLoadMode.Client
        ' Exposes ActivityID to client script through getDataKeyValue. The row double-click script
        ' depends on it.
        __ctrl.ClientDataKeyNames = New String() {"ActivityID"}
        ' Auto table layout lets the browser size columns from their content, with the header
        ' widths as a guide.
        __ctrl.TableLayout = GridTableLayout.Auto
        ' Replaces the default row indicator and expand columns with the instances built above.
        __ctrl.RowIndicatorColumn = Me.__BuildControl__control99()
        __ctrl.ExpandCollapseColumn = Me.__BuildControl__control100()
        Me.__BuildControl__control101(__ctrl.PagerStyle)
        Me.__BuildControl__control102(__ctrl.Columns)
        Me.__BuildControl__control149(__ctrl.EditFormSettings)
        Me.__BuildControl__control151(__ctrl.ItemStyle)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control153(ByVal __ctrl As GridPdfSettings)
        ' 594 mm wide by 420 mm high, so PDF pages are landscape to fit the wide column set.
        __ctrl.PageHeight = New WebControls.Unit(420, WebControls.UnitType.Mm)
        __ctrl.PageWidth = New WebControls.Unit(594, WebControls.UnitType.Mm)
    End Sub

    ''' <summary>
    ''' Applies to every export the grid runs, whether Excel or PDF.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control152(ByVal __ctrl As GridExportSettings)
        ' Exports every row that matches the current query, not just the visible page.
        __ctrl.IgnorePaging = True
        ' Leaves the grid's structure columns, such as the row indicator and expand columns, out
        ' of the file.
        __ctrl.HideStructureColumns = True
        ' Exports cell data only, without the command item buttons or toolbar.
        __ctrl.ExportOnlyData = True
        ' The file is sent as a download instead of replacing the page.
        __ctrl.OpenInNewWindow = True
        ' The PDF page size is set last, through the Pdf sub-settings.
        Me.__BuildControl__control153(__ctrl.Pdf)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control155(ByVal __ctrl As GridClientEvents)
        ' Both handler names must match client functions. CloseSearchPanes is defined in the
        ' script block above.
        __ctrl.OnRowDblClick = "OnRowDblClick"
        __ctrl.OnRowSelected = "CloseSearchPanes"
    End Sub

    ''' <summary>
    ''' Row selection must be on for clicks to select rows and fire OnRowSelected, which closes the
    ''' search panes.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control156(ByVal __ctrl As GridSelecting)
        __ctrl.AllowRowSelect = True
    End Sub

    ''' <summary>
    ''' Scrolling happens inside the grid, which fits the pane because RadPane2 has its own
    ''' scrolling turned off.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control157(ByVal __ctrl As GridScrolling)
        __ctrl.AllowScroll = True
        ' Static headers keep the header row in place while rows scroll, and they only take effect
        ' with AllowScroll on.
        __ctrl.UseStaticHeaders = True
    End Sub

    ''' <summary>
    ''' Lets users drag column borders in the browser.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control158(ByVal __ctrl As GridResizing)
        __ctrl.AllowColumnResize = True
    End Sub

    ''' <summary>
    ''' Collapsing groups, dragging headers to group and reordering columns all happen in the
    ''' browser. The client event and selection helpers are applied after these flags.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control154(ByVal __ctrl As GridClientSettings)
        __ctrl.AllowGroupExpandCollapse = True
        ' Drag-to-group works with the group panel that ShowGroupPanel turns on.
        __ctrl.AllowDragToGroup = True
        __ctrl.AllowColumnsReorder = True
        Me.__BuildControl__control155(__ctrl.ClientEvents)
        Me.__BuildControl__control156(__ctrl.Selecting)
        Me.__BuildControl__control157(__ctrl.Scrolling)
        Me.__BuildControl__control158(__ctrl.Resizing)
    End Sub

    ''' <summary>
    ''' The filter menu uses separate images instead of one image sprite.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control159(ByVal __ctrl As GridFilterMenu)
        __ctrl.EnableImageSprites = False
    End Sub

    ''' <summary>
    ''' Creates the grid and stores it in RadGrid1, the field whose ClientID and UniqueID the inline
    ''' script writes.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRadGrid1() As RadGrid
        Dim __ctrl As RadGrid = New RadGrid()
        Me.RadGrid1 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RadGrid1"
        ' Adds a filter box under each header. Columns with AllowFiltering False, such as
        ' opencolumn, get none.
        __ctrl.AllowFilteringByColumn = True
        __ctrl.AllowPaging = True
        ' 15 is one of the sizes offered in the pager's page-size box.
        __ctrl.PageSize = 15
        __ctrl.AllowSorting = True
        __ctrl.CellSpacing = 0
        __ctrl.GridLines = WebControls.GridLines.None
        ' Adds a status area to the grid.
        __ctrl.ShowStatusBar = True
        ' Only the twenty declared columns appear. Fields in the data with no declared column are
        ' not shown.
        __ctrl.AutoGenerateColumns = False
        ' 99 percent of the grid pane in both directions. RadPane2 turns its own scrolling off, so
        ' overflow is handled by the grid's scrolling.
        __ctrl.Width = New WebControls.Unit(99, WebControls.UnitType.Percentage)
        __ctrl.Height = New WebControls.Unit(99, WebControls.UnitType.Percentage)
        __ctrl.ShowGroupPanel = True
        ' Together with AllowRowSelect, at most one row is selected at a time, and each selection
        ' fires OnRowSelected.
        __ctrl.AllowMultiRowSelection = False
        ' The header context menu lets users sort, group and hide columns from the header itself.
        __ctrl.EnableHeaderContextMenu = True
        ' Grouping, master table, export, client and filter menu settings are applied in turn
        ' before the grid joins the tree.
        Me.__BuildControl__control51(__ctrl.GroupingSettings)
        Me.__BuildControl__control52(__ctrl.MasterTableView)
        Me.__BuildControl__control152(__ctrl.ExportSettings)
        Me.__BuildControl__control154(__ctrl.ClientSettings)
        Me.__BuildControl__control159(__ctrl.FilterMenu)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 16091, 18345, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Whitespace after the grid inside RadPane2.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control160() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "            ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 34436, 14, True})
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlRadPane2() As RadPane
        Dim __ctrl As RadPane = New RadPane()
        Me.RadPane2 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RadPane2"
        ' No pane scrollbars, so the grid sized to the pane scrolls its own rows instead.
        __ctrl.Scrolling = SplitterPaneScrolling.None
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(Me.__BuildControl__control50())
        __parser.AddParsedSubObject(Me.__BuildControlRadGrid1())
        __parser.AddParsedSubObject(Me.__BuildControl__control160())
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 16010, 18458, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closing whitespace of the splitter.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control161() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 34468, 10, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates the splitter and stores it in RadSplitter1. It is both the Ajax starting control and
    ''' the control that gets refreshed, and it takes 99 percent of the width.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRadSplitter1() As RadSplitter
        Dim __ctrl As RadSplitter = New RadSplitter()
        Me.RadSplitter1 = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RadSplitter1"
        __ctrl.Width = New WebControls.Unit(99, WebControls.UnitType.Percentage)
        ' SplitterLoaded must exist in client script. It runs once the splitter's client object is
        ' ready.
        __ctrl.OnClientLoad = "SplitterLoaded"
        ' The children are the narrow tab pane, then the grid pane. With no split bar between
        ' them, users cannot drag the border between the panes.
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(Me.__BuildControl__control16())
        __parser.AddParsedSubObject(Me.__BuildControlRadPane1())
        __parser.AddParsedSubObject(Me.__BuildControl__control49())
        __parser.AddParsedSubObject(Me.__BuildControlRadPane2())
        __parser.AddParsedSubObject(Me.__BuildControl__control161())
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4421, 30079, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closes Div1, which the heading literal opened before Label2.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control162() As LiteralControl
        Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "    </div>" & vbCrLf)
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 34500, 14, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builder for ContentPlaceHolder1. The script block comes first, then the persistence and Ajax
    ''' managers, the loading panel, the heading, Label2 and the splitter, in the order they appear
    ''' in the output.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControlContent2(ByVal __ctrl As Control)
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(Me.__BuildControl__control3())
        __parser.AddParsedSubObject(Me.__BuildControlRadCodeBlock1())
        __parser.AddParsedSubObject(Me.__BuildControl__control4())
        __parser.AddParsedSubObject(Me.__BuildControlRadPersistenceManager1())
        __parser.AddParsedSubObject(Me.__BuildControl__control7())
        __parser.AddParsedSubObject(Me.__BuildControlRadAjaxManager1())
        __parser.AddParsedSubObject(Me.__BuildControl__control12())
        __parser.AddParsedSubObject(Me.__BuildControlRadAjaxLoadingPane1())
        __parser.AddParsedSubObject(Me.__BuildControl__control14())
        __parser.AddParsedSubObject(Me.__BuildControlLabel2())
        __parser.AddParsedSubObject(Me.__BuildControl__control15())
        __parser.AddParsedSubObject(Me.__BuildControlRadSplitter1())
        __parser.AddParsedSubObject(Me.__BuildControl__control162())
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As renvarel_serviceorders_aspx)
        ' Title and MasterPageFile are set before any content is added. MasterPageFile can only be
        ' assigned up to PreInit, and assigning it later throws.
        __ctrl.Title = "Service Orders Data Management Center"
        __ctrl.MasterPageFile = "~/Results.master"
        ' Runs before any control is created, so the culture it sets is in place for the date,
        ' time and number formatting used by the grid columns and pager text.
        Me.InitializeCulture()
        ' "head" and "ContentPlaceHolder1" must match ContentPlaceHolder IDs in Results.master. A
        ' name with no matching placeholder means its content never appears.
        Me.AddContentTemplate("head", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent1)))
        Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent2)))
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        ' The master page replaces the page's own child controls when it is applied, so these two
        ' literals never reach the output.
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    ''' <summary>
    ''' ASP.NET calls this before any page event. The string resource, the control tree, the file
    ''' dependencies and request validation are set up in that order, each for this request only.
    ''' </summary>
    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' Has to come before the tree is built and rendered, because the script block reads its
        ' text from this resource through WriteUTF8ResourceString.
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        ' Adds the stored file list to this response's file dependencies.
        Me.AddWrappedFileDependencies(__fileDependencies)
        ' Turns on request validation for this request. Form, query string and cookie values are
        ' checked when first read, and markup-like input raises an HttpRequestValidationException
        ' at that point rather than here.
        Me.Request.ValidateInput()
    End Sub

    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        ' A fixed value that identifies this page type. View state posted back is checked against
        ' it, so changing the number makes pages already open in a browser fail on their next
        ' postback.
        Return -891036804
    End Function

    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        ' Only forwards to the base implementation.
        MyBase.ProcessRequest(context)
    End Sub

End Class
End Namespace
