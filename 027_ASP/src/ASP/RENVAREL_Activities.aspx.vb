' Builds the server control tree for an activities search-and-list page that sits inside the
' Results.master layout. The page holds a heading, a sliding search area with standard filters and
' a named-search picker, a paged and groupable activities grid, AJAX and persistence managers, and
' two pop-up window managers. The constructor prepares shared file-dependency data once, and each
' instance's FrameworkInitialize then sets the string resource pointer, builds the tree and
' registers the dependencies. __BuildControlTree gives the master page its two placeholder
' templates, and each template method creates its children through small builder functions that
' store fields for the base class and add controls in markup order. Pager and row controls take
' their values in DataBinding handlers as each grid item binds, and the script block is written
' only at render time from client IDs and fixed resource text.
Imports System.Globalization
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Namespace ASP

    ''' <summary>
    ''' This page class builds the control tree for RENVAREL_Activities.aspx on top of the RENVAREL_Activities
    ''' base class. Control IDs set here are the names the base class and the client script depend
    ''' on.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope>
    Public Class renvarel_activities_aspx
        Inherits Global.RENVAREL_Activities

        ''' <summary>
        ''' These three fields are shared by all instances of the page and filled on first
        ''' construction.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' The constructor assigns this once, and FrameworkInitialize passes it to
        ''' SetStringResourcePointer on every instance. Every resource span written in
        ''' __RenderRadCodeBlock1 is therefore read through this one shared value, whichever request
        ''' renders the page.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Holds the wrapped form of the four virtual paths built in the constructor.
        ''' FrameworkInitialize attaches it to each instance with AddWrappedFileDependencies, so the
        ''' page, the master page and both code files are all recorded as inputs of this page.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' A page object is created for each request, so this constructor runs once per request.
        ''' Its only other work is the one-time shared block and the script timeout, and both are
        ''' done before the framework calls FrameworkInitialize on the new instance.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Public Sub New()
            ' The first constructor call fills the shared resource and dependency fields once for
            ' the whole application domain. Every later request reuses them and skips this block.
            ' Only the virtual path above is set again on every instance.
            Me.AppRelativeVirtualPath = "~/RENVAREL_Activities.aspx"
            ' __initialized is set to True only after the dependency array has been wrapped and
            ' stored. If GetWrappedFileDependencies throws, the flag stays False and the next
            ' construction tries the whole block again instead of leaving a half-filled shared
            ' state.
            If Not __initialized Then
                __stringResource = Nothing
                ' New String(3) declares an upper bound of 3, so this array holds four entries,
                ' indexes 0 to 3. Adding a fifth dependency means raising the bound to 4 as well
                ' as adding the assignment.
                Dim dependencies As String() = New String(3) {}
                ' The first entry is the page's own markup path, the same string as
                ' AppRelativeVirtualPath above. All four paths use the application-root ~ form so
                ' they resolve the same way from any folder.
                dependencies(0) = "~/RENVAREL_Activities.aspx"
                dependencies(1) = "~/Results.master"
                ' The master page's code file is listed next to the master markup. An edit to
                ' Results.master.vb therefore counts as a change to a file this page depends on,
                ' not only an edit to its markup.
                dependencies(2) = "~/Results.master.vb"
                dependencies(3) = "~/RENVAREL_Activities.aspx.vb"
                ' GetWrappedFileDependencies turns the plain string array into the object that
                ' AddWrappedFileDependencies accepts later. The result is stored as Object because
                ' this class only passes it through and never reads it.
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is in seconds, so 30,000,000 is about 347 days. It is set on every
            ' construction, so it applies to every request for this page, including exports that
            ' ignore paging. ASP.NET does not enforce this value while compilation debug mode is
            ' on.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False means Page_Load, Page_Init and similar methods are not bound by name.
        ''' Every page event handler on this class or its base RENVAREL_Activities must be attached with
        ''' Handles or AddHandler, or it will never run.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Builds the one line-break literal that is the whole of this page's contribution to the
        ''' head placeholder. Setting TemplateControl ties the literal to this page as its owning
        ''' template, in the same way as the other literals that set it.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control2() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf)
            literal.TemplateControl = Me
            Return literal
        End Function

        ''' <summary>
        ''' The master page calls this build method for the "head" content template, passing the
        ''' placeholder's container. It adds the single line-break literal from
        ''' __BuildControl__control2, so this page adds no tags, styles or scripts to the head
        ''' section.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControlContent1(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(__BuildControl__control2())
        End Sub

        ''' <summary>
        ''' This whitespace literal comes first in the main placeholder, ahead of the code block. It
        ''' only reproduces the markup's line break and indentation and has no effect on layout.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control3() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        ''' <summary>
        ''' Creates the code block and stores it in the RadCodeBlock1 field before anything else, so
        ''' the base class can reach it. The block has no child controls. Its whole output comes
        ''' from the render delegate installed below.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlRadCodeBlock1() As RadCodeBlock
            Dim ctrl As New RadCodeBlock()
            RadCodeBlock1 = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "RadCodeBlock1"
            ' SetRenderMethodDelegate replaces the block's normal child rendering with
            ' __RenderRadCodeBlock1. The method is called with the writer at render time, after
            ' every control named in the script has its final ClientID.
            ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderRadCodeBlock1))
            Return ctrl
        End Function

        ''' <summary>
        ''' The script is written at render time because client IDs are only final once the control
        ''' tree is complete. The RadCodeBlock wrapper keeps the output out of the Controls
        ''' collection, so RadAjaxManager can still change that collection.
        ''' </summary>
        Private Sub __RenderRadCodeBlock1(__w As HtmlTextWriter, parameterContainer As Control)
            ' The script is put together in alternating pieces: fixed text, then a server
            ' control's ClientID or UniqueID, then fixed text again. Each fixed piece must end
            ' exactly where the next value is meant to go, here inside the opening quote of a
            ' $find call, so a change to either side must keep the quotes and parentheses
            ' balanced.
            __w.Write(vbCrLf & vbCrLf & "        <script type=""text/javascript"">" & vbCrLf & vbCrLf &
                      "            var tableView = null;" & vbCrLf &
                      "            function pageLoad(sender, args) {" & vbCrLf &
                      "                tableView = $find(""")
            ' pageLoad is the ASP.NET AJAX hook called after the first load and after every
            ' partial postback. tableView is therefore found again each time the grid is
            ' re-rendered by an AJAX update.
            __w.Write(RadGrid1.ClientID)
            ' This writes a fixed span of the page's string resource, given by an offset and a
            ' length. Changing the surrounding literals does not change it. It also depends on the
            ' resource pointer set in FrameworkInitialize.
            Me.WriteUTF8ResourceString(__w, 2671, 519, True)
            ' UniqueID, not ClientID, is written here because a server postback is addressed by
            ' the control's unique name.
            __w.Write(RadGrid1.UniqueID)
            ' The event argument takes the form "RowDblClicked:" followed by the ActivityID of the
            ' row. Whatever reads it on the server has to split on that exact prefix.
            ' getDataKeyValue returns a value only for keys named in ClientDataKeyNames, so
            ' ActivityID must stay in that list.
            __w.Write(""", ""RowDblClicked:"" + args.getDataKeyValue(""ActivityID""));" & vbCrLf &
                      "            }" & vbCrLf & vbCrLf &
                      "            function CloseSearchPanes(sender, args) {" & vbCrLf &
                      "                var slidingZone = $find(""")
            ' CloseSearchPanes is the grid's OnRowSelected handler. It locates the sliding zone,
            ' splitter and grid pane by ClientID, so renaming any of those IDs also changes what
            ' is written here.
            __w.Write(RadSlidingZone1.ClientID)
            ' The resource spans follow each other with no gap: the first one started at 2671 and
            ' ran 519 bytes, ending at 3190, where this one starts. The literal written after the
            ' splitter's ID begins with a closing quote, so this span must end inside an open
            ' string argument.
            Me.WriteUTF8ResourceString(__w, 3190, 378, True)
            __w.Write(RadSplitter1.ClientID)
            ' From here on, each literal closes the previous $find call with a quote, a
            ' parenthesis and a semicolon, then opens the next one. The sliding zone, the grid
            ' pane and the grid are located one after another by their ClientIDs.
            __w.Write(""");" & vbCrLf & "                var slidingZone = $find(""")
            __w.Write(RadSlidingZone1.ClientID)
            __w.Write(""");" & vbCrLf & "                var pane = $find(""")
            ' RadPane2 is the splitter pane that holds the grid. Its ClientID is written here so
            ' the script can reach that pane directly.
            __w.Write(RadPane2.ClientID)
            __w.Write(""");" & vbCrLf & "                var grid = $find(""")
            __w.Write(RadGrid1.ClientID)
            ' Another fixed resource span sits between the grid ID and the AJAX manager ID. The
            ' literal that follows the manager ID begins with a single quote and a closing
            ' parenthesis, so the text written before the ID must leave that call open.
            Me.WriteUTF8ResourceString(__w, 3568, 2381, True)
            ' The AJAX manager's ID is the last server value in the script. The span before it
            ' started at 3568 and ran 2381 bytes, ending at 5949. The closing literal that follows
            ' ends both the nested function and the script element.
            __w.Write(RadAjaxManager1.ClientID)
            ' set_enableAJAX(false) switches the RadAjaxManager to full postbacks from that point
            ' on the client. Requests that follow are not partial updates.
            __w.Write("').set_enableAJAX(false); " & vbCrLf &
                      "                }" & vbCrLf &
                      "            }" & vbCrLf & vbCrLf &
                      "        </script>" & vbCrLf & vbCrLf & "    ")
        End Sub

        ''' <summary>
        ''' This whitespace literal sits between the script block and the persistence manager. Like
        ''' the other literals in the main placeholder, it sets TemplateControl to this page.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control4() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        ''' <summary>
        ''' Builds the only persistence setting. Because control5 adds just this one entry, RadGrid1
        ''' is the only control the persistence manager is told about, and no search field or pane
        ''' state is covered.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control6() As PersistenceSetting
            Dim setting As New PersistenceSetting()
            ' The persistence manager finds the grid by this ID string. It must match the grid's
            ' ID, "RadGrid1". Changing either one stops saved grid settings from being saved or
            ' restored.
            setting.ControlID = "RadGrid1"
            Return setting
        End Function

        ''' <summary>
        ''' Adds the single grid setting to the persistence manager's settings collection. It is
        ''' called with the manager's own PersistenceSettings property, so the entry belongs to that
        ''' manager.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control5(__ctrl As Telerik.Web.UI.PersistenceFramework.PersistenceSettingsCollection)
            __ctrl.Add(__BuildControl__control6())
        End Sub

        ''' <summary>
        ''' Creates the persistence manager, stores it in the RadPersistenceManager1 field and fills
        ''' its settings through control5. This builder only declares which control is covered.
        ''' Nothing here saves or loads any state.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlRadPersistenceManager1() As RadPersistenceManager
            Dim ctrl As New RadPersistenceManager()
            RadPersistenceManager1 = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "RadPersistenceManager1"
            __BuildControl__control5(ctrl.PersistenceSettings)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control7() As LiteralControl
            Dim literal As New LiteralControl(" " & vbCrLf & "    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        ''' <summary>
        ''' Describes the single control that the AJAX setting refreshes, together with the loading
        ''' panel shown over it while the request is running.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control11() As AjaxUpdatedControl
            Dim updated As New AjaxUpdatedControl()
            ' The splitter both triggers and receives its own AJAX update. An AJAX request started
            ' from inside it re-renders the whole splitter, grid included.
            updated.ControlID = "RadSplitter1"
            ' This must equal the loading panel's ID, "RadAjaxLoadingPane1", exactly as spelled
            ' there, or no loading panel is shown during the update.
            updated.LoadingPanelID = "RadAjaxLoadingPane1"
            Return updated
        End Function

        ''' <summary>
        ''' Adds the one updated-control entry to the setting's UpdatedControls collection, so each
        ''' request from the initiator refreshes exactly one target.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control10(__ctrl As AjaxUpdatedControlsCollection)
            __ctrl.Add(__BuildControl__control11())
        End Sub

        ''' <summary>
        ''' Builds the only AJAX setting. The initiator is RadSplitter1, which contains both search
        ''' panes and the grid, so postbacks that start from those areas are partial updates aimed
        ''' at the same splitter.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control9() As AjaxSetting
            Dim setting As New AjaxSetting()
            setting.AjaxControlID = "RadSplitter1"
            __BuildControl__control10(setting.UpdatedControls)
            Return setting
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control8(__ctrl As AjaxSettingsCollection)
            __ctrl.Add(__BuildControl__control9())
        End Sub

        ''' <summary>
        ''' Creates the AJAX manager and stores it in RadAjaxManager1, whose ClientID the render
        ''' script writes. ApplyStyleSheetSkin runs before ID and the other properties are set, so
        ''' any theme skin values are applied first and the explicit settings below replace them.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlRadAjaxManager1() As RadAjaxManager
            Dim ctrl As New RadAjaxManager()
            RadAjaxManager1 = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadAjaxManager1"
            ' This names a client-side function that must exist on the page when a request starts.
            ' A wrong name fails in the browser, not on the server.
            ctrl.ClientEvents.OnRequestStart = "onRequestStart"
            ' Fills the manager's AjaxSettings with the single splitter setting from control9. A
            ' control that is not inside the splitter and not listed here posts back normally.
            __BuildControl__control8(ctrl.AjaxSettings)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control12() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        ''' <summary>
        ''' Builds the mass-update window that belongs to RadWindowManager1. It does not set
        ''' TemplateControl. It is added to the manager's Windows collection rather than directly to
        ''' the page's control tree.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlRadWindow1() As RadWindow
            Dim ctrl As New RadWindow()
            RadWindow1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadWindow1"
            ' The five flags are combined with Or, so the user can resize, minimise, close,
            ' maximise and move the window. A behaviour that is left out of this combination is
            ' not offered.
            ctrl.Behaviors = WindowBehaviors.Resize Or WindowBehaviors.Minimize Or WindowBehaviors.Close Or WindowBehaviors.Maximize Or WindowBehaviors.Move
            ' OnClientClose names a browser function. It is resolved by name when the window
            ' closes, so the function must exist in the page's script under exactly this spelling.
            ctrl.OnClientClose = "OnClientClose"
            ' This is a path relative to this page's folder. The modal window "MassUpdate" further
            ' down uses the application-root form of the same page.
            ctrl.NavigateUrl = "ActivityMassUpdate.aspx"
            ' The title and the 800 by 600 pixel size are fixed here. The window opens at that
            ' size unless the user resizes it, which the Resize behaviour allows.
            ctrl.Title = "Mass Update"
            ctrl.Height = New Unit(600.0, UnitType.Pixel)
            ctrl.Width = New Unit(800.0, UnitType.Pixel)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control13(__ctrl As WindowCollection)
            __ctrl.Add(__BuildControlRadWindow1())
        End Sub

        ''' <summary>
        ''' Creates the first window manager and stores it in RadWindowManager1. Its settings apply
        ''' to the windows it holds, which here is only RadWindow1.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlRadWindowManager1() As RadWindowManager
            Dim ctrl As New RadWindowManager()
            RadWindowManager1 = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadWindowManager1"
            ' The window's content stays hidden until its page has loaded, so a slow mass-update
            ' page shows a blank window rather than partial content.
            ctrl.ShowContentDuringLoad = False
            ' With VisibleStatusbar False, the window has no status strip at the bottom.
            ' EnableShadow draws a shadow around the window.
            ctrl.VisibleStatusbar = False
            ctrl.EnableShadow = True
            ' Adds RadWindow1 to this manager's Windows collection. Any window added here takes
            ' the manager settings made just above.
            __BuildControl__control13(ctrl.Windows)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control14() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        ''' <summary>
        ''' Creates the loading panel and stores it in RadAjaxLoadingPane1. Apart from the theme
        ''' skin it has no content or settings of its own. It is found by the ID that the AJAX
        ''' setting names.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlRadAjaxLoadingPane1() As RadAjaxLoadingPanel
            Dim ctrl As New RadAjaxLoadingPanel()
            RadAjaxLoadingPane1 = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadAjaxLoadingPane1"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control15() As LiteralControl
            ' Opens the outer div Div1 and an absolutely positioned table for the heading. The
            ' table and the inner div are closed in control16, while Div1 stays open until
            ' control173, after the splitter.
            Dim literal As New LiteralControl(vbCrLf & "    <div id=""Div1"">" & vbCrLf &
                                              "        <br />" & vbCrLf &
                                              "        <div style=""left: 35px; position: absolute"">" & vbCrLf &
                                              "            <table cellspacing=""2"" cellpadding=""1"" border=""0"">" & vbCrLf &
                                              "                <tr>" & vbCrLf &
                                              "                    <td>" & vbCrLf &
                                              "                        ")
            literal.TemplateControl = Me
            Return literal
        End Function

        ''' <summary>
        ''' Builds the bold heading label. Its text is the same string as the page Title set in
        ''' __BuildControlTree, so the browser tab and the on-page heading read alike.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControllblHeading() As Label
            Dim ctrl As New Label()
            lblHeading = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblHeading"
            ctrl.Text = "Activities Data Management Center"
            ctrl.Font.Bold = True
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control16() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                    </td>" & vbCrLf &
                                              "                </tr>" & vbCrLf &
                                              "            </table>" & vbCrLf &
                                              "        </div>" & vbCrLf &
                                              "        <br />" & vbCrLf &
                                              "        ")
            literal.TemplateControl = Me
            Return literal
        End Function

        ''' <summary>
        ''' The information label has no text here, so it renders as an empty element until server
        ''' code gives it some. Bold red styling is fixed on the label, so any message placed in it
        ''' shows that way.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControllblInfo() As Label
            Dim ctrl As New Label()
            lblInfo = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblInfo"
            ctrl.CssClass = "ValroRixText"
            ctrl.Font.Bold = True
            ctrl.ForeColor = System.Drawing.Color.Red
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control17() As LiteralControl
            ' Adds a line break between the information label and the splitter that follows.
            Dim literal As New LiteralControl(vbCrLf & "        <br />" & vbCrLf & "        ")
            literal.TemplateControl = Me
            Return literal
        End Function

        ''' <summary>
        ''' Unlike the literals above, this one and several that follow are returned without setting
        ''' TemplateControl. They contain only line breaks and indentation between the splitter, its
        ''' panes and the sliding zone.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control18() As LiteralControl
            Return New LiteralControl(vbCrLf & "            ")
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control19() As LiteralControl
            Return New LiteralControl(vbCrLf & "                ")
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control20() As LiteralControl
            Return New LiteralControl(vbCrLf & "                    ")
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control21() As LiteralControl
            Return New LiteralControl(vbCrLf & "                        ")
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control22() As LiteralControl
            ' Opens the standard-search table at 70 percent width with a 30 percent empty first
            ' column, then leaves the second cell of the next row open so the error label can be
            ' added into it.
            Return New LiteralControl(vbCrLf & "                            <table cellspacing=""2"" cellpadding=""1"" border=""0"" width=""70%"">" & vbCrLf &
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
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control23() As LiteralControl
            ' This placeholder text becomes the error label's only child. Because the label starts
            ' hidden, the text is not seen on a normal load.
            Return New LiteralControl("Errors will appear here")
        End Function

        ''' <summary>
        ''' Builds the error label without TemplateControl. Its starting text is added as a child
        ''' literal rather than through the Text property. Assigning Text later replaces that child.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControllblErrors() As Label
            Dim ctrl As New Label()
            lblErrors = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblErrors"
            ctrl.Font.Bold = True
            ctrl.ForeColor = System.Drawing.Color.Red
            ctrl.Font.Size = FontUnit.Smaller
            ' The label starts hidden, so its placeholder text only appears if server code makes
            ' it visible without setting new text.
            ctrl.Visible = False
            ' The label is reached through IParserAccessor so that the placeholder literal is
            ' added as a parsed child, in the same way as the children of the panels and panes.
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control23())
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control24() As LiteralControl
            ' Closes the error row and opens the row labelled "Include Pending Activities Only",
            ' leaving its input cell open for chkCompleted.
            Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf &
                                      "                                </tr>" & vbCrLf &
                                      "                                <tr>" & vbCrLf &
                                      "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf &
                                      "                                        Include Pending Activities Only" & vbCrLf &
                                      "                                    </td>" & vbCrLf &
                                      "                                    <td>" & vbCrLf &
                                      "                                        ")
        End Function

        ''' <summary>
        ''' This search checkbox has the ID chkCompleted with a lower-case c, while the grid's
        ''' read-only template checkbox uses ChkCompleted. They live in different naming containers,
        ''' so the similar IDs do not collide. The box starts unchecked.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlchkCompleted() As CheckBox
            Dim ctrl As New CheckBox()
            chkCompleted = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "chkCompleted"
            ctrl.CssClass = "ValroRixText"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control25() As LiteralControl
            Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf &
                                      "                                </tr>" & vbCrLf &
                                      "                                <tr>" & vbCrLf &
                                      "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf &
                                      "                                        Include Activities before Today" & vbCrLf &
                                      "                                    </td>" & vbCrLf &
                                      "                                    <td>" & vbCrLf &
                                      "                                        ")
        End Function

        ''' <summary>
        ''' Builds the "Include Activities before Today" box. It is stored in the ChkToday field,
        ''' and its CssClass matches the other search checkboxes.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlChkToday() As CheckBox
            Dim ctrl As New CheckBox()
            ChkToday = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ChkToday"
            ctrl.CssClass = "ValroRixText"
            ' The "Include Activities before Today" box starts checked, so a first search without
            ' changes includes past activities.
            ctrl.Checked = True
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control26() As LiteralControl
            Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf &
                                      "                                </tr>" & vbCrLf &
                                      "                                <tr>" & vbCrLf &
                                      "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf &
                                      "                                        Include Activities To be Invoiced Only" & vbCrLf &
                                      "                                    </td>" & vbCrLf &
                                      "                                    <td>" & vbCrLf &
                                      "                                        ")
        End Function

        ''' <summary>
        ''' The to-be-invoiced box starts unchecked, so a first search does not limit the results to
        ''' activities waiting for invoicing.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlChkInvoice() As CheckBox
            Dim ctrl As New CheckBox()
            ChkInvoice = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ChkInvoice"
            ctrl.CssClass = "ValroRixText"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control27() As LiteralControl
            Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf &
                                      "                                </tr>" & vbCrLf &
                                      "                                <tr>" & vbCrLf &
                                      "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf &
                                      "                                        Include Activities for the next" & vbCrLf &
                                      "                                    </td>" & vbCrLf &
                                      "                                    <td class=""ValroRixText"">" & vbCrLf &
                                      "                                        ")
        End Function

        ''' <summary>
        ''' The next-days field is a plain TextBox with no validator in this tree, so the browser
        ''' accepts letters as well as digits. Code that reads it has to cope with input that is not
        ''' a number, as well as with the blank case described below.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlTxtNextDays() As TextBox
            Dim ctrl As New TextBox()
            TxtNextDays = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "TxtNextDays"
            ctrl.Width = New Unit(40.0, UnitType.Pixel)
            ' Up to ten characters are accepted. The label text that follows says a blank value
            ' means all days, so any parsing has to treat an empty string as no limit.
            ctrl.MaxLength = 10
            ctrl.CssClass = "ValroRixTextBox"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control28() As LiteralControl
            ' Closes the next-days row with the "days only(Blank=All)" hint, then opens the
            ' Activity ID row.
            Return New LiteralControl(vbCrLf & "                                        days only(Blank=All)" & vbCrLf &
                                      "                                    </td>" & vbCrLf &
                                      "                                </tr>" & vbCrLf &
                                      "                                <tr>" & vbCrLf &
                                      "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf &
                                      "                                        Activity ID" & vbCrLf &
                                      "                                    </td>" & vbCrLf &
                                      "                                    <td>" & vbCrLf &
                                      "                                        ")
        End Function

        ''' <summary>
        ''' Activity ID input: 200 pixels wide with at most 30 characters. The 30-character limit
        ''' applies only in the browser's text box and has to hold for any ID a user will search
        ''' for.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControltxtActivityID() As TextBox
            Dim ctrl As New TextBox()
            txtActivityID = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtActivityID"
            ctrl.Width = New Unit(200.0, UnitType.Pixel)
            ctrl.MaxLength = 30
            ctrl.CssClass = "ValroRixTextBox"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control29() As LiteralControl
            Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf &
                                      "                                </tr>" & vbCrLf &
                                      "                                <tr>" & vbCrLf &
                                      "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf &
                                      "                                        Start Date after" & vbCrLf &
                                      "                                    </td>" & vbCrLf &
                                      "                                    <td nowrap=""nowrap"" class=""ValroRixText"">" & vbCrLf &
                                      "                                        ")
        End Function

        ''' <summary>
        ''' The start date picker gets only its ID and skin here. No minimum, maximum or starting
        ''' date is set, so it begins with no date selected.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControldpDateStart() As RadDatePicker
            Dim ctrl As New RadDatePicker()
            dpDateStart = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "dpDateStart"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control30() As LiteralControl
            Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf &
                                      "                                </tr>" & vbCrLf &
                                      "                                <tr>" & vbCrLf &
                                      "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf &
                                      "                                        and before" & vbCrLf &
                                      "                                    </td>" & vbCrLf &
                                      "                                    <td>" & vbCrLf &
                                      "                                        ")
        End Function

        ''' <summary>
        ''' The end date picker is built the same way as the start picker. Its label "and before"
        ''' pairs it with the start date to form the date range in the search form.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControldpDateEnd() As RadDatePicker
            Dim ctrl As New RadDatePicker()
            dpDateEnd = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "dpDateEnd"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control31() As LiteralControl
            Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf &
                                      "                                </tr>" & vbCrLf &
                                      "                                <tr>" & vbCrLf &
                                      "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf &
                                      "                                        Assigned To" & vbCrLf &
                                      "                                    </td>" & vbCrLf &
                                      "                                    <td>" & vbCrLf &
                                      "                                        ")
        End Function

        ''' <summary>
        ''' The assigned-to list binds to SqlAssignedTo by ID. That data source is added later in
        ''' the same panel, which works because the ID is looked up when the list binds, after the
        ''' whole tree exists. FullName and UserID must match the column aliases in that query, and
        ''' the blank row posts an empty value.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlddlAssignedTo() As DropDownList
            Dim ctrl As New DropDownList()
            ddlAssignedTo = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ddlAssignedTo"
            ctrl.CssClass = "ValroRixTextBox"
            ctrl.Width = New Unit(210.0, UnitType.Pixel)
            ctrl.DataSourceID = "SqlAssignedTo"
            ctrl.DataTextField = "FullName"
            ctrl.DataValueField = "UserID"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control32() As LiteralControl
            Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf &
                                      "                                </tr>" & vbCrLf &
                                      "                                <tr>" & vbCrLf &
                                      "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf &
                                      "                                        Contact ID" & vbCrLf &
                                      "                                    </td>" & vbCrLf &
                                      "                                    <td>" & vbCrLf &
                                      "                                        ")
        End Function

        ''' <summary>
        ''' Contact ID input, limited to 15 characters. The grid column that shows ContactID carries
        ''' no width limit of its own, so this limit applies only to what can be typed as a filter.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControltxtContactID() As TextBox
            Dim ctrl As New TextBox()
            txtContactID = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtContactID"
            ctrl.Width = New Unit(200.0, UnitType.Pixel)
            ctrl.MaxLength = 15
            ctrl.CssClass = "ValroRixTextBox"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control33() As LiteralControl
            Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf &
                                      "                                </tr>" & vbCrLf &
                                      "                                <tr>" & vbCrLf &
                                      "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf &
                                      "                                        Activity Type" & vbCrLf &
                                      "                                    </td>" & vbCrLf &
                                      "                                    <td>" & vbCrLf &
                                      "                                        ")
        End Function

        ''' <summary>
        ''' The activity type list shows each Description and posts the Code. Both names must match
        ''' the aliases in SqlActivityType's query, including the blank first row.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlddlActType() As DropDownList
            Dim ctrl As New DropDownList()
            ddlActType = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ddlActType"
            ctrl.CssClass = "ValroRixTextBox"
            ctrl.Width = New Unit(210.0, UnitType.Pixel)
            ctrl.DataSourceID = "SqlActivityType"
            ctrl.DataTextField = "Description"
            ctrl.DataValueField = "Code"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control34() As LiteralControl
            Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf &
                                      "                                </tr>" & vbCrLf &
                                      "                                <tr>" & vbCrLf &
                                      "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf &
                                      "                                        Project Code" & vbCrLf &
                                      "                                    </td>" & vbCrLf &
                                      "                                    <td>" & vbCrLf &
                                      "                                        ")
        End Function

        ''' <summary>
        ''' Project code input with the same 15-character limit and 200-pixel width as the contact
        ''' ID field.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlTxtProjectCode() As TextBox
            Dim ctrl As New TextBox()
            TxtProjectCode = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "TxtProjectCode"
            ctrl.Width = New Unit(200.0, UnitType.Pixel)
            ctrl.MaxLength = 15
            ctrl.CssClass = "ValroRixTextBox"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control35() As LiteralControl
            Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf &
                                      "                                </tr>" & vbCrLf &
                                      "                                <tr>" & vbCrLf &
                                      "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf &
                                      "                                        Activity Status" & vbCrLf &
                                      "                                    </td>" & vbCrLf &
                                      "                                    <td>" & vbCrLf &
                                      "                                        ")
        End Function

        ''' <summary>
        ''' The status list binds to SqlActivityStatus by ID. Like the type list, it posts Code
        ''' values, with the empty code meaning the blank choice.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlddlStatus() As DropDownList
            Dim ctrl As New DropDownList()
            ddlStatus = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ddlStatus"
            ctrl.CssClass = "ValroRixTextBox"
            ctrl.Width = New Unit(210.0, UnitType.Pixel)
            ctrl.DataSourceID = "SqlActivityStatus"
            ctrl.DataTextField = "Description"
            ctrl.DataValueField = "Code"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control36() As LiteralControl
            ' Adds an empty spacer row after the status row, then opens a right-aligned cell for
            ' the Apply button.
            Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf &
                                      "                                </tr>" & vbCrLf &
                                      "                                <tr>" & vbCrLf &
                                      "                                    <td>" & vbCrLf &
                                      "                                    </td>" & vbCrLf &
                                      "                                </tr>" & vbCrLf &
                                      "                                <tr>" & vbCrLf &
                                      "                                    <td align=""right"">" & vbCrLf &
                                      "                                        ")
        End Function

        ''' <summary>
        ''' A standard submit button that is stored in cmdSearchBasic for the base class. It is
        ''' inside RadSplitter1, so the AJAX setting makes its postback a partial update of the
        ''' splitter. Following the SupportAutoEvents rule above, its click runs only through an
        ''' explicitly attached handler.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlcmdSearchBasic() As Button
            Dim ctrl As New Button()
            cmdSearchBasic = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cmdSearchBasic"
            ctrl.CssClass = "ValroRixText"
            ctrl.Text = "Apply"
            ctrl.ToolTip = "Apply Standard Search Filter"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control37() As LiteralControl
            Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf &
                                      "                                    <td>" & vbCrLf &
                                      "                                        ")
        End Function

        ''' <summary>
        ''' The reset button sits in the cell next to Apply and has its own field, cmdResetBasic, so
        ''' the base class can handle it apart from the search button.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlcmdResetBasic() As Button
            Dim ctrl As New Button()
            cmdResetBasic = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cmdResetBasic"
            ctrl.CssClass = "ValroRixText"
            ctrl.Text = "Clear Search Options"
            ctrl.ToolTip = "Reset Standard Search Parameters"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control38() As LiteralControl
            ' Closes the standard-search table. The three data sources that follow come after the
            ' table inside the same panel.
            Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf &
                                      "                                </tr>" & vbCrLf &
                                      "                            </table>" & vbCrLf &
                                      "                            ")
        End Function

        ''' <summary>
        ''' SqlAssignedTo is a non-visual data source and renders no markup. The third column,
        ''' IncludeInLookupList, is selected only so that both halves of the UNION have the same
        ''' shape. The dropdown reads just UserID and FullName.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlSqlAssignedTo() As SqlDataSource
            Dim ctrl As New SqlDataSource()
            SqlAssignedTo = ctrl
            ctrl.ID = "SqlAssignedTo"
            ' The first SELECT adds a blank row, so the list offers an empty choice meaning no
            ' filter. Both SELECTs must return the same three columns in the same order for the
            ' UNION to run. UNION, not UNION ALL, removes duplicate rows. ORDER BY applies to the
            ' combined result, and with text IDs the empty value sorts first.
            ctrl.SelectCommand = "SELECT '' as UserID, '' as FullName, 'Y' as IncludeInLookupList UNION SELECT UserID, FullName,IncludeInLookupList FROM SecUsers WHERE (IncludeInLookupList = 'Y') ORDER By UserID"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control39() As LiteralControl
            Return New LiteralControl(vbCrLf & "                            ")
        End Function

        ''' <summary>
        ''' The activity type data source selects code and description from LOOKUP_ACTIVITYTYPES.
        ''' The column aliases in the blank row are what name the result columns Code and
        ''' Description for the dropdown.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlSqlActivityType() As SqlDataSource
            Dim ctrl As New SqlDataSource()
            SqlActivityType = ctrl
            ctrl.ID = "SqlActivityType"
            ' As with the assigned-to list, a blank code and description head the list as the
            ' no-filter choice. This depends on codes being text, so the empty string sorts before
            ' every real code.
            ctrl.SelectCommand = "SELECT '' as Code, '' as Description  UNION SELECT code, description FROM LOOKUP_ACTIVITYTYPES  ORDER By Code"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control40() As LiteralControl
            Return New LiteralControl(vbCrLf & "                            ")
        End Function

        ''' <summary>
        ''' Built the same way as the activity type source but reading Lookup_ActivityStatus. Its
        ''' only consumer in this tree is ddlStatus.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlSqlActivityStatus() As SqlDataSource
            Dim ctrl As New SqlDataSource()
            SqlActivityStatus = ctrl
            ctrl.ID = "SqlActivityStatus"
            ' The same blank-first pattern as the activity type list. The dropdown's DataTextField
            ' and DataValueField must match the column aliases Description and Code.
            ctrl.SelectCommand = "SELECT '' as Code, '' as Description  UNION SELECT code, description FROM Lookup_ActivityStatus  ORDER By Code"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control41() As LiteralControl
            Return New LiteralControl(vbCrLf & "                        ")
        End Function

        ''' <summary>
        ''' Adds the search panel's children in a fixed order. Opening and closing table tags are
        ''' split across different literals, so removing or reordering one literal leaves the HTML
        ''' unbalanced even though every server control is still present.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlpnlBasicSearch() As Panel
            Dim ctrl As New Panel()
            pnlBasicSearch = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "pnlBasicSearch"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control22())
            parser.AddParsedSubObject(__BuildControllblErrors())
            parser.AddParsedSubObject(__BuildControl__control24())
            parser.AddParsedSubObject(__BuildControlchkCompleted())
            parser.AddParsedSubObject(__BuildControl__control25())
            parser.AddParsedSubObject(__BuildControlChkToday())
            parser.AddParsedSubObject(__BuildControl__control26())
            parser.AddParsedSubObject(__BuildControlChkInvoice())
            parser.AddParsedSubObject(__BuildControl__control27())
            parser.AddParsedSubObject(__BuildControlTxtNextDays())
            parser.AddParsedSubObject(__BuildControl__control28())
            parser.AddParsedSubObject(__BuildControltxtActivityID())
            parser.AddParsedSubObject(__BuildControl__control29())
            parser.AddParsedSubObject(__BuildControldpDateStart())
            parser.AddParsedSubObject(__BuildControl__control30())
            parser.AddParsedSubObject(__BuildControldpDateEnd())
            parser.AddParsedSubObject(__BuildControl__control31())
            parser.AddParsedSubObject(__BuildControlddlAssignedTo())
            parser.AddParsedSubObject(__BuildControl__control32())
            parser.AddParsedSubObject(__BuildControltxtContactID())
            parser.AddParsedSubObject(__BuildControl__control33())
            parser.AddParsedSubObject(__BuildControlddlActType())
            parser.AddParsedSubObject(__BuildControl__control34())
            parser.AddParsedSubObject(__BuildControlTxtProjectCode())
            parser.AddParsedSubObject(__BuildControl__control35())
            parser.AddParsedSubObject(__BuildControlddlStatus())
            parser.AddParsedSubObject(__BuildControl__control36())
            parser.AddParsedSubObject(__BuildControlcmdSearchBasic())
            parser.AddParsedSubObject(__BuildControl__control37())
            parser.AddParsedSubObject(__BuildControlcmdResetBasic())
            parser.AddParsedSubObject(__BuildControl__control38())
            ' The three data sources are added last inside the panel. They render nothing, so
            ' where they sit does not change the layout, but they must stay reachable by ID from
            ' the dropdowns.
            parser.AddParsedSubObject(__BuildControlSqlAssignedTo())
            parser.AddParsedSubObject(__BuildControl__control39())
            parser.AddParsedSubObject(__BuildControlSqlActivityType())
            parser.AddParsedSubObject(__BuildControl__control40())
            parser.AddParsedSubObject(__BuildControlSqlActivityStatus())
            parser.AddParsedSubObject(__BuildControl__control41())
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control42() As LiteralControl
            Return New LiteralControl(vbCrLf & "                    ")
        End Function

        ''' <summary>
        ''' The "Standard Search" sliding pane is 400 pixels wide and contains only pnlBasicSearch
        ''' and its surrounding whitespace.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlRadSlidingPane1() As RadSlidingPane
            Dim ctrl As New RadSlidingPane()
            RadSlidingPane1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadSlidingPane1"
            ctrl.Title = "Standard Search"
            ctrl.Width = New Unit(400.0, UnitType.Pixel)
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control21())
            parser.AddParsedSubObject(__BuildControlpnlBasicSearch())
            parser.AddParsedSubObject(__BuildControl__control42())
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control43() As LiteralControl
            Return New LiteralControl(vbCrLf & "                    ")
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control44() As LiteralControl
            Return New LiteralControl(vbCrLf & "                        ")
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control45() As LiteralControl
            ' Opens the named-search table under the heading "Select a Named Search" and leaves a
            ' right-aligned cell open for the dropdown.
            Return New LiteralControl(vbCrLf & "                            <table cellspacing=""2"" cellpadding=""1"" border=""0"">" & vbCrLf &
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
        End Function

        ''' <summary>
        ''' The named-search list fills its table cell at 100 percent width and binds to
        ''' SqlNamedSearch by ID.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlddlNamedSearch() As DropDownList
            Dim ctrl As New DropDownList()
            ddlNamedSearch = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ddlNamedSearch"
            ctrl.CssClass = "ValroRixTextBox"
            ' The list shows each saved query's QueryID and posts back its RowID. Code reading the
            ' selection gets the row key, not the name.
            ctrl.DataTextField = "QueryID"
            ctrl.DataValueField = "RowID"
            ctrl.DataSourceID = "SqlNamedSearch"
            ctrl.Width = New Unit(100.0, UnitType.Percentage)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control46() As LiteralControl
            Return New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf &
                                      "                                </tr>" & vbCrLf &
                                      "                                <tr>" & vbCrLf &
                                      "                                    <td>" & vbCrLf &
                                      "                                    </td>" & vbCrLf &
                                      "                                    <td nowrap=""nowrap"">" & vbCrLf &
                                      "                                        ")
        End Function

        ''' <summary>
        ''' The named-search Apply button has the same text as the standard one but its own ID,
        ''' field and tooltip. That is how the two searches are told apart.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlcmdSearchNamed() As Button
            Dim ctrl As New Button()
            cmdSearchNamed = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cmdSearchNamed"
            ctrl.Text = "Apply"
            ctrl.CssClass = "ValroRixEditButton"
            ctrl.ToolTip = "Apply Named Search"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control47() As LiteralControl
            ' Adds two non-breaking spaces after the Apply button, then closes the named-search
            ' table.
            Return New LiteralControl("&nbsp;&nbsp;" & vbCrLf &
                                      "                                    </td>" & vbCrLf &
                                      "                                </tr>" & vbCrLf &
                                      "                            </table>" & vbCrLf &
                                      "                            ")
        End Function

        ''' <summary>
        ''' SqlNamedSearch gets only its ID in this builder. The named-search dropdown refers to it
        ''' by that ID.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlSqlNamedSearch() As SqlDataSource
            Dim ctrl As New SqlDataSource()
            SqlNamedSearch = ctrl
            ctrl.ID = "SqlNamedSearch"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control48() As LiteralControl
            Return New LiteralControl(vbCrLf & "                        ")
        End Function

        ''' <summary>
        ''' Builds the named-search panel in order: table opening, dropdown, button row, table
        ''' closing, then the data source.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlpnlNamedSearch() As Panel
            Dim ctrl As New Panel()
            pnlNamedSearch = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "pnlNamedSearch"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control45())
            parser.AddParsedSubObject(__BuildControlddlNamedSearch())
            parser.AddParsedSubObject(__BuildControl__control46())
            parser.AddParsedSubObject(__BuildControlcmdSearchNamed())
            parser.AddParsedSubObject(__BuildControl__control47())
            parser.AddParsedSubObject(__BuildControlSqlNamedSearch())
            parser.AddParsedSubObject(__BuildControl__control48())
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control49() As LiteralControl
            Return New LiteralControl(vbCrLf & "                    ")
        End Function

        ''' <summary>
        ''' The "Advanced Search" sliding pane holds the named-search panel and has the same
        ''' 400-pixel width as the standard pane.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlRadSlidingPane2() As RadSlidingPane
            Dim ctrl As New RadSlidingPane()
            RadSlidingPane2 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadSlidingPane2"
            ctrl.Title = "Advanced Search"
            ctrl.Width = New Unit(400.0, UnitType.Pixel)
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control44())
            parser.AddParsedSubObject(__BuildControlpnlNamedSearch())
            parser.AddParsedSubObject(__BuildControl__control49())
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control50() As LiteralControl
            Return New LiteralControl(vbCrLf & "                ")
        End Function

        ''' <summary>
        ''' The sliding zone holds the two panes in the order they are added, standard search first
        ''' and advanced search second. Its ClientID is written twice into the CloseSearchPanes
        ''' script.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlRadSlidingZone1() As RadSlidingZone
            Dim ctrl As New RadSlidingZone()
            RadSlidingZone1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadSlidingZone1"
            ' The search panes open only on click, not on hover, so moving the mouse over the tab
            ' strip does not cover the grid.
            ctrl.ClickToOpen = True
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control20())
            parser.AddParsedSubObject(__BuildControlRadSlidingPane1())
            parser.AddParsedSubObject(__BuildControl__control43())
            parser.AddParsedSubObject(__BuildControlRadSlidingPane2())
            parser.AddParsedSubObject(__BuildControl__control50())
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control51() As LiteralControl
            Return New LiteralControl(vbCrLf & "            ")
        End Function

        ''' <summary>
        ''' RadPane1 is the first splitter pane. It is stored in its own field and contains only the
        ''' sliding zone.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlRadPane1() As RadPane
            Dim ctrl As New RadPane()
            RadPane1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadPane1"
            ' This narrow pane holds only the sliding zone's tabs. The panes themselves slide out
            ' 400 pixels wide over the grid.
            ctrl.Width = New Unit(25.0, UnitType.Pixel)
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control19())
            parser.AddParsedSubObject(__BuildControlRadSlidingZone1())
            parser.AddParsedSubObject(__BuildControl__control51())
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control52() As LiteralControl
            Return New LiteralControl(vbCrLf & "            ")
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control53() As LiteralControl
            Return New LiteralControl(vbCrLf & "                    ")
        End Function

        ''' <summary>
        ''' Grouping ignores letter case, so values such as "Open" and "open" fall into one group
        ''' instead of two.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control54(__ctrl As GridGroupingSettings)
            __ctrl.CaseSensitive = False
        End Sub

        ''' <summary>
        ''' Opens a 5-pixel padded div that wraps every button in the command item. The div is
        ''' closed by control82 at the end of the template.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control57() As LiteralControl
            Dim literal As New LiteralControl("  " & vbCrLf &
                                              "                                <div style=""padding:5px;"">" & vbCrLf &
                                              "                                    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control59(__ctrl As RadButtonIcon)
            __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/document_add_16x16.png"
        End Sub

        ''' <summary>
        ''' The add button lives inside the command item template, so no page field refers to it.
        ''' The CommandName "New" is what a grid item-command handler uses to tell it apart from the
        ''' other buttons.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control58() As RadButton
            Dim ctrl As New RadButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cmdNew"
            ctrl.CommandName = "New"
            ctrl.Text = "Add a New Activity"
            ctrl.ToolTip = "Add a New Activity"
            ' Sets the button's primary icon to a 16-pixel image under the application root. The
            ' same pattern is repeated for every command button below.
            __BuildControl__control59(ctrl.Icon)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control60() As LiteralControl
            ' Eight non-breaking spaces separate the add button from the export buttons. The two
            ' export buttons are separated by four.
            Dim literal As New LiteralControl("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf & "                                    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control62(__ctrl As RadButtonIcon)
            __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/export_excel_16x16.png"
        End Sub

        ''' <summary>
        ''' The Excel export button carries the command name "ExportExcel". Export settings on the
        ''' grid, such as IgnorePaging and ExportOnlyData, apply to whatever export the grid
        ''' performs.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control61() As RadButton
            Dim ctrl As New RadButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cmdExportExcel"
            ctrl.CommandName = "ExportExcel"
            ctrl.Text = "Export to Excel"
            ctrl.ToolTip = "Export to Excel"
            __BuildControl__control62(ctrl.Icon)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control63() As LiteralControl
            Dim literal As New LiteralControl("&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf & "                                    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control65(__ctrl As RadButtonIcon)
            __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/export_acrobat_16x16.png"
        End Sub

        ''' <summary>
        ''' The PDF export button carries "ExportPDF". The A2 landscape page size set in control164
        ''' applies to the grid's PDF output.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control64() As RadButton
            Dim ctrl As New RadButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cmdExportPDF"
            ctrl.CommandName = "ExportPDF"
            ctrl.Text = "Export to PDF"
            ctrl.ToolTip = "Export to PDF"
            __BuildControl__control65(ctrl.Icon)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control66() As LiteralControl
            Dim literal As New LiteralControl("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf & "                                    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control68(__ctrl As RadButtonIcon)
            __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/save_workspace_16x16.png"
        End Sub

        ''' <summary>
        ''' The save-settings button sends "SaveSettings". The persistence manager above covers only
        ''' RadGrid1, so grid layout is the only state this tree names for saving.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control67() As RadButton
            Dim ctrl As New RadButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cmdSaveSettings"
            ctrl.CommandName = "SaveSettings"
            ctrl.Text = "Save Grid Settings"
            ctrl.ToolTip = "Save Grid Settings"
            __BuildControl__control68(ctrl.Icon)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control69() As LiteralControl
            Dim literal As New LiteralControl("&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf & "                                    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control71(__ctrl As RadButtonIcon)
            __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/clear_16x16.png"
        End Sub

        ''' <summary>
        ''' The clear-settings button sends "ClearSettings", the counterpart of the save button,
        ''' with its own icon.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control70() As RadButton
            Dim ctrl As New RadButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cmdClearSettings"
            ctrl.CommandName = "ClearSettings"
            ctrl.Text = "Clear Grid Settings"
            ctrl.ToolTip = "Clear Grid Settings"
            __BuildControl__control71(ctrl.Icon)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control72() As LiteralControl
            Dim literal As New LiteralControl("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf & "                                    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control74(__ctrl As RadButtonIcon)
            __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/outline_group_mass_16x16.png"
        End Sub

        ''' <summary>
        ''' Builds the mass-update button inside the command template. Its icon and command name
        ''' follow the same pattern as the other buttons, but the client-side and visibility
        ''' settings below set it apart.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control73() As RadButton
            Dim ctrl As New RadButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cmdMassUpdate"
            ctrl.CommandName = "MassUpdate"
            ctrl.Text = "Mass Update"
            ctrl.ToolTip = "Mass Update"
            ' AutoPostBack is off and the button starts hidden, so clicking it only runs the
            ' client function massUpdate. The server never sees the MassUpdate command from this
            ' button unless that script posts it.
            ctrl.OnClientClicked = "massUpdate"
            ctrl.Visible = False
            ctrl.AutoPostBack = False
            __BuildControl__control74(ctrl.Icon)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control75() As LiteralControl
            Dim literal As New LiteralControl("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf & "                                    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control80() As RadToolBarButton
            Dim button As New RadToolBarButton()
            button.ApplyStyleSheetSkin(Me)
            ' The first dropdown entry is visible and sends the command "SV_Docs" through the
            ' toolbar's automatic postback.
            button.Text = "Attach & View BelnoRen Docs"
            button.ImageUrl = "~/IMAGES/RENVAREL/folder_open_16x16.png"
            button.CommandName = "SV_Docs"
            Return button
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control81() As RadToolBarButton
            Dim button As New RadToolBarButton()
            button.ApplyStyleSheetSkin(Me)
            button.Text = "Enter & View BelnoRen Notes"
            button.ImageUrl = "~/IMAGES/RENVAREL/notepad_16x16.png"
            button.CommandName = "SV_Notes"
            ' The notes button exists but starts hidden. Server code has to make it visible before
            ' it can be clicked.
            button.Visible = False
            Return button
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control79(__ctrl As RadToolBarButtonCollection)
            __ctrl.Add(__BuildControl__control80())
            __ctrl.Add(__BuildControl__control81())
        End Sub

        ''' <summary>
        ''' The dropdown itself has no CommandName. Only its two buttons carry commands, so a click
        ''' on the dropdown header just opens the list.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control78() As RadToolBarDropDown
            Dim dropDown As New RadToolBarDropDown()
            dropDown.ApplyStyleSheetSkin(Me)
            dropDown.Text = "BelnoRen"
            dropDown.ForeColor = System.Drawing.Color.Green
            dropDown.ImageUrl = "~/IMAGES/RENVAREL/BelnoRen_Icon_16x16.png"
            __BuildControl__control79(dropDown.Buttons)
            Return dropDown
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control77(__ctrl As RadToolBarItemCollection)
            __ctrl.Add(__BuildControl__control78())
        End Sub

        ''' <summary>
        ''' The toolbar sits inside the command item template, so it gets no page field. Its ID,
        ''' rtbSV, is how it would be found inside the command item.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control76() As RadToolBar
            Dim ctrl As New RadToolBar()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "rtbSV"
            ' Toolbar clicks post back to the server. onToolBarClientButtonClicking runs first on
            ' the client and can cancel the click. The server tells the buttons apart by
            ' CommandName, "SV_Docs" or "SV_Notes".
            ctrl.AutoPostBack = True
            ctrl.Visible = True
            ctrl.OnClientButtonClicking = "onToolBarClientButtonClicking"
            __BuildControl__control77(ctrl.Items)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control82() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                                </div>" & vbCrLf & "                            ")
            literal.TemplateControl = Me
            Return literal
        End Function

        ''' <summary>
        ''' This is the command item template's build method. It runs for each command item the grid
        ''' creates, adding the padding div, the six buttons with spacer literals between them, the
        ''' toolbar and the closing div, in that order.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control56(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(__BuildControl__control57())
            parser.AddParsedSubObject(__BuildControl__control58())
            parser.AddParsedSubObject(__BuildControl__control60())
            parser.AddParsedSubObject(__BuildControl__control61())
            parser.AddParsedSubObject(__BuildControl__control63())
            parser.AddParsedSubObject(__BuildControl__control64())
            parser.AddParsedSubObject(__BuildControl__control66())
            parser.AddParsedSubObject(__BuildControl__control67())
            parser.AddParsedSubObject(__BuildControl__control69())
            parser.AddParsedSubObject(__BuildControl__control70())
            parser.AddParsedSubObject(__BuildControl__control72())
            parser.AddParsedSubObject(__BuildControl__control73())
            parser.AddParsedSubObject(__BuildControl__control75())
            parser.AddParsedSubObject(__BuildControl__control76())
            parser.AddParsedSubObject(__BuildControl__control82())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control84() As LiteralControl
            ' Starts the pager template with indentation before the pager panel.
            Dim literal As New LiteralControl(vbCrLf & "                                ")
            literal.TemplateControl = Me
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control86() As LiteralControl
            ' Opens the page-size block, floated left with a 100-pixel right margin so the
            ' navigation block sits beside it.
            Return New LiteralControl(vbCrLf & "                                    <div style=""margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;"">" & vbCrLf &
                                      "                                        <span style=""margin-right: 3px;"">Page size:</span>" & vbCrLf &
                                      "                                        ")
        End Function

        ''' <summary>
        ''' The page-size combo is created once per pager item. Each copy has the same ID,
        ''' RadComboBox1, but sits in a different grid item, so their client IDs differ. A change in
        ''' the browser calls RadComboBox1_SelectedIndexChanged by name.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control87() As RadComboBox
            Dim ctrl As New RadComboBox()
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadComboBox1"
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "margin-right: 20px;")
            ctrl.Width = New Unit(40.0, UnitType.Pixel)
            ctrl.OnClientSelectedIndexChanged = "RadComboBox1_SelectedIndexChanged"
            ' The DataBinding handler runs each time the pager item is data-bound, so the list and
            ' the selection are rebuilt from the grid's current paging state on every bind.
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control87
            Return ctrl
        End Function

        ''' <summary>
        ''' BindingContainer is the pager's GridItem. The CType cast throws an InvalidCastException
        ''' if this combo is ever placed where its binding container is not a grid item.
        ''' </summary>
        Public Sub __DataBinding__control87(sender As Object, e As EventArgs)
            Dim combo As RadComboBox = CType(sender, RadComboBox)
            Dim container As GridItem = CType(combo.BindingContainer, GridItem)
            ' Page sizes offered run from 10 to 50 in steps of 5. The grid starts at 15, which is
            ' in the list. A PageSize outside this list, for example 12, leaves no matching item
            ' to select.
            combo.DataSource = New Object() {10, 15, 20, 25, 30, 35, 40, 45, 50}
            ' The grid's current page size is converted to text and matched against the items by
            ' value. The list and the grid setting must use the same number format.
            combo.SelectedValue = Convert.ToString(DataBinder.Eval(container, "Paging.PageSize"), CultureInfo.CurrentCulture)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control88() As LiteralControl
            Return New LiteralControl(vbCrLf & "                                    </div>" & vbCrLf &
                                      "                                    <div style=""margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;"">" & vbCrLf &
                                      "                                        ")
        End Function

        ''' <summary>
        ''' The first-page button shows a single space as its text, so its visible face comes from
        ''' the two CSS classes. All four navigation buttons follow this pattern.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control89() As Button
            Dim ctrl As New Button()
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Button1"
            ' The client handler returns false, so the browser never posts this button back. The
            ' Page command and its argument only take effect if that script is changed to let the
            ' click through. The same holds for the other three pager buttons.
            ctrl.OnClientClick = "ChangePage('first'); return false;"
            ctrl.CommandName = "Page"
            ctrl.CommandArgument = "First"
            ctrl.Text = " "
            ctrl.CssClass = "PagerButton FirstPage"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control90() As LiteralControl
            Return New LiteralControl(vbCrLf & "                                        ")
        End Function

        ''' <summary>
        ''' The previous-page button calls ChangePage with "prev" in the browser. Its Page command
        ''' and "Prev" argument mirror that value.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control91() As Button
            Dim ctrl As New Button()
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Button2"
            ctrl.OnClientClick = "ChangePage('prev'); return false;"
            ctrl.CommandName = "Page"
            ctrl.CommandArgument = "Prev"
            ctrl.Text = " "
            ctrl.CssClass = "PagerButton PrevPage"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control92() As LiteralControl
            ' Adds the "Page:" caption between the previous-page button and the page number box.
            Return New LiteralControl(vbCrLf & "                                        <span style=""vertical-align: middle;"">Page:</span>" & vbCrLf &
                                      "                                        ")
        End Function

        ''' <summary>
        ''' OnValueChanged names a browser function that runs when the user changes the number in
        ''' the page box.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control94(__ctrl As InputClientEvents)
            __ctrl.OnValueChanged = "txtCurrentPage_ValueChanged"
        End Sub

        ''' <summary>
        ''' DecimalDigits 0 makes the page box show whole numbers only, so a page number never
        ''' appears with a fractional part.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control95(__ctrl As NumberFormatSettings)
            __ctrl.DecimalDigits = 0
        End Sub

        ''' <summary>
        ''' The page-number box is 30 pixels wide with centred text. Its value comes from
        ''' __DataBinding__control93 each time the pager binds.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control93() As RadNumericTextBox
            Dim ctrl As New RadNumericTextBox()
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtCurrentPage"
            ctrl.Width = New Unit(30.0, UnitType.Pixel)
            ctrl.EnabledStyle.HorizontalAlign = HorizontalAlign.Center
            __BuildControl__control94(ctrl.ClientEvents)
            __BuildControl__control95(ctrl.NumberFormat)
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control93
            Return ctrl
        End Function

        Public Sub __DataBinding__control93(sender As Object, e As EventArgs)
            Dim textBox As RadNumericTextBox = CType(sender, RadNumericTextBox)
            ' The same GridItem cast as in the combo handler, with the same requirement that the
            ' box stays inside a grid item template.
            Dim container As GridItem = CType(textBox.BindingContainer, GridItem)
            ' CurrentPageIndex is zero-based and the box shows one-based page numbers. Index 0
            ' displays as page 1. Whatever reads the box on the client has to subtract 1 again.
            textBox.Value = CInt(DataBinder.Eval(container, "Paging.CurrentPageIndex")) + 1
        End Sub

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control96() As DataBoundLiteralControl
            ' Two static pieces surround one bound value, the page count, which is set at slot 0
            ' in __DataBind__control96.
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.SetStaticString(0, vbCrLf & "                                        <span style=""vertical-align: middle;"">of" & vbCrLf &
                                       "                                            ")
            literal.SetStaticString(1, vbCrLf & "                                        </span>" & vbCrLf &
                                       "                                        ")
            AddHandler literal.DataBinding, AddressOf __DataBind__control96
            Return literal
        End Function

        ''' <summary>
        ''' Reads the total page count from the grid's paging state. For example, 47 records at 15
        ''' per page give 4 pages, and the text reads "of 4".
        ''' </summary>
        Public Sub __DataBind__control96(sender As Object, e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As GridItem = CType(literal.BindingContainer, GridItem)
            literal.SetDataBoundString(0, Convert.ToString(DataBinder.Eval(container, "Paging.PageCount"), CultureInfo.CurrentCulture))
        End Sub

        ''' <summary>
        ''' The next-page button calls ChangePage with "next". Its command and argument follow the
        ''' same form as the first and previous buttons.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control97() As Button
            Dim ctrl As New Button()
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Button3"
            ctrl.OnClientClick = "ChangePage('next'); return false;"
            ctrl.CommandName = "Page"
            ctrl.CommandArgument = "Next"
            ctrl.Text = " "
            ctrl.CssClass = "PagerButton NextPage"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control98() As LiteralControl
            Return New LiteralControl(vbCrLf & "                                        ")
        End Function

        ''' <summary>
        ''' The last-page button completes the four navigation buttons. Its script argument "last"
        ''' matches the CommandArgument "Last".
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control99() As Button
            Dim ctrl As New Button()
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Button4"
            ctrl.OnClientClick = "ChangePage('last'); return false;"
            ctrl.CommandName = "Page"
            ctrl.CommandArgument = "Last"
            ctrl.Text = " "
            ctrl.CssClass = "PagerButton LastPage"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control100() As DataBoundLiteralControl
            ' Four static pieces alternate with three bound values: static, first index, static,
            ' last index, static, total, static. The bound slots are filled by index in
            ' __DataBind__control100, and those indexes have to match this order.
            Dim literal As New DataBoundLiteralControl(4, 3)
            literal.SetStaticString(0, vbCrLf & "                                    </div>" & vbCrLf &
                                       "                                    <div style=""margin: 0px; float: left;"">" & vbCrLf &
                                       "                                        Item" & vbCrLf &
                                       "                                        ")
            literal.SetStaticString(1, vbCrLf & "                                        to" & vbCrLf &
                                       "                                        ")
            literal.SetStaticString(2, vbCrLf & "                                        of" & vbCrLf &
                                       "                                        ")
            literal.SetStaticString(3, vbCrLf & "                                    </div>" & vbCrLf &
                                       "                                    ")
            AddHandler literal.DataBinding, AddressOf __DataBind__control100
            Return literal
        End Function

        Public Sub __DataBind__control100(sender As Object, e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            ' BindingContainer again has to be the pager's GridItem. Each of the three values
            ' below is read from it with DataBinder.Eval at bind time.
            Dim container As GridItem = CType(literal.BindingContainer, GridItem)
            ' First and last indexes are zero-based, so both get 1 added. With a page size of 15
            ' on the second page, the indexes are 15 and 29 and the text reads "Item 16 to 30 of
            ' N".
            literal.SetDataBoundString(0, Convert.ToString(CInt(DataBinder.Eval(container, "Paging.FirstIndexInPage")) + 1, CultureInfo.CurrentCulture))
            literal.SetDataBoundString(1, Convert.ToString(CInt(DataBinder.Eval(container, "Paging.LastIndexInPage")) + 1, CultureInfo.CurrentCulture))
            ' DataSourceCount is the total number of records across all pages, not only the rows
            ' on the current page.
            literal.SetDataBoundString(2, Convert.ToString(DataBinder.Eval(container, "Paging.DataSourceCount"), CultureInfo.CurrentCulture))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control102() As LiteralControl
            Return New LiteralControl(vbCrLf & "                                    ")
        End Function

        ''' <summary>
        ''' An empty panel with the ID NumericPagerPlaceHolder. It renders as a div after the
        ''' item-range text and holds only whitespace in this tree.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control101() As Panel
            Dim ctrl As New Panel()
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "NumericPagerPlaceHolder"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control102())
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control103() As LiteralControl
            Return New LiteralControl(vbCrLf & "                                ")
        End Function

        ''' <summary>
        ''' The pager panel is the template's main container. Its inline style is set through
        ''' IAttributeAccessor, and the 24-pixel line height lines the text up with the buttons.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control85() As Panel
            Dim ctrl As New Panel()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "PagerPanel"
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 6px; line-height: 24px")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control86())
            parser.AddParsedSubObject(__BuildControl__control87())
            parser.AddParsedSubObject(__BuildControl__control88())
            parser.AddParsedSubObject(__BuildControl__control89())
            parser.AddParsedSubObject(__BuildControl__control90())
            parser.AddParsedSubObject(__BuildControl__control91())
            parser.AddParsedSubObject(__BuildControl__control92())
            parser.AddParsedSubObject(__BuildControl__control93())
            parser.AddParsedSubObject(__BuildControl__control96())
            parser.AddParsedSubObject(__BuildControl__control97())
            parser.AddParsedSubObject(__BuildControl__control98())
            parser.AddParsedSubObject(__BuildControl__control99())
            parser.AddParsedSubObject(__BuildControl__control100())
            parser.AddParsedSubObject(__BuildControl__control101())
            ' The pager panel's children render in the order they are added: page size, navigation
            ' buttons, page box and count, then item range.
            parser.AddParsedSubObject(__BuildControl__control103())
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control104() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                            ")
            literal.TemplateControl = Me
            Return literal
        End Function

        ''' <summary>
        ''' This is the pager template's build method. It runs for each pager item and wraps the
        ''' pager panel in whitespace literals.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control83(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(__BuildControl__control84())
            parser.AddParsedSubObject(__BuildControl__control85())
            parser.AddParsedSubObject(__BuildControl__control104())
        End Sub

        ''' <summary>
        ''' The row indicator column gets only its filter alt text here. control55 installs it as
        ''' the table view's RowIndicatorColumn.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control105() As GridRowIndicatorColumn
            Dim column As New GridRowIndicatorColumn()
            column.FilterControlAltText = "Filter RowIndicator column"
            Return column
        End Function

        ''' <summary>
        ''' The expand column is likewise given only its alt text and is then installed as the table
        ''' view's ExpandCollapseColumn.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control106() As GridExpandColumn
            Dim column As New GridExpandColumn()
            column.FilterControlAltText = "Filter ExpandColumn column"
            Return column
        End Function

        ''' <summary>
        ''' AlwaysVisible keeps the pager, with its page-size combo, on screen even when every
        ''' result fits on one page, so the user can still change the page size.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control107(__ctrl As GridPagerStyle)
            __ctrl.AlwaysVisible = True
            __ctrl.PageButtonCount = 10
            __ctrl.Mode = GridPagerMode.NumericPages
            __ctrl.Position = GridPagerPosition.Bottom
        End Sub

        ''' <summary>
        ''' The client-select column is 60 pixels wide and has the unique name ClientSelectColumn,
        ''' the name by which the column can be looked up.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control109() As GridClientSelectColumn
            Dim column As New GridClientSelectColumn()
            column.UniqueName = "ClientSelectColumn"
            column.HeaderStyle.Width = New Unit(60.0, UnitType.Pixel)
            ' The checkbox column stays in the columns collection but is not shown. Code that
            ' counts or indexes columns still sees it.
            column.Display = False
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control112() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                                        ")
            literal.TemplateControl = Me
            Return literal
        End Function

        ''' <summary>
        ''' Each data row gets its own open button from the template. The image path is
        ''' application-root relative, and the command name "OpenColumn" identifies the button when
        ''' its command reaches the grid.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control113() As System.Web.UI.WebControls.ImageButton
            Dim ctrl As New System.Web.UI.WebControls.ImageButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ImageUrl = "~/IMAGES/openfile.gif"
            ctrl.ID = "OpenColumn"
            ctrl.CommandName = "OpenColumn"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control113
            Return ctrl
        End Function

        ''' <summary>
        ''' Runs for each data row as that row binds, setting a per-row argument on that row's own
        ''' button. A DBNull ActivityID gives an empty argument, because DBNull.ToString returns an
        ''' empty string.
        ''' </summary>
        Public Sub __DataBinding__control113(sender As Object, e As EventArgs)
            Dim button As System.Web.UI.WebControls.ImageButton = CType(sender, System.Web.UI.WebControls.ImageButton)
            Dim container As GridItem = CType(button.BindingContainer, GridItem)
            ' Me.Eval reads the row currently being bound. The CommandArgument carries the
            ' ActivityID as text, so the "OpenColumn" command handler receives the key as a string
            ' and has to convert it if it needs a number.
            button.CommandArgument = Convert.ToString(Me.Eval("ActivityID").ToString(), CultureInfo.CurrentCulture)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control114() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                                    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        ''' <summary>
        ''' Item template build method for the open-file column. It places the image button between
        ''' two whitespace literals inside each row's cell.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control111(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(__BuildControl__control112())
            parser.AddParsedSubObject(__BuildControl__control113())
            parser.AddParsedSubObject(__BuildControl__control114())
        End Sub

        ''' <summary>
        ''' The bindable template builder is given Nothing as its extract method, so no values are
        ''' read back out of this template. The column is display-only.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control110() As GridTemplateColumn
            Dim column As New GridTemplateColumn()
            column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control111), Nothing)
            column.HeaderStyle.Width = New Unit(40.0, UnitType.Pixel)
            ' The open-file column is pinned: it cannot be reordered, resized, sorted or filtered,
            ' so it always stays a fixed 40-pixel action column.
            column.Reorderable = False
            column.Resizable = False
            column.ShowSortIcon = False
            ' The open-file column is found by its unique name "opencolumn", in lower case, unlike
            ' the bound columns.
            column.UniqueName = "opencolumn"
            column.AllowFiltering = False
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control116(__ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        ''' <summary>
        ''' ActivityID is shown under the short header "ID". The same name is used as data field,
        ''' sort expression and unique name, and it is also the client data key read by the
        ''' double-click script.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control115() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "ActivityID"
            column.FilterControlAltText = "Filter ActivityID column"
            column.HeaderText = "ID"
            column.SortExpression = "ActivityID"
            column.UniqueName = "ActivityID"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control116(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control119() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                                        ")
            literal.TemplateControl = Me
            Return literal
        End Function

        ''' <summary>
        ''' The template checkbox is created for each row. It is stored in no field, so it can only
        ''' be reached through its row.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control120() As CheckBox
            Dim ctrl As New CheckBox()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ChkCompleted"
            ' The box is disabled, so the column is read-only. Changes to the Completed value
            ' cannot come from this grid cell.
            ctrl.Enabled = False
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control120
            Return ctrl
        End Function

        ''' <summary>
        ''' Me.Eval reads the row being bound. A DBNull Completed becomes an empty string through
        ''' ToString and so shows as unchecked.
        ''' </summary>
        Public Sub __DataBinding__control120(sender As Object, e As EventArgs)
            Dim checkBox As CheckBox = CType(sender, CheckBox)
            Dim container As GridItem = CType(checkBox.BindingContainer, GridItem)
            ' A box is checked only when the value is exactly "Y". Comparison is case-sensitive
            ' and untrimmed, so "y", "Y " or an empty value all show as unchecked.
            checkBox.Checked = CBool(IIf(Me.Eval("Completed").ToString() = "Y", True, False))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control121() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                                    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        ''' <summary>
        ''' Item template build method for the Completed column. It places the checkbox between
        ''' whitespace literals in each row's cell.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control118(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(__BuildControl__control119())
            parser.AddParsedSubObject(__BuildControl__control120())
            parser.AddParsedSubObject(__BuildControl__control121())
        End Sub

        ''' <summary>
        ''' DataField lets the grid sort, filter and group this template column by the stored
        ''' Completed value, since the checkbox itself carries no data field.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control117() As GridTemplateColumn
            Dim column As New GridTemplateColumn()
            column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control118), Nothing)
            column.DataField = "Completed"
            column.FilterControlAltText = "Filter Completed column"
            ' Grouping on this template column uses the raw Completed field, so group headers show
            ' the stored value rather than the checkbox state.
            column.GroupByExpression = "Completed Group By Completed"
            column.HeaderText = "Completed"
            column.SortExpression = "Completed"
            column.UniqueName = "Completed"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control123(__ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control122() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "ActivityStatus"
            column.FilterControlAltText = "Filter ActivityStatus column"
            ' HtmlEncode makes characters such as < or & in the status text show as written
            ' instead of being read as markup. The same setting is used on the other free-text
            ' columns below.
            column.HtmlEncode = True
            column.HeaderText = "Status"
            column.SortExpression = "ActivityStatus"
            column.UniqueName = "ActivityStatus"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control123(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control125(__ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control124() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "AssignedTo"
            column.FilterControlAltText = "Filter AssignedTo column"
            column.HtmlEncode = True
            column.HeaderText = "Assigned To"
            column.SortExpression = "AssignedTo"
            column.UniqueName = "AssignedTo"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control125(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control127(__ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control126() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "ActivityType"
            column.FilterControlAltText = "Filter ActivityType column"
            column.HtmlEncode = True
            column.HeaderText = "Type"
            column.SortExpression = "ActivityType"
            column.UniqueName = "ActivityType"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control127(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control129(__ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        ''' <summary>
        ''' The priority column shows the raw field value with no format string, so numbers or codes
        ''' appear exactly as the data source returns them.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control128() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "Priority"
            column.FilterControlAltText = "Filter Priority column"
            column.HeaderText = "Priority"
            column.SortExpression = "Priority"
            column.UniqueName = "Priority"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control129(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control131(__ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control130() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "StartDateTime"
            ' The "g" and "t" formats follow the current culture, which InitializeCulture sets
            ' while building the page. With en-US, a start of 14:30 shows as "2:30 PM".
            column.DataFormatString = "{0:g}"
            column.FilterControlAltText = "Filter StartDateTime column"
            column.HeaderText = "Start Date Time"
            column.SortExpression = "StartDateTime"
            column.UniqueName = "StartDateTime"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control131(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control133(__ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        ''' <summary>
        ''' The "t" format shows hours and minutes only, so any seconds in StartTime are not
        ''' displayed.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control132() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "StartTime"
            column.DataFormatString = "{0:t}"
            column.FilterControlAltText = "Filter StartTime column"
            column.HeaderText = "Start Time"
            column.SortExpression = "StartTime"
            column.UniqueName = "StartTime"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control133(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control135(__ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control134() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "TotalHours"
            ' F2 always shows two decimals: 7.5 hours displays as "7.50" and 8 as "8.00". The
            ' decimal separator follows the current culture.
            column.DataFormatString = "{0:F2}"
            column.FilterControlAltText = "Filter TotalHours column"
            column.HeaderText = "Hours"
            column.SortExpression = "TotalHours"
            column.UniqueName = "TotalHours"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control135(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control137(__ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        ''' <summary>
        ''' Description is the widest column at 600 pixels. Wrap is turned off in its item style
        ''' like the other columns, so long descriptions stay on one line.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control136() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "Description"
            column.FilterControlAltText = "Filter Description column"
            column.HtmlEncode = True
            column.HeaderText = "Description"
            column.SortExpression = "Description"
            column.UniqueName = "Description"
            column.HeaderStyle.Width = New Unit(600.0, UnitType.Pixel)
            __BuildControl__control137(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control139(__ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control138() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "Location"
            column.FilterControlAltText = "Filter Location column"
            column.HtmlEncode = True
            column.HeaderText = "Location"
            column.SortExpression = "Location"
            column.UniqueName = "Location"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control139(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control141(__ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control140() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "ContactID"
            column.FilterControlAltText = "Filter ContactID column"
            column.HtmlEncode = True
            column.HeaderText = "Contact ID"
            column.SortExpression = "ContactID"
            column.UniqueName = "ContactID"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control141(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control143(__ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        ''' <summary>
        ''' The contact's display name is 300 pixels wide, wider than the ID columns, so longer
        ''' names can show.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control142() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "DisplayName"
            column.FilterControlAltText = "Filter DisplayName column"
            column.HtmlEncode = True
            column.HeaderText = "Contact Display Name"
            column.SortExpression = "DisplayName"
            column.UniqueName = "DisplayName"
            column.HeaderStyle.Width = New Unit(300.0, UnitType.Pixel)
            __BuildControl__control143(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control145(__ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control144() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "AssociateID"
            column.FilterControlAltText = "Filter AssociateID column"
            column.HeaderText = "Associate ID"
            column.SortExpression = "AssociateID"
            column.UniqueName = "AssociateID"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control145(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control147(__ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        ''' <summary>
        ''' The data field DisplayName1 appears under the header "Associate Display Name", which
        ''' keeps it apart from DisplayName, shown for the contact.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control146() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "DisplayName1"
            column.FilterControlAltText = "Filter DisplayName1 column"
            column.HtmlEncode = True
            column.HeaderText = "Associate Display Name"
            column.SortExpression = "DisplayName1"
            column.UniqueName = "DisplayName1"
            column.HeaderStyle.Width = New Unit(300.0, UnitType.Pixel)
            __BuildControl__control147(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control149(__ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control148() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "ProjectCode"
            column.FilterControlAltText = "Filter ProjectCode column"
            column.HtmlEncode = True
            column.HeaderText = "Proj./Opp. Code"
            column.SortExpression = "ProjectCode"
            column.UniqueName = "ProjectCode"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control149(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control151(__ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        ''' <summary>
        ''' The billable column shows the stored BillableActivity value as text. Unlike Completed,
        ''' it is not turned into a checkbox.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control150() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "BillableActivity"
            column.FilterControlAltText = "Filter BillableActivity column"
            column.HeaderText = "Billable"
            column.SortExpression = "BillableActivity"
            column.UniqueName = "BillableActivity"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control151(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control153(__ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        ''' <summary>
        ''' Bill hours use the same F2 format as total hours, so a value of 2 shows as "2.00".
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control152() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "BillQuantity"
            column.DataFormatString = "{0:F2}"
            column.FilterControlAltText = "Filter BillQuantity column"
            column.HeaderText = "Bill Hours"
            column.SortExpression = "BillQuantity"
            column.UniqueName = "BillQuantity"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control153(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control155(__ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        ''' <summary>
        ''' The billed invoice number column shows BilledInvoiceID with no format string applied.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control154() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "BilledInvoiceID"
            column.FilterControlAltText = "Filter BilledInvoiceID column"
            column.HeaderText = "Billed Inv. #"
            column.SortExpression = "BilledInvoiceID"
            column.UniqueName = "BilledInvoiceID"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control155(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control157(__ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control156() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "UpdatedOn"
            ' The "d" format shows only the short date in the current culture, so the time part of
            ' UpdatedOn is not displayed.
            column.DataFormatString = "{0:d}"
            ' Declaring the type as DateTime gives this column date filtering and date sorting
            ' rather than text handling.
            column.DataType = GetType(DateTime)
            column.FilterControlAltText = "Filter UpdatedOn column"
            column.HeaderText = "Updated On"
            column.SortExpression = "UpdatedOn"
            column.UniqueName = "UpdatedOn"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control157(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control159(__ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        ''' <summary>
        ''' The field name Updatedby, with a lower-case b, is used the same way for data field, sort
        ''' expression and unique name, so lookups by unique name must use this spelling.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control158() As GridBoundColumn
            Dim column As New GridBoundColumn()
            column.DataField = "Updatedby"
            column.FilterControlAltText = "Filter Updatedby column"
            column.HtmlEncode = True
            column.HeaderText = "Updated By"
            column.SortExpression = "Updatedby"
            column.UniqueName = "Updatedby"
            column.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
            __BuildControl__control159(column.ItemStyle)
            Return column
        End Function

        ''' <summary>
        ''' Adds the 23 columns in their starting display order: select, open, ID, completed and the
        ''' data columns through Updated By. With AllowColumnsReorder on and the grid covered by the
        ''' persistence manager, the order a user sees can later differ from this list.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control108(__ctrl As GridColumnCollection)
            __ctrl.Add(__BuildControl__control109())
            __ctrl.Add(__BuildControl__control110())
            __ctrl.Add(__BuildControl__control115())
            __ctrl.Add(__BuildControl__control117())
            __ctrl.Add(__BuildControl__control122())
            __ctrl.Add(__BuildControl__control124())
            __ctrl.Add(__BuildControl__control126())
            __ctrl.Add(__BuildControl__control128())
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
            __ctrl.Add(__BuildControl__control152())
            __ctrl.Add(__BuildControl__control154())
            __ctrl.Add(__BuildControl__control156())
            __ctrl.Add(__BuildControl__control158())
        End Sub

        ''' <summary>
        ''' The edit form's edit column gets only its filter alt text. No other edit-form setting is
        ''' made in this tree.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control161(__ctrl As GridEditCommandColumn)
            __ctrl.FilterControlAltText = "Filter EditCommandColumn column"
        End Sub

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control160(__ctrl As GridEditFormSettings)
            __BuildControl__control161(__ctrl.EditColumn)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control162(__ctrl As GridTableItemStyle)
            __ctrl.Wrap = False
        End Sub

        ''' <summary>
        ''' Configures the grid's MasterTableView. No detail tables are added, so every setting here
        ''' applies to the single top-level table of activities.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control55(__ctrl As GridTableView)
            ' The command row and the pager are templates, so the buttons, combo box and text box
            ' inside them are created per grid item. They get no page-level fields; code has to
            ' reach them through the command item or pager item, for example with FindControl.
            __ctrl.CommandItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control56))
            __ctrl.PagerTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control83))
            ' The command row with the add, export, settings and mass-update buttons renders above
            ' the data only, not below it.
            __ctrl.CommandItemDisplay = GridCommandItemDisplay.Top
            __ctrl.ItemStyle.Wrap = False
            __ctrl.RowIndicatorColumn.ItemStyle.Wrap = False
            ' Grouping is done in the browser for the rows already loaded. Expanding or collapsing
            ' a group causes no server round trip.
            __ctrl.GroupLoadMode = GridGroupLoadMode.Client
            ' New String(0) declares an upper bound of 0, so the array has exactly one slot, index
            ' 0.
            Dim keyNames As String() = New String(0) {}
            keyNames(0) = "ActivityID"
            ' ActivityID is the only client data key. The row double-click script reads it with
            ' getDataKeyValue, so removing it here makes that call return nothing.
            __ctrl.ClientDataKeyNames = keyNames
            ' Auto table layout lets column widths follow their content and the HeaderStyle
            ' widths, rather than a fixed layout.
            __ctrl.TableLayout = GridTableLayout.Auto
            __ctrl.RowIndicatorColumn = __BuildControl__control105()
            __ctrl.ExpandCollapseColumn = __BuildControl__control106()
            __BuildControl__control107(__ctrl.PagerStyle)
            __BuildControl__control108(__ctrl.Columns)
            __BuildControl__control160(__ctrl.EditFormSettings)
            __BuildControl__control162(__ctrl.ItemStyle)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control164(__ctrl As GridPdfSettings)
            ' Height 420 mm and width 594 mm give an A2 sheet laid out landscape, wide enough for
            ' the many fixed-width columns.
            __ctrl.PageHeight = New Unit(420.0, UnitType.Mm)
            __ctrl.PageWidth = New Unit(594.0, UnitType.Mm)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control163(__ctrl As GridExportSettings)
            ' IgnorePaging exports every row the data source returns, not just the current page of
            ' 15. Large results make the export request correspondingly long.
            __ctrl.IgnorePaging = True
            ' Row indicator, expand and select columns are left out of the export. ExportOnlyData
            ' also drops the open-file button and checkbox template content.
            __ctrl.HideStructureColumns = True
            __ctrl.ExportOnlyData = True
            ' The exported file is sent for download rather than shown in place of this page.
            __ctrl.OpenInNewWindow = True
            __BuildControl__control164(__ctrl.Pdf)
        End Sub

        ''' <summary>
        ''' Both client handlers are found by name in the browser. CloseSearchPanes is defined in
        ''' the script this page renders, and OnRowDblClick must be available under that exact name.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control166(__ctrl As GridClientEvents)
            __ctrl.OnRowDblClick = "OnRowDblClick"
            __ctrl.OnRowSelected = "CloseSearchPanes"
        End Sub

        ''' <summary>
        ''' AllowRowSelect lets a row be selected by clicking it, which is what triggers the
        ''' OnRowSelected handler CloseSearchPanes.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control167(__ctrl As GridSelecting)
            __ctrl.AllowRowSelect = True
        End Sub

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control168(__ctrl As GridScrolling)
            ' Static headers keep column titles fixed while rows scroll. That needs the grid's
            ' percentage height to resolve against a parent with a real height.
            __ctrl.AllowScroll = True
            __ctrl.UseStaticHeaders = True
        End Sub

        ''' <summary>
        ''' Column resizing is on for the grid as a whole. The open-file column turns it off for
        ''' itself with Resizable False.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control169(__ctrl As GridResizing)
            __ctrl.AllowColumnResize = True
        End Sub

        ''' <summary>
        ''' Group expand and collapse, drag-to-group and column reordering are all enabled.
        ''' Drag-to-group works together with ShowGroupPanel on the grid, which supplies the area
        ''' that columns are dragged into.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control165(__ctrl As GridClientSettings)
            __ctrl.AllowGroupExpandCollapse = True
            __ctrl.AllowDragToGroup = True
            __ctrl.AllowColumnsReorder = True
            __BuildControl__control166(__ctrl.ClientEvents)
            __BuildControl__control167(__ctrl.Selecting)
            __BuildControl__control168(__ctrl.Scrolling)
            __BuildControl__control169(__ctrl.Resizing)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control170(__ctrl As GridFilterMenu)
            ' EnableImageSprites False makes the filter menu use separate images instead of a
            ' sprite sheet.
            __ctrl.EnableImageSprites = False
        End Sub

        ''' <summary>
        ''' Creates the grid and stores it in RadGrid1 before configuring it. The sub-builders then
        ''' set grouping, the master table, export, client settings and the filter menu, in that
        ''' order.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlRadGrid1() As RadGrid
            Dim ctrl As New RadGrid()
            RadGrid1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadGrid1"
            ' Column filtering is on for every column, except the open-file column, which sets
            ' AllowFiltering False for itself.
            ctrl.AllowFilteringByColumn = True
            ctrl.AllowPaging = True
            ' 15 must be one of the values in the pager's page-size list so that the combo box
            ' shows a selection on first load.
            ctrl.PageSize = 15
            ctrl.AllowSorting = True
            ctrl.CellSpacing = 0
            ctrl.GridLines = System.Web.UI.WebControls.GridLines.None
            ctrl.ShowStatusBar = True
            ctrl.AutoGenerateColumns = False
            ' Width and height are both 99 percent of the containing pane. The percentage height
            ' only takes effect when RadPane2 has a definite height.
            ctrl.Width = New Unit(99.0, UnitType.Percentage)
            ctrl.Height = New Unit(99.0, UnitType.Percentage)
            ctrl.ShowGroupPanel = True
            ' Multi-row selection works even though the client select column is not displayed.
            ' Rows are selected by clicking them, and each selection also fires CloseSearchPanes.
            ctrl.AllowMultiRowSelection = True
            ' The header context menu gives each column header a right-click menu in the browser.
            ctrl.EnableHeaderContextMenu = True
            __BuildControl__control54(ctrl.GroupingSettings)
            __BuildControl__control55(ctrl.MasterTableView)
            __BuildControl__control163(ctrl.ExportSettings)
            __BuildControl__control165(ctrl.ClientSettings)
            __BuildControl__control170(ctrl.FilterMenu)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control171() As LiteralControl
            Return New LiteralControl(vbCrLf & "            ")
        End Function

        ''' <summary>
        ''' RadPane2 is the second splitter pane. It holds only the grid and is stored in its own
        ''' field, whose ClientID the script writes.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlRadPane2() As RadPane
            Dim ctrl As New RadPane()
            RadPane2 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadPane2"
            ' The pane does no scrolling of its own. The grid scrolls inside it, which keeps the
            ' static headers in place.
            ctrl.Scrolling = SplitterPaneScrolling.None
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control53())
            parser.AddParsedSubObject(__BuildControlRadGrid1())
            parser.AddParsedSubObject(__BuildControl__control171())
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control172() As LiteralControl
            Return New LiteralControl(vbCrLf & "        ")
        End Function

        ''' <summary>
        ''' The splitter holds the 25-pixel tab pane and the grid pane. RadPane2 has no width of its
        ''' own, so it takes the rest of the splitter's 99 percent width. OnClientLoad names the
        ''' browser function SplitterLoaded.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlRadSplitter1() As RadSplitter
            Dim ctrl As New RadSplitter()
            RadSplitter1 = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadSplitter1"
            ctrl.Width = New Unit(99.0, UnitType.Percentage)
            ctrl.OnClientLoad = "SplitterLoaded"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control18())
            parser.AddParsedSubObject(__BuildControlRadPane1())
            parser.AddParsedSubObject(__BuildControl__control52())
            parser.AddParsedSubObject(__BuildControlRadPane2())
            parser.AddParsedSubObject(__BuildControl__control172())
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control173() As LiteralControl
            ' Closes Div1, which was opened by control15 before the heading, so the heading, the
            ' information label and the splitter all sit inside it.
            Dim literal As New LiteralControl(vbCrLf & "    </div>" & vbCrLf & "    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlMassUpdate() As RadWindow
            Dim ctrl As New RadWindow()
            MassUpdate = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "MassUpdate"
            ' This window is modal and points at the same mass-update page as RadWindow1, but
            ' through a separate window manager. Client script has to open the intended one by its
            ' own manager or ID.
            ctrl.NavigateUrl = "~/ActivityMassUpdate.aspx"
            ' A modal window blocks the page behind it until it is closed.
            ctrl.Modal = True
            Return ctrl
        End Function

        ''' <summary>
        ''' Adds the MassUpdate window to the second window manager's collection.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControl__control174(__ctrl As WindowCollection)
            __ctrl.Add(__BuildControlMassUpdate())
        End Sub

        ''' <summary>
        ''' The second window manager sets none of the display options that RadWindowManager1 sets,
        ''' so its window uses that manager's defaults.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControlwindowMgr() As RadWindowManager
            Dim ctrl As New RadWindowManager()
            windowMgr = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "windowMgr"
            __BuildControl__control174(ctrl.Windows)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode>
        Private Function __BuildControl__control175() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    " & vbCrLf)
            literal.TemplateControl = Me
            Return literal
        End Function

        ''' <summary>
        ''' Build method for the main content placeholder. Children are added in page order: script
        ''' block, persistence manager, AJAX manager, first window manager, loading panel, heading
        ''' markup, information label, splitter, closing div and the second window manager.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControlContent2(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(__BuildControl__control3())
            parser.AddParsedSubObject(__BuildControlRadCodeBlock1())
            parser.AddParsedSubObject(__BuildControl__control4())
            parser.AddParsedSubObject(__BuildControlRadPersistenceManager1())
            parser.AddParsedSubObject(__BuildControl__control7())
            parser.AddParsedSubObject(__BuildControlRadAjaxManager1())
            parser.AddParsedSubObject(__BuildControl__control12())
            parser.AddParsedSubObject(__BuildControlRadWindowManager1())
            parser.AddParsedSubObject(__BuildControl__control14())
            parser.AddParsedSubObject(__BuildControlRadAjaxLoadingPane1())
            parser.AddParsedSubObject(__BuildControl__control15())
            parser.AddParsedSubObject(__BuildControllblHeading())
            parser.AddParsedSubObject(__BuildControl__control16())
            parser.AddParsedSubObject(__BuildControllblInfo())
            parser.AddParsedSubObject(__BuildControl__control17())
            parser.AddParsedSubObject(__BuildControlRadSplitter1())
            parser.AddParsedSubObject(__BuildControl__control173())
            parser.AddParsedSubObject(__BuildControlwindowMgr())
            parser.AddParsedSubObject(__BuildControl__control175())
        End Sub

        ''' <summary>
        ''' Sets the page title and master page before the content templates are added.
        ''' MasterPageFile can only be changed during or before PreInit, and this runs earlier,
        ''' inside FrameworkInitialize.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Private Sub __BuildControlTree(__ctrl As renvarel_activities_aspx)
            __ctrl.Title = "Activities Data Management Center"
            __ctrl.MasterPageFile = "~/Results.master"
            ' Culture is set before the content templates are added, so date and number formats in
            ' the grid and the pager follow the user's culture.
            Me.InitializeCulture()
            ' "head" and "ContentPlaceHolder1" must equal the placeholder IDs in Results.master. A
            ' mismatch causes an error when the page is built.
            Me.AddContentTemplate("head", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent1)))
            Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent2)))
            Dim parser As IParserAccessor = __ctrl
            ' When a master page is used, only whitespace may sit at the page's top level next to
            ' the content templates, so these two line breaks are the page's only direct children.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        ''' <summary>
        ''' Runs once per instance before the page lifecycle begins. The base call comes first, then
        ''' the resource pointer, the control tree, the file dependencies and input validation, in
        ''' that order.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' The resource pointer must be set before the control tree is built and rendered,
            ' because the script block reads its text from that resource by offset.
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            ' Attaches the shared dependency object built in the constructor to this instance,
            ' after the tree is complete.
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' Request validation is turned on for this page, so posted form values or query
            ' strings that look like markup raise an error when they are read.
            Me.Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns the same constant on every call, so all instances of this page type report the
        ''' same value. The framework uses it to tie posted view state to the page type.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 410414658
        End Function

        ''' <summary>
        ''' Passes the request straight to the base Page implementation, which runs the full page
        ''' lifecycle for this instance.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode>
        Public Overrides Sub ProcessRequest(context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
