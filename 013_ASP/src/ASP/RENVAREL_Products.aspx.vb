' Builds this page's control tree for each request and writes its inline client script.
' FrameworkInitialize attaches the shared string resource, then __BuildControlTree sets the master
' page and registers two content templates. The second template nests the AJAX and persistence
' managers, two sliding search panes and the product grid, whose columns, toolbar and custom pager
' come from the grid helper methods. Most builders create one object, store named content controls
' in their page fields, and append children through IParserAccessor in render order, while
' template controls are rebuilt for each grid item. Shared fields, filled once per application
' domain, hold the dependency list and the optional reflected tracing helpers that the builders
' report to.
Imports System.Globalization
Imports System.Reflection
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Namespace ASP
    ''' <summary>
    ''' Page class for RENVAREL_Products.aspx. It assembles the search panes, the product grid with its
    ''' toolbar and custom pager, and the inline client script. It sits on top of RENVAREL_Products and
    ''' the Results.master layout.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class renvarel_products_aspx
        Inherits RENVAREL_Products

        ''' <summary>
        ''' These three fields are shared by every request to this page. The first instance
        ''' constructed fills them, and later instances reuse them as they are.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Read only by the SetStringResourcePointer call in FrameworkInitialize. The three
        ''' WriteUTF8ResourceString calls in the script render then copy their spans out of whatever
        ''' that call attached.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Filled from the four virtual paths by the first constructor, then handed unchanged to
        ''' AddWrappedFileDependencies by every instance in FrameworkInitialize. The paths are
        ''' therefore converted once per application domain rather than once per request.
        ''' </summary>
        Private Shared __fileDependencies As Object
        ''' <summary>
        ''' Each of these resolves to Nothing when the tracing assembly cannot be loaded. The three
        ''' trace wrappers below then do nothing, so the page renders the same with or without it.
        ''' </summary>
        Private Shared __PageInspector_SetTraceDataMethod As MethodInfo = __PageInspector_LoadHelper("SetTraceData")
        ''' <summary>
        ''' Shared field initializers run once, when the class is first used and before any
        ''' constructor. Each of the three reflection lookups is therefore done at most once per
        ''' application domain, and every request reuses its result.
        ''' </summary>
        Private Shared __PageInspector_BeginRenderTracingMethod As MethodInfo = __PageInspector_LoadHelper("BeginRenderTracing")
        ''' <summary>
        ''' The three method lookups are independent. A helper type that exposes some of the methods
        ''' but not others leaves only the missing ones Nothing, and only the matching wrappers
        ''' become no-ops.
        ''' </summary>
        Private Shared __PageInspector_EndRenderTracingMethod As MethodInfo = __PageInspector_LoadHelper("EndRenderTracing")

        ''' <summary>
        ''' Runs for each request, since every request gets a new page instance. The virtual path
        ''' and the timeout are set on every instance, while the shared resource and dependency list
        ''' are filled only by the first one.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            ' "~/" URLs on this page and the dependency list below resolve against this path.
            Me.AppRelativeVirtualPath = "~/RENVAREL_Products.aspx"
            ' The resource and the dependency list are read only once, guarded by __initialized.
            If Not renvarel_products_aspx.__initialized Then
                ' This assignment is inside the once-only block, so the value given here is the
                ' one every later instance passes to SetStringResourcePointer.
                renvarel_products_aspx.__stringResource = Nothing
                ' The page is rebuilt when any of these files changes: the markup, the master
                ' page, or either code file.
                Dim dependencies As String() = New String() {"~/RENVAREL_Products.aspx", "~/Results.master", "~/Results.master.vb", "~/RENVAREL_Products.aspx.vb"}
                ' The paths are converted once into the wrapped form that
                ' AddWrappedFileDependencies takes. Each later request reuses the stored object
                ' instead of converting the same four strings again.
                renvarel_products_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                ' The flag is set after both fields are assigned. From then on, any later
                ' constructor in the same application domain skips the block and relies on the
                ' stored values.
                renvarel_products_aspx.__initialized = True
            End If
            ' ScriptTimeout is in seconds. 30,000,000 / 86,400 is about 347 days, so long exports
            ' and searches are not cut off by the request timeout. ASP.NET honours this value only
            ' when debug compilation is off.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False means handlers such as Page_Load are not attached by name. Every page
        ''' event handler has to be wired with Handles or AddHandler.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Builds the single line break that is the whole content of the "head" placeholder.
        ''' TemplateControl points at this page, so the literal is tied to this page even though it
        ''' renders inside the master page's head.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf)
            ctrl.TemplateControl = Me
            ' The array is handed to the tracing helper unchanged. When the helper was not found,
            ' the array is built and dropped and the literal is returned as is; the same holds for
            ' every SetTraceData call below.
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 358, 2, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Finds the helper by its full assembly-qualified name with throwOnError set to False. A
        ''' missing assembly or type gives Nothing rather than an exception.
        ''' </summary>
        Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As MethodInfo
            ' The last argument turns off case-insensitive matching. The assembly-qualified type
            ' name must therefore match exactly, including the public key token, for any helper to
            ' be found.
            Dim helperType As System.Type = System.Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
            ' One type lookup serves all three fields. If the type is missing, each call here
            ' returns Nothing and all three wrappers do nothing.
            If helperType IsNot Nothing Then
                ' GetMethod also gives Nothing when no public method has that name, so each helper
                ' is optional on its own.
                Return helperType.GetMethod(helperName)
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' The three wrappers call the static helper with the given arguments only when it was
        ''' found; otherwise they return at once.
        ''' </summary>
        Private Sub __PageInspector_SetTraceData(ByVal parameters As Object())
            ' The check reads the shared field on every call, but the field is assigned only by
            ' its initializer. Tracing is therefore either on or off for the life of the
            ' application domain.
            If __PageInspector_SetTraceDataMethod IsNot Nothing Then
                ' A Nothing target invokes the method as a static one. An exception thrown inside
                ' the helper arrives wrapped in a TargetInvocationException and would interrupt
                ' control building or rendering at this point.
                __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        Private Sub __PageInspector_BeginRenderTracing(ByVal parameters As Object())
            ' In the script render, each of the seventeen calls to this wrapper is followed by
            ' exactly one call to the End wrapper with the same writer before the next Begin. The
            ' calls therefore always come in matched pairs.
            If __PageInspector_BeginRenderTracingMethod IsNot Nothing Then
                __PageInspector_BeginRenderTracingMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        ''' <summary>
        ''' Receives only the writer; which span it ends is left to the helper. This is why the
        ''' render method never opens a second Begin before closing the first.
        ''' </summary>
        Private Sub __PageInspector_EndRenderTracing(ByVal parameters As Object())
            If __PageInspector_EndRenderTracingMethod IsNot Nothing Then
                __PageInspector_EndRenderTracingMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        ''' <summary>
        ''' Runs when the content template registered under "head" is instantiated, which happens as
        ''' the master page fills its placeholder, not while __BuildControlTree runs.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent1(ByVal __ctrl As Control)
            Dim literal As LiteralControl = __BuildControl__control2()
            ' Control exposes AddParsedSubObject only through the IParserAccessor interface, hence
            ' the cast. For a plain container it appends the child to Controls, so the order of
            ' calls here is the render order.
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(literal)
        End Sub

        ''' <summary>
        ''' Whitespace at the start of ContentPlaceHolder1, before the script block. These
        ''' whitespace-only literals mirror the markup's line breaks and indentation; they add text
        ''' nodes but no tags.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "    ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 461, 6, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadCodeBlock1() As RadCodeBlock
            ' The script lives in a RadCodeBlock so that its render delegate is attached to this
            ' block and not to the content placeholder. ASP.NET refuses to add controls to a
            ' container that renders through code blocks, and the AJAX controls need to change the
            ' surrounding tree.
            Dim ctrl As New RadCodeBlock()
            ' Every named control built directly in the content is stored in its page field as
            ' soon as it exists. Controls built inside grid templates get no page field and are
            ' reached through their grid item.
            RadCodeBlock1 = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "RadCodeBlock1"
            ' The code block renders through __RenderRadCodeBlock1 instead of child controls. The
            ' script therefore takes the controls' client IDs as they are at render time, also
            ' when the block is re-rendered by an AJAX update.
            ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderRadCodeBlock1))
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 467, 2554, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Writes one inline script made of fixed text pieces with control IDs written between
        ''' them. The IDs come from the controls because the master page's naming containers prefix
        ''' them, so the markup IDs would not match in the browser. The write calls must stay in
        ''' this order or the script text breaks apart.
        ''' </summary>
        Private Sub __RenderRadCodeBlock1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            ' The first span opens the script element and starts pageLoad, ending in the middle of
            ' a $find(" call. The next write therefore has to be a bare ID with no quotes of its
            ' own.
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Products.aspx", 523, 164, True})
            ' The script defines pageLoad, which runs in the browser after every full or partial
            ' page load. It keeps a reference to the grid in tableView.
            __w.Write(vbCrLf & vbCrLf & "        <script type=""text/javascript"">" & vbCrLf & vbCrLf &
                      "            var tableView = null;" & vbCrLf &
                      "            function pageLoad(sender, args) {" & vbCrLf &
                      "                tableView = $find(""")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Products.aspx", 687, 24, False})
            ' ClientID is the DOM id that $find needs to reach the grid's client object.
            __w.Write(RadGrid1.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            ' The text written after the grid's UniqueID starts with a closing double quote and a
            ' comma. This span therefore has to end with an opening double quote, inside the call
            ' that takes the UniqueID as its first argument.
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Products.aspx", 711, 519, True})
            ' Copies a span of the page's string resource: offset 1790, length 519. These numbers
            ' hold only while the resource content stays as it is; they are not character
            ' positions in this file.
            Me.WriteUTF8ResourceString(__w, 1790, 519, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            ' ClientID and UniqueID differ in their separators. For a control X in naming
            ' container A, the default ClientID reads A_X while UniqueID reads A$X; the postback
            ' call below needs the second form.
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Products.aspx", 1230, 24, False})
            ' UniqueID, not ClientID, is the name a postback must target for the grid to receive
            ' the event argument.
            __w.Write(RadGrid1.UniqueID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Products.aspx", 1254, 174, True})
            ' The postback argument is "RowDblClicked:" followed by the row's ProductCode, for
            ' example "RowDblClicked:A100" for code "A100". getDataKeyValue("ProductCode") works
            ' only because ProductCode is listed in ClientDataKeyNames further down.
            __w.Write(""", ""RowDblClicked:"" + args.getDataKeyValue(""ProductCode""));" & vbCrLf &
                      "            }" & vbCrLf & vbCrLf &
                      "            function CloseSearchPanes(sender, args) {" & vbCrLf &
                      "                var slidingZone = $find(""")
            ' This literal ends pageLoad, starts CloseSearchPanes and leaves it inside a $find("
            ' call. The sliding zone's client ID written next becomes that call's argument.
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Products.aspx", 1428, 31, False})
            ' The sliding zone is looked up by its rendered client ID, like the other controls in
            ' this script.
            __w.Write(RadSlidingZone1.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            ' The span after the zone's ID must close that $find call and end with a new open
            ' quote for the splitter's ID, because the next write is the bare ClientID of
            ' RadSplitter1.
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Products.aspx", 1459, 378, True})
            ' The three resource spans are contiguous: 1790 + 519 = 2309, where this one starts,
            ' and 2309 + 378 = 2687, where the third starts. Together they read one unbroken run
            ' of the resource, in order.
            Me.WriteUTF8ResourceString(__w, 2309, 378, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Products.aspx", 1837, 28, False})
            ' The splitter's client ID is written here in the same way, between two fixed text
            ' pieces.
            __w.Write(RadSplitter1.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Products.aspx", 1865, 46, True})
            ' Closes the call that received the splitter's ID and opens another $find(" for the
            ' sliding zone. RadSlidingZone1's client ID therefore appears twice in the script,
            ' once for each lookup.
            __w.Write(""");" & vbCrLf & "                var slidingZone = $find(""")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Products.aspx", 1911, 31, False})
            ' Both zone lookups take RadSlidingZone1's ClientID, so they reach the same client
            ' object.
            __w.Write(RadSlidingZone1.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Products.aspx", 1942, 39, True})
            ' These short literals all have the same shape: close the previous call with ");",
            ' then declare the next variable with an open $find(". The zone, the pane and the grid
            ' therefore land in slidingZone, pane and grid, in that order.
            __w.Write(""");" & vbCrLf & "                var pane = $find(""")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Products.aspx", 1981, 24, False})
            ' RadPane2 is the pane that holds the grid.
            __w.Write(RadPane2.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Products.aspx", 2005, 39, True})
            ' This local grid variable is separate from the page-level tableView set in pageLoad,
            ' although both are looked up with the same ClientID.
            __w.Write(""");" & vbCrLf & "                var grid = $find(""")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Products.aspx", 2044, 24, False})
            __w.Write(RadGrid1.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Products.aspx", 2068, 813, True})
            ' The third span, length 813 from offset 2687, runs on from the grid's ID to the point
            ' where the ajax manager's ID is needed. The last position it reads is 2687 + 813 - 1
            ' = 3499.
            Me.WriteUTF8ResourceString(__w, 2687, 813, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Products.aspx", 2881, 31, False})
            ' The ajax manager's client ID goes into the final statement.
            __w.Write(RadAjaxManager1.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            ' The closing literal begins with a single quote. The resource span before the ajax
            ' manager's ID therefore has to open that string with a single quote, not a double
            ' one, for the script to parse.
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Products.aspx", 2912, 86, True})
            ' The closing text calls set_enableAJAX(false) on the ajax manager, inside a branch
            ' opened by the preceding resource text. After that call, postbacks from the splitter
            ' reload the full page instead of going through AJAX.
            __w.Write("').set_enableAJAX(false);" & vbCrLf &
                      "                }" & vbCrLf &
                      "            }" & vbCrLf &
                      "        </script>" & vbCrLf & vbCrLf & "    ")
            ' After this last pair, the writer moves on to the whitespace literal that follows the
            ' code block in ContentPlaceHolder1. No part of the script is written outside this
            ' method.
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "    ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3021, 6, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' A persistence setting is a plain object, not a control, so it gets no ID,
        ''' TemplateControl or trace data.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As PersistenceSetting
            Dim setting As New PersistenceSetting()
            ' ControlID must equal the grid's ID "RadGrid1". The persistence manager saves and
            ' restores the layout only of the controls named here.
            setting.ControlID = "RadGrid1"
            Return setting
        End Function

        ''' <summary>
        ''' The collection passed in is the manager's own PersistenceSettings, so the one setting
        ''' added here makes up the whole list of controls that manager keeps.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control5(ByVal __ctrl As Telerik.Web.UI.PersistenceFramework.PersistenceSettingsCollection)
            Dim setting As PersistenceSetting = __BuildControl__control6()
            __ctrl.Add(setting)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadPersistenceManager1() As RadPersistenceManager
            Dim ctrl As New RadPersistenceManager()
            RadPersistenceManager1 = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "RadPersistenceManager1"
            ' The grid is the only control whose state this manager keeps.
            __BuildControl__control5(ctrl.PersistenceSettings)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3027, 240, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "    ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3267, 6, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As AjaxUpdatedControl
            Dim updated As New AjaxUpdatedControl()
            ' The splitter appears as both the AJAX trigger and the updated control. Any AJAX
            ' postback raised inside it re-renders the whole splitter, which covers both search
            ' panes and the grid.
            updated.ControlID = "RadSplitter1"
            ' This must match the loading panel's ID exactly as spelled, "RadAjaxLoadingPane1", or
            ' no loading indicator is shown during updates.
            updated.LoadingPanelID = "RadAjaxLoadingPane1"
            Return updated
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control10(ByVal __ctrl As AjaxUpdatedControlsCollection)
            Dim updated As AjaxUpdatedControl = __BuildControl__control11()
            __ctrl.Add(updated)
        End Sub

        ''' <summary>
        ''' This setting is the only one the manager receives, so it describes every AJAX route the
        ''' manager has. The script's set_enableAJAX(false) call therefore turns all of them off at
        ''' once.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As AjaxSetting
            Dim setting As New AjaxSetting()
            setting.AjaxControlID = "RadSplitter1"
            __BuildControl__control10(setting.UpdatedControls)
            Return setting
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control8(ByVal __ctrl As AjaxSettingsCollection)
            Dim setting As AjaxSetting = __BuildControl__control9()
            __ctrl.Add(setting)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadAjaxManager1() As RadAjaxManager
            Dim ctrl As New RadAjaxManager()
            RadAjaxManager1 = ctrl
            ctrl.TemplateControl = Me
            ' ApplyStyleSheetSkin runs before any property is assigned, so explicit values set
            ' afterwards, such as the ID and the client event, win over values from the theme's
            ' skin. Each skinned control on this page calls it first in the same way.
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadAjaxManager1"
            ' "onRequestStart" names a browser function that runs before each AJAX request the
            ' manager sends. A function with that name has to exist in the page script.
            ctrl.ClientEvents.OnRequestStart = "onRequestStart"
            __BuildControl__control8(ctrl.AjaxSettings)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3273, 471, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "    ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3744, 6, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "    ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3819, 6, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadAjaxLoadingPane1() As RadAjaxLoadingPanel
            Dim ctrl As New RadAjaxLoadingPanel()
            RadAjaxLoadingPane1 = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadAjaxLoadingPane1"
            Dim literal As LiteralControl = __BuildControl__control13()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3750, 105, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Opens the div with id Div1, which the last literal of ContentPlaceHolder1 closes with a
        ''' bare &lt;/div&gt;. The two literals must change together, or every control between them
        ''' loses its container. Div1 keeps that exact id in the browser because it is plain markup,
        ''' not a server control.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "    <div id=""Div1"">" & vbCrLf &
                "        <br />" & vbCrLf &
                "        <div style=""left: 35px; position: absolute"">" & vbCrLf &
                "            <table cellspacing=""2"" cellpadding=""1"" border=""0"">" & vbCrLf &
                "                <tr>" & vbCrLf &
                "                    <td>" & vbCrLf &
                "                        <b>Products & Pricing Data Management Center</b>" & vbCrLf &
                "                    </td>" & vbCrLf &
                "                </tr>" & vbCrLf &
                "                <tr>" & vbCrLf &
                "                </tr>" & vbCrLf &
                "            </table>" & vbCrLf &
                "        </div>" & vbCrLf &
                "        <br />" & vbCrLf &
                "        ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3855, 436, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLabel2() As Label
            ' With no Text set, the label renders an empty span carrying the class, the bold
            ' weight and the red colour. It takes up no visible space until server code gives it
            ' text.
            Dim ctrl As New Label()
            Label2 = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Label2"
            ' Label2 has no text here; it is a bold red line above the splitter.
            ctrl.CssClass = "ValroRixText"
            ctrl.Font.Bold = True
            ctrl.ForeColor = System.Drawing.Color.Red
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4291, 104, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As LiteralControl
            ' A line break between Label2 and the splitter, which is everything that separates the
            ' two in the output.
            Dim ctrl As New LiteralControl(vbCrLf & "        <br />" & vbCrLf & "        ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4395, 26, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4517, 14, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4590, 18, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                    ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4687, 22, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                        ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4832, 26, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As LiteralControl
            ' Opens the 70 % wide search table that __BuildControl__control27 closes. It ends
            ' inside the right-hand cell of the second row, which is where lblErrors is placed
            ' next.
            Dim ctrl As New LiteralControl(vbCrLf &
                "                            <table cellspacing=""2"" cellpadding=""1"" border=""0"" width=""70%"">" & vbCrLf &
                "                                <tr>" & vbCrLf &
                "                                    <td width=""10%"">" & vbCrLf &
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
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4904, 637, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As LiteralControl
            ' This is placeholder text. Because lblErrors starts hidden, the text shows only if
            ' the label is made visible without new text being assigned.
            Dim ctrl As New LiteralControl("Errors will appear here")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5696, 23, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblErrors() As Label
            Dim ctrl As New Label()
            lblErrors = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblErrors"
            ctrl.Font.Bold = True
            ctrl.ForeColor = System.Drawing.Color.Red
            ' FontUnit.Smaller is relative, one size step below the font the label inherits, so
            ' the message scales with the surrounding text.
            ctrl.Font.Size = FontUnit.Smaller
            ' lblErrors is hidden on first render.
            ctrl.Visible = False
            ' Because Visible is False on the server, no span for this label is sent to the
            ' browser at all. Client script cannot reveal it; showing it takes Visible = True
            ' during a later request.
            Dim literal As LiteralControl = __BuildControl__control21()
            Dim parser As IParserAccessor = ctrl
            ' Label turns a lone parsed literal into its Text property rather than keeping a child
            ' control. "Errors will appear here" therefore becomes the initial Text, and any later
            ' Text assignment replaces it.
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5541, 190, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As LiteralControl
            ' Closes the error cell and starts the Product Code row, leaving the right-hand cell
            ' open for txtProductCode. The same close-row, open-row pattern repeats for the
            ' description and the product line.
            Dim ctrl As New LiteralControl(vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                                <tr>" & vbCrLf &
                "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf &
                "                                        Product Code" & vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                    <td>" & vbCrLf &
                "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5731, 391, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' The box's value comes back on each postback from the posted form field under its
        ''' UniqueID, independent of view state, so server code reads it through
        ''' txtProductCode.Text.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtProductCode() As TextBox
            Dim ctrl As New TextBox()
            txtProductCode = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtProductCode"
            ctrl.CssClass = "ValroRixTextBox"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6122, 86, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                                <tr>" & vbCrLf &
                "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf &
                "                                        Product Description" & vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                    <td>" & vbCrLf &
                "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6208, 398, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtProductDesc() As TextBox
            ' Same class as txtProductCode; only the ID tells the two apart on the server.
            Dim ctrl As New TextBox()
            txtProductDesc = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtProductDesc"
            ctrl.CssClass = "ValroRixTextBox"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6606, 86, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                                <tr>" & vbCrLf &
                "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf &
                "                                        Product Line" & vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                    <td>" & vbCrLf &
                "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6692, 391, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlddlProductLine() As DropDownList
            ' With DataSourceID set, the list binds itself before rendering on the first request.
            ' With view state on, it restores its items from view state on postbacks, so no
            ' explicit DataBind call is needed.
            Dim ctrl As New DropDownList()
            ddlProductLine = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ddlProductLine"
            ctrl.CssClass = "ValroRixTextBox"
            ' A fixed 210 px width stops the list from growing to the width of its longest "Code -
            ' Description" entry.
            ctrl.Width = New Unit(210.0R, UnitType.Pixel)
            ' The list fills from SqlProductLine by control ID. DataTextField and DataValueField
            ' must match the column aliases in that query's SELECT, Description and Code.
            ctrl.DataSourceID = "SqlProductLine"
            ctrl.DataTextField = "Description"
            ctrl.DataValueField = "Code"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7083, 277, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As LiteralControl
            ' After the product line row, this literal adds an empty spacer row and opens the
            ' right-aligned cell that holds the Apply button.
            Dim ctrl As New LiteralControl(vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                                <tr>" & vbCrLf &
                "                                    <td>" & vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                                <tr>" & vbCrLf &
                "                                    <td align=""right"">" & vbCrLf &
                "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7360, 380, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlcmdSearchBasic() As Button
            ' A Button submits the whole form, so the code, description and product line values
            ' arrive with the click. cmdResetBasic submits the same values and is told apart only
            ' by its ID.
            Dim ctrl As New Button()
            cmdSearchBasic = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cmdSearchBasic"
            ctrl.CssClass = "ValroRixText"
            ' The search buttons post back normally. Inside the splitter, that postback goes
            ' through the ajax manager.
            ctrl.Text = "Apply"
            ctrl.ToolTip = "Apply Standard Search Filter"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7740, 167, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                    <td>" & vbCrLf &
                "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7907, 127, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlcmdResetBasic() As Button
            Dim ctrl As New Button()
            cmdResetBasic = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cmdResetBasic"
            ctrl.CssClass = "ValroRixText"
            ctrl.Text = "Clear Search Options"
            ctrl.ToolTip = "Reset Standard Search Parameters"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8034, 185, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As LiteralControl
            ' Closes the table opened by __BuildControl__control20. The data source added right
            ' after renders no markup, so it adds nothing visible between this literal and the end
            ' of the panel.
            Dim ctrl As New LiteralControl(vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                            </table>" & vbCrLf &
                "                            ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8219, 150, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlSqlProductLine() As SqlDataSource
            Dim ctrl As New SqlDataSource()
            SqlProductLine = ctrl
            ' In a UNION, the result's column names come from the first SELECT. The aliases Code
            ' and Description given there are what ddlProductLine's DataValueField and
            ' DataTextField bind to; the second SELECT only has to match them by position.
            ctrl.ID = "SqlProductLine"
            ' The first SELECT adds a row with an empty code and description. The empty string
            ' sorts before any other code, so it comes first and the list opens with no product
            ' line chosen. UNION also drops duplicate rows. Each other entry reads "Code -
            ' Description", for example code "10" with "Widgets" shows "10 - Widgets". With SQL
            ' Server's default settings, a NULL Code or Description makes the whole display text
            ' NULL.
            ctrl.SelectCommand = "SELECT '' as Code, '' as Description UNION SELECT Code, Code + ' - ' + Description as Description FROM Lookup_ProductCategories ORDER By Code"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8369, 262, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                        ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8631, 26, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' The panel's children are appended in the listed order, which is the render order. Each
        ''' literal supplies the table markup around the control that follows it, so none of them
        ''' can be moved on its own.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlpnlBasicSearch() As Panel
            Dim ctrl As New Panel()
            pnlBasicSearch = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "pnlBasicSearch"
            Dim literal As LiteralControl = __BuildControl__control20()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(literal)
            ' lblErrors goes into the second row's right-hand cell, below the "Enter Standard
            ' Search Criteria" heading row.
            parser.AddParsedSubObject(__BuildControllblErrors())
            parser.AddParsedSubObject(__BuildControl__control22())
            parser.AddParsedSubObject(__BuildControltxtProductCode())
            parser.AddParsedSubObject(__BuildControl__control23())
            parser.AddParsedSubObject(__BuildControltxtProductDesc())
            parser.AddParsedSubObject(__BuildControl__control24())
            parser.AddParsedSubObject(__BuildControlddlProductLine())
            parser.AddParsedSubObject(__BuildControl__control25())
            parser.AddParsedSubObject(__BuildControlcmdSearchBasic())
            parser.AddParsedSubObject(__BuildControl__control26())
            parser.AddParsedSubObject(__BuildControlcmdResetBasic())
            parser.AddParsedSubObject(__BuildControl__control27())
            ' SqlProductLine is added inside the same panel as ddlProductLine. The DataSourceID
            ' lookup searches from the list's naming container, so the two must stay in a common
            ' container.
            parser.AddParsedSubObject(__BuildControlSqlProductLine())
            parser.AddParsedSubObject(__BuildControl__control28())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4858, 3811, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                    ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8669, 22, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadSlidingPane1() As RadSlidingPane
            ' Title is the text on this pane's tab in the sliding zone; the 400 px width is the
            ' pane's size when it slides open.
            Dim ctrl As New RadSlidingPane()
            RadSlidingPane1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadSlidingPane1"
            ctrl.Title = "Standard Search"
            ctrl.Width = New Unit(400.0R, UnitType.Pixel)
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control19())
            ' pnlBasicSearch is the pane's real content; the two whitespace literals around it
            ' only pad the markup.
            parser.AddParsedSubObject(__BuildControlpnlBasicSearch())
            parser.AddParsedSubObject(__BuildControl__control29())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4709, 4007, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                    ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8716, 22, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                        ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8861, 26, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As LiteralControl
            ' Opens the named-search table that __BuildControl__control34 closes. It ends inside a
            ' right-aligned, non-wrapping cell, where ddlNamedSearch goes.
            Dim ctrl As New LiteralControl(vbCrLf &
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
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8933, 652, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlddlNamedSearch() As DropDownList
            Dim ctrl As New DropDownList()
            ddlNamedSearch = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ddlNamedSearch"
            ctrl.CssClass = "ValroRixTextBox"
            ' The list shows QueryID and posts RowID. Whatever query feeds SqlNamedSearch must
            ' return both columns.
            ctrl.DataTextField = "QueryID"
            ctrl.DataValueField = "RowID"
            ctrl.DataSourceID = "SqlNamedSearch"
            ' A 100 % width makes the list fill its table cell, unlike the fixed 210 px of
            ' ddlProductLine, so its size follows the 400 px pane.
            ctrl.Width = New Unit(100.0R, UnitType.Percentage)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 9585, 273, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                                <tr>" & vbCrLf &
                "                                    <td>" & vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                    <td nowrap=""nowrap"">" & vbCrLf &
                "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 9858, 305, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlcmdSearchNamed() As Button
            Dim ctrl As New Button()
            cmdSearchNamed = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cmdSearchNamed"
            ctrl.Text = "Apply"
            ' This Apply button uses ValroRixEditButton, while both standard-search buttons use
            ' ValroRixText. The tool tips tell the two Apply buttons apart for the user.
            ctrl.CssClass = "ValroRixEditButton"
            ctrl.ToolTip = "Apply Named Search"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10163, 163, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control34() As LiteralControl
            ' Two non-breaking spaces pad the button from the cell edge before the row and the
            ' table close.
            Dim ctrl As New LiteralControl("&nbsp;&nbsp;" & vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                            </table>" & vbCrLf &
                "                            ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10326, 162, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlSqlNamedSearch() As SqlDataSource
            Dim ctrl As New SqlDataSource()
            SqlNamedSearch = ctrl
            ' Only the ID is set here. ddlNamedSearch binds through this source by that ID, so the
            ' command and connection it runs with must be given to it before the list data-binds.
            ctrl.ID = "SqlNamedSearch"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10488, 74, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control35() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                        ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10562, 26, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlpnlNamedSearch() As Panel
            ' Same rule as pnlBasicSearch: literals and controls alternate in render order and
            ' must keep that order for the table markup to stay well formed. SqlNamedSearch sits
            ' in this panel with ddlNamedSearch, so the DataSourceID lookup finds it.
            Dim ctrl As New Panel()
            pnlNamedSearch = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "pnlNamedSearch"
            Dim literal As LiteralControl = __BuildControl__control32()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(literal)
            parser.AddParsedSubObject(__BuildControlddlNamedSearch())
            parser.AddParsedSubObject(__BuildControl__control33())
            parser.AddParsedSubObject(__BuildControlcmdSearchNamed())
            parser.AddParsedSubObject(__BuildControl__control34())
            parser.AddParsedSubObject(__BuildControlSqlNamedSearch())
            parser.AddParsedSubObject(__BuildControl__control35())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8887, 1713, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control36() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                    ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10600, 22, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadSlidingPane2() As RadSlidingPane
            Dim ctrl As New RadSlidingPane()
            RadSlidingPane2 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadSlidingPane2"
            ctrl.Title = "Advanced Search"
            ' Both sliding panes are 400 px wide, so switching between the two tabs covers the
            ' same strip of the grid.
            ctrl.Width = New Unit(400.0R, UnitType.Pixel)
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control31())
            parser.AddParsedSubObject(__BuildControlpnlNamedSearch())
            parser.AddParsedSubObject(__BuildControl__control36())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8738, 1909, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control37() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10647, 18, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadSlidingZone1() As RadSlidingZone
            Dim ctrl As New RadSlidingZone()
            RadSlidingZone1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadSlidingZone1"
            ' The panes open when their tab is clicked, not on mouse-over. This lets
            ' CloseSearchPanes decide when they collapse.
            ctrl.ClickToOpen = True
            Dim literal As LiteralControl = __BuildControl__control18()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(literal)
            ' Panes are added in the order of their tabs, so Standard Search comes before Advanced
            ' Search.
            parser.AddParsedSubObject(__BuildControlRadSlidingPane1())
            parser.AddParsedSubObject(__BuildControl__control30())
            parser.AddParsedSubObject(__BuildControlRadSlidingPane2())
            parser.AddParsedSubObject(__BuildControl__control37())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4608, 6082, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control38() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10690, 14, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadPane1() As RadPane
            Dim ctrl As New RadPane()
            RadPane1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadPane1"
            ' The 25 px pane holds only the sliding zone's tabs. The search panes slide out over
            ' the grid pane instead of taking space from it.
            ctrl.Width = New Unit(25.0R, UnitType.Pixel)
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control17())
            ' The sliding zone is this pane's only control, so RadPane1 serves as the strip at the
            ' splitter's left edge that holds the zone's tabs.
            parser.AddParsedSubObject(__BuildControlRadSlidingZone1())
            parser.AddParsedSubObject(__BuildControl__control38())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4531, 6191, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control39() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10722, 14, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control40() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10799, 18, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control41(ByVal __ctrl As GridGroupingSettings)
            ' Filter comparisons on the grid ignore case, so "abc" and "ABC" match the same rows.
            __ctrl.CaseSensitive = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control44() As LiteralControl
            ' Opens the padded div that wraps the whole command item. __BuildControl__control66
            ' closes it, so the five buttons, their spacers and the toolbar all sit inside it.
            Dim ctrl As New LiteralControl(vbCrLf &
                "                            <div style=""padding: 5px;"">" & vbCrLf &
                "                                ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 11552, 91, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control46(ByVal __ctrl As RadButtonIcon)
            ' The icon URL is app-relative: "~/" resolves against the application root, so the
            ' same path works wherever the page sits. Each of the five buttons sets a 25 by 25 px
            ' icon box in the same way.
            __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/document_add_16x16.png"
            __ctrl.PrimaryIconHeight = New Unit(25.0R, UnitType.Pixel)
            __ctrl.PrimaryIconWidth = New Unit(25.0R, UnitType.Pixel)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control45() As RadButton
            Dim ctrl As New RadButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ' No page field is assigned, because the button is created each time the grid
            ' instantiates its command item. Server code finds it through that item, for example
            ' with FindControl("cmdNew").
            ctrl.ID = "cmdNew"
            ' A RadButton inside the grid's command item passes its CommandName to the grid's
            ' ItemCommand event. "New", "ExportExcel", "ExportPDF", "SaveSettings" and
            ' "ClearSettings" are the names the handler sees, so they must not change
            ' independently of it.
            ctrl.CommandName = "New"
            ctrl.Text = "Add a New Product"
            ctrl.ToolTip = "Add a New Product"
            __BuildControl__control46(ctrl.Icon)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 11643, 356, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control47() As LiteralControl
            ' Spacing between the buttons alternates. Eight non-breaking spaces follow Add, Export
            ' to PDF and Clear Grid Settings; four separate the two export buttons and the two
            ' settings buttons.
            Dim ctrl As New LiteralControl(vbCrLf &
                "                                &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
                "                                ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 11999, 116, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control49(ByVal __ctrl As RadButtonIcon)
            __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/export_excel_16x16.png"
            __ctrl.PrimaryIconHeight = New Unit(25.0R, UnitType.Pixel)
            __ctrl.PrimaryIconWidth = New Unit(25.0R, UnitType.Pixel)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control48() As RadButton
            Dim ctrl As New RadButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cmdExportExcel"
            ' The grid's built-in export commands are named ExportToExcel and ExportToPdf, so
            ' "ExportExcel" does not start an export by itself. The grid only passes it on to
            ' ItemCommand.
            ctrl.CommandName = "ExportExcel"
            ctrl.Text = "Export to Excel"
            ctrl.ToolTip = "Export to Excel"
            __BuildControl__control49(ctrl.Icon)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12115, 368, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control50() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "                                &nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
                "                                ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12483, 92, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control52(ByVal __ctrl As RadButtonIcon)
            __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/export_acrobat_16x16.png"
            __ctrl.PrimaryIconHeight = New Unit(25.0R, UnitType.Pixel)
            __ctrl.PrimaryIconWidth = New Unit(25.0R, UnitType.Pixel)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control51() As RadButton
            Dim ctrl As New RadButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cmdExportPDF"
            ' Like ExportExcel, "ExportPDF" is not one of the grid's built-in command names, so
            ' the grid passes it on to ItemCommand unchanged. The PDF page size in the export
            ' settings matters only once an export is started for it.
            ctrl.CommandName = "ExportPDF"
            ctrl.Text = "Export to PDF"
            ctrl.ToolTip = "Export to PDF"
            __BuildControl__control52(ctrl.Icon)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12575, 362, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control53() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "                                &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
                "                                ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12937, 116, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control55(ByVal __ctrl As RadButtonIcon)
            __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/save_workspace_16x16.png"
            __ctrl.PrimaryIconHeight = New Unit(25.0R, UnitType.Pixel)
            __ctrl.PrimaryIconWidth = New Unit(25.0R, UnitType.Pixel)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control54() As RadButton
            Dim ctrl As New RadButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cmdSaveSettings"
            ' SaveSettings and ClearSettings, like the export names, reach ItemCommand as plain
            ' command names with no CommandArgument.
            ctrl.CommandName = "SaveSettings"
            ctrl.Text = "Save Grid Settings"
            ctrl.ToolTip = "Save Grid Settings"
            __BuildControl__control55(ctrl.Icon)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 13053, 378, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control56() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "                                &nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
                "                                ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 13431, 92, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control58(ByVal __ctrl As RadButtonIcon)
            __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/clear_16x16.png"
            __ctrl.PrimaryIconHeight = New Unit(25.0R, UnitType.Pixel)
            __ctrl.PrimaryIconWidth = New Unit(25.0R, UnitType.Pixel)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control57() As RadButton
            Dim ctrl As New RadButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cmdClearSettings"
            ctrl.CommandName = "ClearSettings"
            ctrl.Text = "Clear Grid Settings"
            ctrl.ToolTip = "Clear Grid Settings"
            __BuildControl__control58(ctrl.Icon)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 13523, 373, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control59() As LiteralControl
            Dim ctrl As New LiteralControl("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
                "                                ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 13896, 82, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control64() As RadToolBarButton
            Dim ctrl As New RadToolBarButton()
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.Text = "Attach & View BelnoRen Docs"
            ctrl.ImageUrl = "~/IMAGES/RENVAREL/folder_open_16x16.png"
            ' CommandName is what server code receives for this entry when the toolbar posts back;
            ' the button text can change without affecting it.
            ctrl.CommandName = "SV_Docs"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 14422, 159, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control65() As RadToolBarButton
            Dim ctrl As New RadToolBarButton()
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.Text = "Enter & View BelnoRen Notes"
            ctrl.ImageUrl = "~/IMAGES/RENVAREL/notepad_16x16.png"
            ctrl.CommandName = "SV_Notes"
            ' The notes entry exists but starts hidden; only the documents entry shows in the
            ' drop-down.
            ctrl.Visible = False
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 14631, 171, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control63(ByVal __ctrl As RadToolBarButtonCollection)
            Dim docsButton As RadToolBarButton = __BuildControl__control64()
            __ctrl.Add(docsButton)
            Dim notesButton As RadToolBarButton = __BuildControl__control65()
            __ctrl.Add(notesButton)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control62() As RadToolBarDropDown
            ' The drop-down has no CommandName of its own; only its two buttons send commands.
            ' With the notes button hidden as built, the documents button is the only one that can
            ' be clicked.
            Dim ctrl As New RadToolBarDropDown()
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.Text = "BelnoRen"
            ctrl.ForeColor = System.Drawing.Color.Green
            ctrl.ImageUrl = "~/IMAGES/RENVAREL/BelnoRen_Icon_16x16.png"
            __BuildControl__control63(ctrl.Buttons)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 14201, 728, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control61(ByVal __ctrl As RadToolBarItemCollection)
            Dim dropDown As RadToolBarDropDown = __BuildControl__control62()
            __ctrl.Add(dropDown)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control60() As RadToolBar
            ' rtbSV is built inside the command item template, like the RadButtons. It therefore
            ' has no page field and is found by its ID through the command item.
            Dim ctrl As New RadToolBar()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "rtbSV"
            ' A toolbar click posts back with the button's CommandName ("SV_Docs" or "SV_Notes").
            ' onToolBarClientButtonClicking runs first in the browser and can cancel the click
            ' before it posts.
            ctrl.AutoPostBack = True
            ctrl.Visible = True
            ctrl.OnClientButtonClicking = "onToolBarClientButtonClicking"
            __BuildControl__control61(ctrl.Items)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 13978, 1052, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control66() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "                            </div>" & vbCrLf &
                "                        ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 15030, 62, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control43(ByVal __ctrl As Control)
            ' Runs each time the grid instantiates its command item. Children are appended in
            ' render order, starting with the div opened by __BuildControl__control44 and ending
            ' with the literal that closes it.
            Dim literal As LiteralControl = __BuildControl__control44()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(literal)
            parser.AddParsedSubObject(__BuildControl__control45())
            parser.AddParsedSubObject(__BuildControl__control47())
            parser.AddParsedSubObject(__BuildControl__control48())
            parser.AddParsedSubObject(__BuildControl__control50())
            parser.AddParsedSubObject(__BuildControl__control51())
            parser.AddParsedSubObject(__BuildControl__control53())
            parser.AddParsedSubObject(__BuildControl__control54())
            parser.AddParsedSubObject(__BuildControl__control56())
            parser.AddParsedSubObject(__BuildControl__control57())
            parser.AddParsedSubObject(__BuildControl__control59())
            parser.AddParsedSubObject(__BuildControl__control60())
            parser.AddParsedSubObject(__BuildControl__control66())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control68() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                            ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 15565, 30, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control70() As LiteralControl
            ' Opens the first of three left-floated pager divs. This one holds the "Page size:"
            ' text and the combo; __BuildControl__control72 closes it and opens the second.
            Dim ctrl As New LiteralControl(vbCrLf &
                "                                <div style=""margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;"">" & vbCrLf &
                "                                    <span style=""margin-right: 3px;"">Page size:</span>" & vbCrLf &
                "                                    ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 15677, 255, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control71() As RadComboBox
            Dim ctrl As New RadComboBox()
            ctrl.ApplyStyleSheetSkin(Me)
            ' RadComboBox1 is unique only inside its pager item. Like the other template controls,
            ' it has no page field and is reached through that item.
            ctrl.ID = "RadComboBox1"
            ' Inline style set as an attribute; it spaces the page-size combo from the buttons
            ' after it.
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "margin-right: 20px;")
            ' The 40 px width is narrow because the offered sizes, 10 to 50, have at most two
            ' digits.
            ctrl.Width = New Unit(40.0R, UnitType.Pixel)
            ' Changing the page size is handled in the browser by
            ' RadComboBox1_SelectedIndexChanged, not by a server event.
            ctrl.OnClientSelectedIndexChanged = "RadComboBox1_SelectedIndexChanged"
            ' DataBinding on the combo fires when the grid binds the pager item. The list and its
            ' selection are therefore refreshed on every grid rebind, not only on the first
            ' request.
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control71
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 15932, 440, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Binds the page-size combo each time the pager row data-binds. The choices are fixed, and
        ''' the selection mirrors the grid's current page size.
        ''' </summary>
        Public Sub __DataBinding__control71(ByVal sender As Object, ByVal e As EventArgs)
            Dim combo As RadComboBox = CType(sender, RadComboBox)
            ' The cast assumes the template is instantiated inside a grid item. If
            ' BindingContainer were some other control, the cast would throw InvalidCastException,
            ' and a Nothing container would make DataBinder.Eval throw.
            Dim container As GridItem = CType(combo.BindingContainer, GridItem)
            ' The grid's starting PageSize of 15 is in this list. A page size outside these values
            ' cannot be shown as the current choice.
            combo.DataSource = New Object() {10, 15, 20, 25, 30, 35, 40, 45, 50}
            ' PageSize is an integer, so its text form has no separators. 15 becomes "15", which
            ' matches the list entry.
            combo.SelectedValue = Convert.ToString(DataBinder.Eval(container, "Paging.PageSize"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control72() As LiteralControl
            ' Closes the page-size div and opens the second, which holds the four paging buttons,
            ' the page box and the "of N" text.
            Dim ctrl As New LiteralControl(vbCrLf &
                "                                </div>" & vbCrLf &
                "                                <div style=""margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;"">" & vbCrLf &
                "                                    ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 16372, 207, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control73() As Button
            Dim ctrl As New Button()
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Button1"
            ' The "return false" stops the button's own postback. Paging goes only through the
            ' browser function ChangePage('first'); the same holds for the other three pager
            ' buttons.
            ctrl.OnClientClick = "ChangePage('first'); return false;"
            ' CommandName "Page" with argument "First" is the grid's built-in paging command. It
            ' would take effect only if the button posted back, which the client click prevents.
            ctrl.CommandName = "Page"
            ctrl.CommandArgument = "First"
            ' A single space keeps the button from rendering empty; its picture comes from the CSS
            ' classes.
            ctrl.Text = " "
            ctrl.CssClass = "PagerButton FirstPage"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 16579, 268, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control74() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                                    ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 16847, 38, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control75() As Button
            Dim ctrl As New Button()
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Button2"
            ' The client argument 'prev' and the server CommandArgument "Prev" are separate
            ' strings set independently. With the postback suppressed, only the client one is
            ' used.
            ctrl.OnClientClick = "ChangePage('prev'); return false;"
            ctrl.CommandName = "Page"
            ctrl.CommandArgument = "Prev"
            ctrl.Text = " "
            ctrl.CssClass = "PagerButton PrevPage"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 16885, 265, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control76() As LiteralControl
            ' Puts the "Page:" label between the previous-page button and the page number box.
            Dim ctrl As New LiteralControl(vbCrLf &
                "                                    <span style=""vertical-align: middle;"">Page:</span>" & vbCrLf &
                "                                    ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 17150, 126, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control78(ByVal __ctrl As InputClientEvents)
            ' Typing a page number is handled in the browser by txtCurrentPage_ValueChanged.
            __ctrl.OnValueChanged = "txtCurrentPage_ValueChanged"
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control79(ByVal __ctrl As NumberFormatSettings)
            ' Zero decimal digits keep the box to whole page numbers.
            __ctrl.DecimalDigits = 0
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control77() As RadNumericTextBox
            Dim ctrl As New RadNumericTextBox()
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtCurrentPage"
            ' No MinValue or MaxValue is set, so the box itself does not hold the number within
            ' the range from 1 to the page count.
            ctrl.Width = New Unit(30.0R, UnitType.Pixel)
            ctrl.EnabledStyle.HorizontalAlign = WebControls.HorizontalAlign.Center
            __BuildControl__control78(ctrl.ClientEvents)
            __BuildControl__control79(ctrl.NumberFormat)
            ' The handler below sets the box to the current page each time the pager item binds.
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control77
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 17276, 512, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Shows the current page as a one-based number.
        ''' </summary>
        Public Sub __DataBinding__control77(ByVal sender As Object, ByVal e As EventArgs)
            Dim textBox As RadNumericTextBox = CType(sender, RadNumericTextBox)
            ' Same cast rule as for the page-size combo: BindingContainer must be the grid item
            ' that holds the pager template.
            Dim container As GridItem = CType(textBox.BindingContainer, GridItem)
            ' CurrentPageIndex is zero-based, so 1 is added: index 0 shows as page 1, and index 4
            ' as page 5.
            textBox.Value = CDbl(CInt(DataBinder.Eval(container, "Paging.CurrentPageIndex")) + 1)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control80() As DataBoundLiteralControl
            ' Two fixed strings surround one bound value at index 0. A bound index outside 0 stays
            ' invalid while the counts (2, 1) stay as they are.
            Dim ctrl As New DataBoundLiteralControl(2, 1)
            ' Static string 0 opens the span and writes "of" before the bound page count; static
            ' string 1 closes the span after it.
            ctrl.SetStaticString(0, vbCrLf &
                "                                    <span style=""vertical-align: middle;"">of" & vbCrLf &
                "                                        ")
            ctrl.SetStaticString(1, vbCrLf &
                "                                    </span>" & vbCrLf &
                "                                    ")
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control80
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 17788, 172, False})
            Return ctrl
        End Function

        Public Sub __DataBind__control80(ByVal sender As Object, ByVal e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            ' DataBinder.Eval resolves "Paging.PageCount" by reflection at run time, so a
            ' misspelled path fails only when the pager binds, not at compile time. For 37 rows at
            ' 15 per page, PageCount is 3 and the text reads "of 3".
            Dim container As GridItem = CType(literal.BindingContainer, GridItem)
            ' Fills the total page count in "of N".
            literal.SetDataBoundString(0, Convert.ToString(DataBinder.Eval(container, "Paging.PageCount"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control81() As Button
            Dim ctrl As New Button()
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Button3"
            ctrl.OnClientClick = "ChangePage('next'); return false;"
            ctrl.CommandName = "Page"
            ctrl.CommandArgument = "Next"
            ctrl.Text = " "
            ctrl.CssClass = "PagerButton NextPage"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 18043, 265, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control82() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                                    ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 18308, 38, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control83() As Button
            Dim ctrl As New Button()
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Button4"
            ctrl.OnClientClick = "ChangePage('last'); return false;"
            ctrl.CommandName = "Page"
            ctrl.CommandArgument = "Last"
            ctrl.Text = " "
            ctrl.CssClass = "PagerButton LastPage"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 18346, 265, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control84() As DataBoundLiteralControl
            ' Four fixed strings and three bound values give "Item A to B of C". Bound indices 0
            ' to 2 fit between fixed strings 0 to 3.
            Dim ctrl As New DataBoundLiteralControl(4, 3)
            ' Static string 0 closes the second pager div, opens the third and writes "Item"
            ' before the first bound number; static string 3 closes that third div.
            ctrl.SetStaticString(0, vbCrLf &
                "                                </div>" & vbCrLf &
                "                                <div style=""margin: 0px; float: left;"">" & vbCrLf &
                "                                    Item" & vbCrLf &
                "                                    ")
            ctrl.SetStaticString(1, vbCrLf &
                "                                    to" & vbCrLf &
                "                                    ")
            ctrl.SetStaticString(2, vbCrLf &
                "                                    of" & vbCrLf &
                "                                    ")
            ctrl.SetStaticString(3, vbCrLf &
                "                                </div>" & vbCrLf &
                "                                ")
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control84
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 18611, 558, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' FirstIndexInPage and LastIndexInPage are zero-based and inclusive, so 1 is added to
        ''' each. Example: 37 rows, page size 15, third page: indices 30 and 36 show as "Item 31 to
        ''' 37 of 37". DataSourceCount is already a count and is shown as it is.
        ''' </summary>
        Public Sub __DataBind__control84(ByVal sender As Object, ByVal e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As GridItem = CType(literal.BindingContainer, GridItem)
            ' CInt makes the addition numeric before the sum is turned into text. With page size
            ' 10 and 25 rows, the first page gives indices 0 and 9, shown as "Item 1 to 10 of 25".
            literal.SetDataBoundString(0, Convert.ToString(CInt(DataBinder.Eval(container, "Paging.FirstIndexInPage")) + 1, CultureInfo.CurrentCulture))
            literal.SetDataBoundString(1, Convert.ToString(CInt(DataBinder.Eval(container, "Paging.LastIndexInPage")) + 1, CultureInfo.CurrentCulture))
            ' DataSourceCount counts the rows of the whole data source, not of the current page,
            ' so it shows the same number on every page.
            literal.SetDataBoundString(2, Convert.ToString(DataBinder.Eval(container, "Paging.DataSourceCount"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control86() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                                ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 19298, 34, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control85() As Panel
            Dim ctrl As New Panel()
            ctrl.ApplyStyleSheetSkin(Me)
            ' As built here, the panel holds only whitespace and renders as an empty div; its ID
            ' NumericPagerPlaceHolder is how code finds it within the pager item.
            ctrl.ID = "NumericPagerPlaceHolder"
            Dim literal As LiteralControl = __BuildControl__control86()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 19243, 101, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control87() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                            ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 19344, 30, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control69() As Panel
            Dim ctrl As New Panel()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ' The panel wraps the whole pager template. Its children, in order, are the page-size
            ' div, the first and previous buttons, the "Page:" label, the page box with "of N",
            ' the next and last buttons, the item range div and the placeholder panel.
            ctrl.ID = "PagerPanel"
            ' Padding and line height are set as a raw style attribute on the pager panel.
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 6px; line-height: 24px")
            Dim literal As LiteralControl = __BuildControl__control70()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(literal)
            parser.AddParsedSubObject(__BuildControl__control71())
            parser.AddParsedSubObject(__BuildControl__control72())
            parser.AddParsedSubObject(__BuildControl__control73())
            parser.AddParsedSubObject(__BuildControl__control74())
            parser.AddParsedSubObject(__BuildControl__control75())
            parser.AddParsedSubObject(__BuildControl__control76())
            parser.AddParsedSubObject(__BuildControl__control77())
            parser.AddParsedSubObject(__BuildControl__control80())
            parser.AddParsedSubObject(__BuildControl__control81())
            parser.AddParsedSubObject(__BuildControl__control82())
            parser.AddParsedSubObject(__BuildControl__control83())
            parser.AddParsedSubObject(__BuildControl__control84())
            parser.AddParsedSubObject(__BuildControl__control85())
            parser.AddParsedSubObject(__BuildControl__control87())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 15595, 3791, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control88() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                        ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 19386, 26, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control67(ByVal __ctrl As Control)
            ' Runs each time the grid instantiates a pager item. Every control in it is new for
            ' that pager and is reached through the item, not through page fields.
            Dim literal As LiteralControl = __BuildControl__control68()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(literal)
            parser.AddParsedSubObject(__BuildControl__control69())
            parser.AddParsedSubObject(__BuildControl__control88())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control89() As GridRowIndicatorColumn
            Dim column As New GridRowIndicatorColumn()
            ' FilterControlAltText is the alternate text of the column's filter control. The row
            ' indicator column shows no data, and export leaves it out with the other structure
            ' columns.
            column.FilterControlAltText = "Filter RowIndicator column"
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control90() As GridExpandColumn
            Dim column As New GridExpandColumn()
            column.FilterControlAltText = "Filter ExpandColumn column"
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control91(ByVal __ctrl As GridPagerStyle)
            ' The pager stays visible even when all rows fit on one page. The page-size combo in
            ' the pager template stays reachable, so a user can switch back to a larger or smaller
            ' size.
            __ctrl.AlwaysVisible = True
            ' Ten page buttons at most; with more pages, the numeric pager moves through them in
            ' groups.
            __ctrl.PageButtonCount = 10
            __ctrl.Mode = GridPagerMode.NumericPages
            ' The pager sits below the rows while the command item is placed above them, so the
            ' toolbar and the pager never share a row.
            __ctrl.Position = GridPagerPosition.Bottom
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control95() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                                    ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 19733, 38, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control96() As ImageButton
            Dim ctrl As New ImageButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ImageUrl = "~/IMAGES/openfile.gif"
            ctrl.ID = "OpenColumn"
            ' OpenColumn is not a built-in grid command. A click bubbles to the grid's
            ' ItemCommand, carrying the ProductCode set as CommandArgument during binding.
            ctrl.CommandName = "OpenColumn"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control96
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 19771, 205, False})
            Return ctrl
        End Function

        Public Sub __DataBinding__control96(ByVal sender As Object, ByVal e As EventArgs)
            ' Runs once for each data row, when that row's copy of the template binds. Me.Eval
            ' reads the data item of the row being bound at that moment.
            Dim button As ImageButton = CType(sender, ImageButton)
            Dim container As GridItem = CType(button.BindingContainer, GridItem)
            ' The open button carries the row's ProductCode as its CommandArgument, so the
            ' "OpenColumn" command knows which product to open. A database null gives an empty
            ' string.
            button.CommandArgument = Convert.ToString(Me.Eval("ProductCode").ToString(), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control97() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                                ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 19976, 34, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control94(ByVal __ctrl As Control)
            ' Builds one row's open-button cell from a whitespace literal, the image button and
            ' another whitespace literal, all created fresh for each row.
            Dim literal As LiteralControl = __BuildControl__control95()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(literal)
            parser.AddParsedSubObject(__BuildControl__control96())
            parser.AddParsedSubObject(__BuildControl__control97())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control93() As GridTemplateColumn
            Dim column As New GridTemplateColumn()
            ' A bindable template is created for each row and data-bound with that row's data.
            ' This is why Eval inside it reads the row's fields.
            column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control94), Nothing)
            column.HeaderStyle.Width = New Unit(40.0R, UnitType.Pixel)
            ' The open-button column cannot be moved, resized, sorted or filtered, so it always
            ' stays at the left at 40 px.
            column.Reorderable = False
            column.Resizable = False
            column.ShowSortIcon = False
            ' "opencolumn" is the unique name used to refer to this column.
            column.UniqueName = "opencolumn"
            column.AllowFiltering = False
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control99(ByVal __ctrl As TableItemStyle)
            ' Wrap = False keeps each cell's text on one line. Every bound column below repeats
            ' this through its own small style helper.
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control98() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "ProductCategory"
            column.FilterControlAltText = "Filter ProductCategory column"
            ' Free-text columns are HTML-encoded, so markup inside a value is shown as text
            ' instead of being rendered.
            column.HtmlEncode = True
            ' The ProductCategory field is shown under the header "Product Line", the same label
            ' the standard search uses for its drop-down.
            column.HeaderText = "Product Line"
            column.SortExpression = "ProductCategory"
            column.UniqueName = "ProductCategory"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control99(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control101(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control100() As GridBoundColumn
            Dim column As New GridBoundColumn()
            ' ProductCode is also the client data key and the open button's CommandArgument, so
            ' renaming this field affects all three uses. In each bound column UniqueName equals
            ' DataField, and server code addresses cells by UniqueName.
            column.DataField = "ProductCode"
            column.FilterControlAltText = "Filter ProductCode column"
            column.HtmlEncode = True
            column.HeaderText = "Product Code"
            column.SortExpression = "ProductCode"
            column.UniqueName = "ProductCode"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control101(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control103(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control102() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "ProductDescription"
            column.FilterControlAltText = "Filter ProductDescription column"
            column.HtmlEncode = True
            column.HeaderText = "Description"
            column.SortExpression = "ProductDescription"
            column.UniqueName = "ProductDescription"
            ' Description is the widest column at 600 px. Most others use 125 px, and the remarks
            ' and display name columns use 300 px.
            column.HeaderStyle.Width = New Unit(600.0R, UnitType.Pixel)
            __BuildControl__control103(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control105(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control104() As GridBoundColumn
            Dim column As New GridBoundColumn()
            ' Price has a currency format but no HtmlEncode. "{0:c}" formats only numeric values;
            ' a value that arrives as a string is shown as it is.
            column.DataField = "Price"
            column.FilterControlAltText = "Filter Price column"
            column.HeaderText = "Price"
            column.SortExpression = "Price"
            column.UniqueName = "Price"
            ' "{0:c}" formats by the current culture's currency rules. For example, 12.5 shows as
            ' "$12.50" under en-US.
            column.DataFormatString = "{0:c}"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control105(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control107(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control106() As GridBoundColumn
            Dim column As New GridBoundColumn()
            ' The quantity columns set no DataFormatString, so their values appear in the default
            ' text form of their type under the current culture.
            column.DataField = "QTYOnhand"
            column.FilterControlAltText = "Filter QTYOnhand column"
            column.HeaderText = "Qty On-Hand"
            column.SortExpression = "QTYOnhand"
            column.UniqueName = "QTYOnhand"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control107(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control109(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control108() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "QTYUnbilled"
            column.FilterControlAltText = "Filter QTYUnbilled column"
            column.HeaderText = "Qty Unbilled"
            column.SortExpression = "QTYUnbilled"
            column.UniqueName = "QTYUnbilled"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control109(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control111(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control110() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "SoldQtyToDate"
            column.FilterControlAltText = "Filter SoldQtyToDate column"
            column.HeaderText = "Sold To-Date"
            column.SortExpression = "SoldQtyToDate"
            column.UniqueName = "SoldQtyToDate"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control111(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control113(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control112() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "SoldLastDate"
            column.FilterControlAltText = "Filter SoldLastDate column"
            column.HeaderText = "Last Sold"
            column.SortExpression = "SoldLastDate"
            column.UniqueName = "SoldLastDate"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            ' "{0:d}" is the current culture's short date pattern. The same format is used for the
            ' export, import and update dates.
            column.DataFormatString = "{0:d}"
            __BuildControl__control113(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control115(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control114() As GridBoundColumn
            Dim column As New GridBoundColumn()
            ' TrackQtyOnhand is shown as plain text under "Track Qty", with no format or checkbox,
            ' unlike the Service and Discontinued flags.
            column.DataField = "TrackQtyOnhand"
            column.FilterControlAltText = "Filter TrackQtyOnhand column"
            column.HeaderText = "Track Qty"
            column.SortExpression = "TrackQtyOnhand"
            column.UniqueName = "TrackQtyOnhand"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control115(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control117(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control116() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "Weight"
            column.FilterControlAltText = "Filter Weight column"
            ' The Weight field is headed "Lbs"; no conversion is done here, and the value is shown
            ' as the data source gives it.
            column.HeaderText = "Lbs"
            column.SortExpression = "Weight"
            column.UniqueName = "Weight"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control117(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control119(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control118() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "UnitOfMeasure"
            column.FilterControlAltText = "Filter UnitOfMeasure column"
            column.HtmlEncode = True
            column.HeaderText = "Unit"
            column.SortExpression = "UnitOfMeasure"
            column.UniqueName = "UnitOfMeasure"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control119(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control122() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                                    ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 24787, 38, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control123() As CheckBox
            Dim ctrl As New CheckBox()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ChkService"
            ' The checkbox is disabled, and browsers do not post disabled inputs, so its state
            ' never comes back from the form; the binding handler sets it again on every bind.
            ctrl.Enabled = False
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control123
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 24825, 127, False})
            Return ctrl
        End Function

        Public Sub __DataBinding__control123(ByVal sender As Object, ByVal e As EventArgs)
            ' Runs for each data row as the template binds. IIf evaluates both branches and
            ' returns Object, which CBool turns back into a Boolean.
            Dim checkBox As CheckBox = CType(sender, CheckBox)
            Dim container As GridItem = CType(checkBox.BindingContainer, GridItem)
            ' The box is checked only when the value's text is exactly "Y". Values such as "y",
            ' "Yes" or "1" and database nulls, whose text is empty, show unchecked. The checkbox
            ' is disabled, so it only displays the value.
            checkBox.Checked = CBool(IIf(Me.Eval("Service").ToString() = "Y", True, False))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control124() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                                ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 24952, 34, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control121(ByVal __ctrl As Control)
            Dim literal As LiteralControl = __BuildControl__control122()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(literal)
            parser.AddParsedSubObject(__BuildControl__control123())
            parser.AddParsedSubObject(__BuildControl__control124())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control120() As GridTemplateColumn
            Dim column As New GridTemplateColumn()
            column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control121), Nothing)
            ' DataField lets this template column take part in filtering and sorting on Service,
            ' even though its cells show a checkbox instead of text.
            column.DataField = "Service"
            column.FilterControlAltText = "Filter Service column"
            column.HeaderText = "Service?"
            column.SortExpression = "Service"
            column.UniqueName = "Service"
            ' Dragging this column to the group panel groups rows by the raw Service value, not by
            ' the checkbox shown.
            column.GroupByExpression = "Service Group By Service"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control127() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                                    ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 25383, 38, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control128() As CheckBox
            Dim ctrl As New CheckBox()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ChkDiscontinued"
            ' Built the same way as ChkService: disabled, and set only by the binding handler
            ' below.
            ctrl.Enabled = False
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control128
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 25421, 137, False})
            Return ctrl
        End Function

        Public Sub __DataBinding__control128(ByVal sender As Object, ByVal e As EventArgs)
            Dim checkBox As CheckBox = CType(sender, CheckBox)
            Dim container As GridItem = CType(checkBox.BindingContainer, GridItem)
            ' Same rule as Service: only the exact text "Y" checks the box.
            checkBox.Checked = CBool(IIf(Me.Eval("Discontinued").ToString() = "Y", True, False))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control129() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                                ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 25558, 34, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control126(ByVal __ctrl As Control)
            Dim literal As LiteralControl = __BuildControl__control127()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(literal)
            parser.AddParsedSubObject(__BuildControl__control128())
            parser.AddParsedSubObject(__BuildControl__control129())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control125() As GridTemplateColumn
            ' Unlike the Service column, this one sets no GroupByExpression.
            Dim column As New GridTemplateColumn()
            column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control126), Nothing)
            column.DataField = "Discontinued"
            column.FilterControlAltText = "Filter Discontinued column"
            column.HeaderText = "Discontinued?"
            column.SortExpression = "Discontinued"
            column.UniqueName = "Discontinued"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control131(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control130() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "ProductLocation"
            column.FilterControlAltText = "Filter ProductLocation column"
            column.HtmlEncode = True
            column.HeaderText = "Location"
            column.SortExpression = "ProductLocation"
            column.UniqueName = "ProductLocation"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control131(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control133(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control132() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "ProductInformation"
            column.FilterControlAltText = "Filter ProductInformation column"
            column.HtmlEncode = True
            column.HeaderText = "Remarks & Sales Instructions"
            column.SortExpression = "ProductInformation"
            column.UniqueName = "ProductInformation"
            ' At 300 px this column is wider than the 125 px standard, the same width as the
            ' display name column.
            column.HeaderStyle.Width = New Unit(300.0R, UnitType.Pixel)
            __BuildControl__control133(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control135(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control134() As GridBoundColumn
            Dim column As New GridBoundColumn()
            ' ContactID and SupplierID carry no format, so their values show as the data source
            ' returns them.
            column.DataField = "ContactID"
            column.FilterControlAltText = "Filter ContactID column"
            column.HeaderText = "Contact ID"
            column.SortExpression = "ContactID"
            column.UniqueName = "ContactID"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control135(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control137(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control136() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "DisplayName"
            column.FilterControlAltText = "Filter DisplayName column"
            column.HtmlEncode = True
            column.HeaderText = "Contact Display Name"
            column.SortExpression = "DisplayName"
            column.UniqueName = "DisplayName"
            column.HeaderStyle.Width = New Unit(300.0R, UnitType.Pixel)
            __BuildControl__control137(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control139(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control138() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "SupplierID"
            column.FilterControlAltText = "Filter SupplierID column"
            column.HeaderText = "Supplier ID"
            column.SortExpression = "SupplierID"
            column.UniqueName = "SupplierID"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control139(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control141(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control140() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "CategoryCode"
            column.FilterControlAltText = "Filter CategoryCode column"
            column.HtmlEncode = True
            ' The CategoryCode field is headed "Proj./Opp. Code". Header text and field name
            ' differ, and filters and sorts use CategoryCode.
            column.HeaderText = "Proj./Opp. Code"
            column.SortExpression = "CategoryCode"
            column.UniqueName = "CategoryCode"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control141(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control143(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control142() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "QBI_ExportOn"
            column.FilterControlAltText = "Filter QBI_ExportOn column"
            column.HeaderText = "Exported To QB"
            column.SortExpression = "QBI_ExportOn"
            column.UniqueName = "QBI_ExportOn"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            column.DataFormatString = "{0:d}"
            __BuildControl__control143(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control145(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control144() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "QBI_ImportOn"
            column.FilterControlAltText = "Filter QBI_ImportOn column"
            column.HeaderText = "Imported From QB"
            column.SortExpression = "QBI_ImportOn"
            column.UniqueName = "QBI_ImportOn"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            column.DataFormatString = "{0:d}"
            __BuildControl__control145(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control147(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control146() As GridBoundColumn
            Dim column As New GridBoundColumn()
            ' QBI_Match has no format and is shown as the raw value, next to the two QBI date
            ' columns.
            column.DataField = "QBI_Match"
            column.FilterControlAltText = "Filter QBI_Match column"
            column.HeaderText = "QB Match"
            column.SortExpression = "QBI_Match"
            column.UniqueName = "QBI_Match"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control147(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control149(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control148() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "UpdatedOn"
            ' Declaring DateTime lets the column filter treat UpdatedOn as a date rather than
            ' text.
            column.DataType = GetType(DateTime)
            column.FilterControlAltText = "Filter UpdatedOn column"
            column.HeaderText = "Updated On"
            column.SortExpression = "UpdatedOn"
            column.UniqueName = "UpdatedOn"
            column.DataFormatString = "{0:d}"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control149(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control151(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control150() As GridBoundColumn
            Dim column As New GridBoundColumn()
            ' This is the last column added, so by default Updated By appears at the far right,
            ' after Updated On.
            column.DataField = "Updatedby"
            column.FilterControlAltText = "Filter Updatedby column"
            column.HtmlEncode = True
            column.HeaderText = "Updated By"
            column.SortExpression = "Updatedby"
            column.UniqueName = "Updatedby"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control151(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control92(ByVal __ctrl As GridColumnCollection)
            ' The order added here is the default left-to-right column order, starting with the
            ' open-button column.
            __ctrl.Add(__BuildControl__control93())
            ' Twenty-five columns are added in all: the open-button template column, eleven bound
            ' columns, the Service and Discontinued template columns, then eleven more bound
            ' columns.
            __ctrl.Add(__BuildControl__control98())
            __ctrl.Add(__BuildControl__control100())
            __ctrl.Add(__BuildControl__control102())
            __ctrl.Add(__BuildControl__control104())
            __ctrl.Add(__BuildControl__control106())
            __ctrl.Add(__BuildControl__control108())
            __ctrl.Add(__BuildControl__control110())
            __ctrl.Add(__BuildControl__control112())
            __ctrl.Add(__BuildControl__control114())
            __ctrl.Add(__BuildControl__control116())
            __ctrl.Add(__BuildControl__control118())
            __ctrl.Add(__BuildControl__control120())
            __ctrl.Add(__BuildControl__control125())
            __ctrl.Add(__BuildControl__control130())
            __ctrl.Add(__BuildControl__control132())
            __ctrl.Add(__BuildControl__control134())
            __ctrl.Add(__BuildControl__control136())
            __ctrl.Add(__BuildControl__control138())
            __ctrl.Add(__BuildControl__control140())
            __ctrl.Add(__BuildControl__control142())
            __ctrl.Add(__BuildControl__control144())
            __ctrl.Add(__BuildControl__control146())
            __ctrl.Add(__BuildControl__control148())
            __ctrl.Add(__BuildControl__control150())
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control153(ByVal __ctrl As GridEditCommandColumn)
            ' Only the alternate text of the edit column's filter control is set; no edit form
            ' fields are configured in this builder.
            __ctrl.FilterControlAltText = "Filter EditCommandColumn column"
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control152(ByVal __ctrl As GridEditFormSettings)
            __BuildControl__control153(__ctrl.EditColumn)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control154(ByVal __ctrl As GridTableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control42(ByVal __ctrl As GridTableView)
            ' The command item and pager area are fully replaced by these templates. The toolbar
            ' buttons and the custom pager above come from them, not from the grid's built-in
            ' ones.
            __ctrl.CommandItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control43))
            __ctrl.PagerTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control67))
            ' The toolbar row is placed above the data rows.
            __ctrl.CommandItemDisplay = GridCommandItemDisplay.Top
            ' Both the data rows and the row indicator cells are kept on one line, matching the
            ' per-column Wrap settings.
            __ctrl.ItemStyle.Wrap = False
            __ctrl.RowIndicatorColumn.ItemStyle.Wrap = False
            ' Group contents are loaded in the browser, so expanding and collapsing groups needs
            ' no postback. This goes with AllowGroupExpandCollapse.
            __ctrl.GroupLoadMode = GridGroupLoadMode.Client
            ' ProductCode is sent to the browser for each row. The double-click script reads it
            ' with getDataKeyValue, and it has to stay listed here for that to work.
            __ctrl.ClientDataKeyNames = New String() {"ProductCode"}
            ' Auto table layout sizes columns from their content. With Wrap off, a long value can
            ' widen its column beyond the header width set on it.
            __ctrl.TableLayout = GridTableLayout.Auto
            ' Fresh row indicator and expand columns replace the defaults. They set only filter
            ' alt text, and export drops them as structure columns.
            __ctrl.RowIndicatorColumn = __BuildControl__control89()
            __ctrl.ExpandCollapseColumn = __BuildControl__control90()
            __BuildControl__control91(__ctrl.PagerStyle)
            __BuildControl__control92(__ctrl.Columns)
            __BuildControl__control152(__ctrl.EditFormSettings)
            __BuildControl__control154(__ctrl.ItemStyle)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control156(ByVal __ctrl As GridPdfSettings)
            ' 594 mm by 420 mm is an A2 sheet in landscape, wide enough for the many fixed-width
            ' columns.
            __ctrl.PageHeight = New Unit(420.0R, UnitType.Mm)
            __ctrl.PageWidth = New Unit(594.0R, UnitType.Mm)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control155(ByVal __ctrl As GridExportSettings)
            ' Exports include every row, not only the current page.
            __ctrl.IgnorePaging = True
            ' Structure columns, such as the row indicator and expand column, are left out of the
            ' export.
            __ctrl.HideStructureColumns = True
            ' Only the data is exported, without styling or controls.
            __ctrl.ExportOnlyData = True
            ' The exported file is offered as a download rather than opened in the page.
            __ctrl.OpenInNewWindow = True
            ' The page size is set inside the PDF settings, so it applies only to PDF export;
            ' Excel export gets no page size here.
            __BuildControl__control156(__ctrl.Pdf)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control158(ByVal __ctrl As GridClientEvents)
            ' A double-click calls the browser function OnRowDblClick. Its postback argument
            ' carries the row's ProductCode.
            __ctrl.OnRowDblClick = "OnRowDblClick"
            ' Selecting a row closes the search panes so the grid is fully visible.
            __ctrl.OnRowSelected = "CloseSearchPanes"
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control159(ByVal __ctrl As GridSelecting)
            ' Row selection must stay on for OnRowSelected to fire.
            __ctrl.AllowRowSelect = True
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control160(ByVal __ctrl As GridScrolling)
            ' Scrolling happens inside the grid, whose height is 99 % of its pane, while RadPane2
            ' itself also scrolls in both directions around it.
            __ctrl.AllowScroll = True
            ' Static headers keep the column titles in place while the rows scroll.
            __ctrl.UseStaticHeaders = True
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control161(ByVal __ctrl As GridResizing)
            ' Any column can be resized by dragging in the browser, except the open-button column,
            ' which sets Resizable to False.
            __ctrl.AllowColumnResize = True
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control157(ByVal __ctrl As GridClientSettings)
            __ctrl.AllowGroupExpandCollapse = True
            ' Dragging a header to group rows needs the group panel, which the grid shows through
            ' ShowGroupPanel. Reordering moves every column except the open-button column, which
            ' is not reorderable.
            __ctrl.AllowDragToGroup = True
            __ctrl.AllowColumnsReorder = True
            __BuildControl__control158(__ctrl.ClientEvents)
            __BuildControl__control159(__ctrl.Selecting)
            __BuildControl__control160(__ctrl.Scrolling)
            __BuildControl__control161(__ctrl.Resizing)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control162(ByVal __ctrl As GridFilterMenu)
            __ctrl.EnableImageSprites = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadGrid1() As RadGrid
            ' The grid's own settings come first, then its nested objects in order: grouping, the
            ' master table view with its columns and templates, export, client settings and the
            ' filter menu.
            Dim ctrl As New RadGrid()
            RadGrid1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadGrid1"
            ' Filtering adds a filter box under each header; columns with AllowFiltering False,
            ' such as the open-button column, get none.
            ctrl.AllowFilteringByColumn = True
            ctrl.AllowPaging = True
            ' The first page shows 15 rows, a value the page-size combo also offers.
            ctrl.PageSize = 15
            ctrl.AllowSorting = True
            ctrl.CellSpacing = 0
            ctrl.GridLines = WebControls.GridLines.None
            ctrl.ShowStatusBar = True
            ' Only the twenty-five declared columns are shown. Other fields of the data can still
            ' serve as data keys or be read through Eval in templates.
            ctrl.AutoGenerateColumns = False
            ctrl.Width = New Unit(99.0R, UnitType.Percentage)
            ctrl.Height = New Unit(99.0R, UnitType.Percentage)
            ctrl.ShowGroupPanel = True
            ' Only one row can be selected at a time, so the double-click and OnRowSelected
            ' handlers deal with a single product.
            ctrl.AllowMultiRowSelection = False
            ctrl.EnableHeaderContextMenu = True
            __BuildControl__control41(ctrl.GroupingSettings)
            __BuildControl__control42(ctrl.MasterTableView)
            __BuildControl__control155(ctrl.ExportSettings)
            __BuildControl__control157(ctrl.ClientSettings)
            __BuildControl__control162(ctrl.FilterMenu)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10817, 20626, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control163() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 31443, 14, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadPane2() As RadPane
            Dim ctrl As New RadPane()
            RadPane2 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadPane2"
            ' The pane scrolls both ways, because the fixed column widths add up to more than most
            ' screens.
            ctrl.Scrolling = SplitterPaneScrolling.Both
            Dim literal As LiteralControl = __BuildControl__control40()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(literal)
            parser.AddParsedSubObject(__BuildControlRadGrid1())
            parser.AddParsedSubObject(__BuildControl__control163())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10736, 20739, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control164() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 31475, 10, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadSplitter1() As RadSplitter
            Dim ctrl As New RadSplitter()
            RadSplitter1 = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadSplitter1"
            ctrl.Width = New Unit(99.0R, UnitType.Percentage)
            ' SplitterLoaded runs in the browser once the splitter has loaded on the client.
            ctrl.OnClientLoad = "SplitterLoaded"
            Dim parser As IParserAccessor = ctrl
            ' Panes are added left to right: the 25 px tab pane first, then RadPane2, which has no
            ' width set and so takes the remaining space.
            parser.AddParsedSubObject(__BuildControl__control16())
            parser.AddParsedSubObject(__BuildControlRadPane1())
            parser.AddParsedSubObject(__BuildControl__control39())
            parser.AddParsedSubObject(__BuildControlRadPane2())
            parser.AddParsedSubObject(__BuildControl__control164())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4421, 27086, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control165() As LiteralControl
            ' Closes Div1, which the heading literal built in __BuildControl__control14 opened.
            Dim ctrl As New LiteralControl(vbCrLf & "    </div>" & vbCrLf)
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 31507, 14, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent2(ByVal __ctrl As Control)
            ' ContentPlaceHolder1 is filled in render order: script block, persistence manager,
            ' ajax manager, loading panel, heading, Label2, splitter and the closing div.
            Dim literal As LiteralControl = __BuildControl__control3()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(literal)
            ' The script block comes before the controls whose IDs it writes. The IDs are still
            ' correct because the render delegate reads them at render time, after the whole tree
            ' exists.
            parser.AddParsedSubObject(__BuildControlRadCodeBlock1())
            parser.AddParsedSubObject(__BuildControl__control4())
            parser.AddParsedSubObject(__BuildControlRadPersistenceManager1())
            parser.AddParsedSubObject(__BuildControl__control7())
            parser.AddParsedSubObject(__BuildControlRadAjaxManager1())
            parser.AddParsedSubObject(__BuildControl__control12())
            parser.AddParsedSubObject(__BuildControlRadAjaxLoadingPane1())
            parser.AddParsedSubObject(__BuildControl__control14())
            parser.AddParsedSubObject(__BuildControlLabel2())
            parser.AddParsedSubObject(__BuildControl__control15())
            parser.AddParsedSubObject(__BuildControlRadSplitter1())
            parser.AddParsedSubObject(__BuildControl__control165())
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As renvarel_products_aspx)
            __ctrl.Title = "Products & Pricing Data Management Center"
            ' The master page must be set before the content templates are added, because those
            ' templates fill its placeholders.
            __ctrl.MasterPageFile = "~/Results.master"
            ' The culture is set before any data binding, so currency and date formats follow it.
            Me.InitializeCulture()
            ' "head" and "ContentPlaceHolder1" must match the ContentPlaceHolder IDs in
            ' Results.master, or the content has nowhere to go.
            Me.AddContentTemplate("head", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent1)))
            Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent2)))
            Dim parser As IParserAccessor = __ctrl
            ' The two line-break literals stand for the whitespace outside the content blocks;
            ' they carry no markup.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' The base call runs first, so the page's own framework setup is in place before the
            ' resource pointer and the tree are added.
            MyBase.FrameworkInitialize()
            ' The string resource has to be attached before the tree is built and rendered. The
            ' script render reads spans of it by offset.
            Me.SetStringResourcePointer(renvarel_products_aspx.__stringResource, 0)
            ' Builds the page-level tree. The two content templates registered there are
            ' instantiated only when the master page is applied.
            Me.__BuildControlTree(Me)
            ' Attaches the list that the first constructor stored, so every instance shares the
            ' same wrapped dependency object.
            Me.AddWrappedFileDependencies(renvarel_products_aspx.__fileDependencies)
            ' Turns on request validation, so form, query and cookie values are checked for markup
            ' when they are first read.
            Me.Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' View state is tied to this value. Changing it makes view state posted from pages
            ' rendered earlier fail to load.
            Return -1426417462
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            ' Hands the request to the base page, which calls FrameworkInitialize and then runs
            ' the rest of the life cycle.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
