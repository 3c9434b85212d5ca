' Builds the server control tree for the results master page: the document shell, a head, and a
' post form. The form holds a script manager, an AJAX panel wrapping a Telerik ribbon bar, and a
' content placeholder that content pages fill in. FrameworkInitialize starts the process by
' calling __BuildControlTree. Each builder creates its control, stores it in the matching page
' field, configures it and returns it, and the caller appends it to its parent. Because children
' are appended in call order, the order of calls fixes both the render order and the tab indexes.
Namespace ASP
    Partial Class results_master
        Inherits Results
#Region "Control Tree"

        ''' <summary>
        ''' Fills the ProtoType group's item collection with the two buttons returned by
        ''' __BuildControl__control183 and __BuildControl__control184, in that order.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Sub __BuildControl__control182(ByVal __ctrl As Global.Telerik.Web.UI.RibbonBarItemCollection)
            Dim __ctrl1 As Global.Telerik.Web.UI.RibbonBarButton

            __ctrl1 = Me.__BuildControl__control183

            __ctrl.Add(__ctrl1)

            __ctrl1 = Me.__BuildControl__control184

            __ctrl.Add(__ctrl1)
        End Sub

        ''' <summary>
        ''' Creates the single group shown under the ProtoType tab. It stores the group in
        ''' RibbonBarGroupProtoType before configuring it, so the page field and the tree share one
        ''' instance.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Function __BuildControlRibbonBarGroupProtoType() As Global.Telerik.Web.UI.RibbonBarGroup
            Dim __ctrl As Global.Telerik.Web.UI.RibbonBarGroup

            __ctrl = New Global.Telerik.Web.UI.RibbonBarGroup

            Me.RibbonBarGroupProtoType = __ctrl

            ' Applies the page theme's stylesheet skin before the explicit properties below, so
            ' the ID and Text set here take precedence over anything the skin sets.
            __ctrl.ApplyStyleSheetSkin(Me.Page)
            __ctrl.ID = "RibbonBarGroupProtoType"
            __ctrl.Text = "ProtoType"

            ' The buttons are added through the group's own Items collection, so they belong to
            ' this group rather than directly to the tab.
            Me.__BuildControl__control182(__ctrl.Items)

            __PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 34096, 552, False})
            Return __ctrl
        End Function

        ''' <summary>
        ''' Puts the ProtoType group into a tab's group collection. Its only caller is
        ''' __BuildControlRibbonBarProtoType.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Sub __BuildControl__control181(ByVal __ctrl As Global.Telerik.Web.UI.RibbonBarGroupCollection)
            Dim __ctrl1 As Global.Telerik.Web.UI.RibbonBarGroup

            __ctrl1 = Me.__BuildControlRibbonBarGroupProtoType

            __ctrl.Add(__ctrl1)
        End Sub

        ''' <summary>
        ''' Builds the ProtoType tab with its group already attached. It is both disabled and
        ''' hidden, so it stays in the Tabs collection and keeps its index without being usable on
        ''' the page.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Function __BuildControlRibbonBarProtoType() As Global.Telerik.Web.UI.RibbonBarTab
            Dim __ctrl As Global.Telerik.Web.UI.RibbonBarTab

            __ctrl = New Global.Telerik.Web.UI.RibbonBarTab

            Me.RibbonBarProtoType = __ctrl

            __ctrl.ApplyStyleSheetSkin(Me.Page)
            __ctrl.ID = "RibbonBarProtoType"
            __ctrl.Value = "prototype"
            __ctrl.Text = "ProtoType"
            __ctrl.Enabled = False
            __ctrl.Visible = False

            ' The group is attached after the tab's own properties are set. Disabling the tab does
            ' not remove its group or buttons from the tree.
            Me.__BuildControl__control181(__ctrl.Groups)

            __PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 33959, 719, False})
            Return __ctrl
        End Function

        ''' <summary>
        ''' Builds the Log Out tab, which has no groups or buttons. Its Value "logout" is set
        ''' alongside the display Text.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Function __BuildControlRibbonBarLogOut() As Global.Telerik.Web.UI.RibbonBarTab
            Dim __ctrl As Global.Telerik.Web.UI.RibbonBarTab

            __ctrl = New Global.Telerik.Web.UI.RibbonBarTab

            Me.RibbonBarLogOut = __ctrl

            __ctrl.ApplyStyleSheetSkin(Me.Page)
            __ctrl.ID = "RibbonBarLogOut"
            __ctrl.Text = "Log Out"
            __ctrl.Value = "logout"

            __PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 34692, 118, False})
            Return __ctrl
        End Function

        ''' <summary>
        ''' Appends all sixteen tabs to the ribbon in a fixed order, and a tab's index is its
        ''' position here. For example, Home is added first and gets index 0, which is the tab that
        ''' SelectedTabIndex = 0 selects. ProtoType is fifteenth, at index 14, and Log Out is last,
        ''' at index 15. Inserting or reordering a call shifts the index of every tab after it.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Sub __BuildControl__control14(ByVal __ctrl As Global.Telerik.Web.UI.RibbonBarTabCollection)
            Dim __ctrl1 As Global.Telerik.Web.UI.RibbonBarTab

            __ctrl1 = Me.__BuildControlRibbonBarTabHome

            __ctrl.Add(__ctrl1)

            __ctrl1 = Me.__BuildControlRibbonBarTabContact

            __ctrl.Add(__ctrl1)

            __ctrl1 = Me.__BuildControlRibbonBarTabCalendar

            __ctrl.Add(__ctrl1)

            __ctrl1 = Me.__BuildControlRibbonBarSales

            __ctrl.Add(__ctrl1)

            __ctrl1 = Me.__BuildControlRibbonBarServices

            __ctrl.Add(__ctrl1)

            __ctrl1 = Me.__BuildControlRibbonBarTime

            __ctrl.Add(__ctrl1)

            __ctrl1 = Me.__BuildControlRibbonBarFinances

            __ctrl.Add(__ctrl1)

            __ctrl1 = Me.__BuildControlRibbonBarReports

            __ctrl.Add(__ctrl1)

            __ctrl1 = Me.__BuildControlRibbonBarSetup

            __ctrl.Add(__ctrl1)

            __ctrl1 = Me.__BuildControlRibbonBarHelp

            __ctrl.Add(__ctrl1)

            __ctrl1 = Me.__BuildControlRibbonBarInfoActivities

            __ctrl.Add(__ctrl1)

            __ctrl1 = Me.__BuildControlRibbonBarInfoInvoices

            __ctrl.Add(__ctrl1)

            __ctrl1 = Me.__BuildControlRibbonBarPortalDocuments

            __ctrl.Add(__ctrl1)

            __ctrl1 = Me.__BuildControlRibbonBarPortalHelp

            __ctrl.Add(__ctrl1)

            __ctrl1 = Me.__BuildControlRibbonBarProtoType

            __ctrl.Add(__ctrl1)

            __ctrl1 = Me.__BuildControlRibbonBarLogOut

            __ctrl.Add(__ctrl1)
        End Sub

        ''' <summary>
        ''' Builds the ribbon bar, stores it in RadRibbonBar1, fills its tabs and wires its three
        ''' server events. Clicks also reach the client-side function named in
        ''' OnClientButtonClicked.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Function __BuildControlRadRibbonBar1() As Global.Telerik.Web.UI.RadRibbonBar
            Dim __ctrl As Global.Telerik.Web.UI.RadRibbonBar

            __ctrl = New Global.Telerik.Web.UI.RadRibbonBar

            Me.RadRibbonBar1 = __ctrl

            __ctrl.ApplyStyleSheetSkin(Me.Page)
            ' With view state off, the ribbon keeps no tab or button state in view state between
            ' requests. It relies on this tree being rebuilt on every request.
            __ctrl.EnableViewState = False
            __ctrl.ID = "RadRibbonBar1"
            __ctrl.SelectedTabIndex = 0
            __ctrl.Width = New System.Web.UI.WebControls.Unit(100.0R, System.Web.UI.WebControls.UnitType.Percentage)
            ' The min-width goes in as a raw style attribute through IAttributeAccessor, next to
            ' the 100 percent Width. The bar therefore stretches with the window but does not
            ' shrink below 1000px.
            CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("Style", "min-width: 1000px;")
            __ctrl.OnClientButtonClicked = "onButtonClicked"

            ' The tabs are added before the handlers are attached. Both steps happen while the
            ' tree is built in FrameworkInitialize, so the events are wired before any postback
            ' data is processed.
            Me.__BuildControl__control14(__ctrl.Tabs)

            AddHandler __ctrl.SelectedTabChange, AddressOf Me.RadRibbonBar1_SelectedTabChange

            AddHandler __ctrl.ButtonClick, AddressOf Me.RadRibbonBar1_ButtonClick

            AddHandler __ctrl.MenuItemClick, AddressOf Me.RadRibbonBar1_MenuItemClick

            __PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3450, 31389, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Function __BuildControl__control185() As System.Web.UI.LiteralControl
            Dim __ctrl As System.Web.UI.LiteralControl

            ' Whitespace literal of two line breaks and three tabs, rendered after the ribbon
            ' inside the AJAX panel.
            __ctrl = New System.Web.UI.LiteralControl(Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(9))

            __PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 34839, 7, True})
            Return __ctrl
        End Function

        ''' <summary>
        ''' Wraps the ribbon bar in a RadAjaxPanel, between two whitespace literals. Postbacks from
        ''' the ribbon can then refresh this region instead of the whole page. The three children
        ''' are appended in render order.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Function __BuildControlUpdatePanelRibbon() As Global.Telerik.Web.UI.RadAjaxPanel
            Dim __parser As System.Web.UI.IParserAccessor

            Dim __ctrl As Global.Telerik.Web.UI.RadAjaxPanel

            __ctrl = New Global.Telerik.Web.UI.RadAjaxPanel

            Me.UpdatePanelRibbon = __ctrl

            __ctrl.ApplyStyleSheetSkin(Me.Page)
            __ctrl.ID = "UpdatePanelRibbon"

            Dim __ctrl1 As System.Web.UI.LiteralControl

            __ctrl1 = Me.__BuildControl__control13

            ' The panel is used through IParserAccessor so that AddParsedSubObject appends each
            ' child to it as parsed markup would.
            __parser = __ctrl

            __parser.AddParsedSubObject(__ctrl1)

            Dim __ctrl2 As Global.Telerik.Web.UI.RadRibbonBar

            __ctrl2 = Me.__BuildControlRadRibbonBar1

            __parser.AddParsedSubObject(__ctrl2)

            Dim __ctrl3 As System.Web.UI.LiteralControl

            __ctrl3 = Me.__BuildControl__control185

            __parser.AddParsedSubObject(__ctrl3)

            __PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3384, 31485, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Function __BuildControl__control186() As System.Web.UI.LiteralControl
            Dim __ctrl As System.Web.UI.LiteralControl

            ' Literal that opens a div after the ribbon panel. The placeholder that follows
            ' renders inside this div.
            __ctrl = New System.Web.UI.LiteralControl(Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(9) & "<div>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(9))

            __PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 34869, 16, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Function __BuildControl__control187() As System.Web.UI.LiteralControl
            Dim __ctrl As System.Web.UI.LiteralControl

            ' Default whitespace content for the placeholder, used only when no content page
            ' supplies a template.
            __ctrl = New System.Web.UI.LiteralControl(Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(9))

            __PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 34949, 6, True})
            Return __ctrl
        End Function

        ''' <summary>
        ''' Creates the content placeholder. It fills the placeholder from the template a content
        ''' page registers under the key "ContentPlaceHolder1", or falls back to default whitespace
        ''' when there is none.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Function __BuildControlContentPlaceHolder1() As System.Web.UI.WebControls.ContentPlaceHolder
            Dim __ctrl As System.Web.UI.WebControls.ContentPlaceHolder

            __ctrl = New System.Web.UI.WebControls.ContentPlaceHolder

            Me.ContentPlaceHolder1 = __ctrl

            __ctrl.ID = "ContentPlaceHolder1"

            ' ContentTemplates is Nothing when no content page has registered templates. The
            ' lookup is guarded, and __Template_ContentPlaceHolder1 keeps whatever value it had
            ' before.
            If (Not Me.ContentTemplates Is Nothing) Then
                Me.__Template_ContentPlaceHolder1 = CType(Me.ContentTemplates("ContentPlaceHolder1"), System.Web.UI.ITemplate)
            End If

            ' A template from the lookup takes precedence. The default literal is added only on
            ' the Else branch, so the two never appear together.
            If (Not Me.__Template_ContentPlaceHolder1 Is Nothing) Then

                Me.InstantiateInContentPlaceHolder(__ctrl, Me.__Template_ContentPlaceHolder1)

            Else

                Dim __parser As System.Web.UI.IParserAccessor

                Dim __ctrl1 As System.Web.UI.LiteralControl

                __ctrl1 = Me.__BuildControl__control187

                __parser = __ctrl

                __parser.AddParsedSubObject(__ctrl1)
            End If

            __PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 34885, 95, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Function __BuildControl__control188() As System.Web.UI.LiteralControl
            Dim __ctrl As System.Web.UI.LiteralControl

            ' Literal that closes two div elements, the inner one being the div opened by
            ' __BuildControl__control186. Adding or removing a div in either literal unbalances
            ' the markup.
            __ctrl = New System.Web.UI.LiteralControl(Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(9) & "</div>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(9) & "</div>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(9))

            __PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 34980, 24, True})
            Return __ctrl
        End Function

        ''' <summary>
        ''' Builds the posting form and appends its seven children in render order. The script
        ''' manager comes before the AJAX panel, because Telerik AJAX controls need a script manager
        ''' earlier in the page.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Function __BuildControlform1() As Global.System.Web.UI.HtmlControls.HtmlForm
            Dim __parser As System.Web.UI.IParserAccessor

            Dim __ctrl As Global.System.Web.UI.HtmlControls.HtmlForm

            __ctrl = New Global.System.Web.UI.HtmlControls.HtmlForm

            Me.form1 = __ctrl

            __ctrl.ID = "form1"
            ' Posting with "post" sends the ribbon's click and tab-change postbacks in the request
            ' body.
            __ctrl.Method = "post"

            Dim __ctrl1 As System.Web.UI.LiteralControl

            __ctrl1 = Me.__BuildControl__control8

            __parser = __ctrl

            __parser.AddParsedSubObject(__ctrl1)

            Dim __ctrl2 As Global.Telerik.Web.UI.RadScriptManager

            __ctrl2 = Me.__BuildControltoolkitScriptMaster

            __parser.AddParsedSubObject(__ctrl2)

            Dim __ctrl3 As System.Web.UI.LiteralControl

            __ctrl3 = Me.__BuildControl__control12

            __parser.AddParsedSubObject(__ctrl3)

            Dim __ctrl4 As Global.Telerik.Web.UI.RadAjaxPanel

            __ctrl4 = Me.__BuildControlUpdatePanelRibbon

            __parser.AddParsedSubObject(__ctrl4)

            Dim __ctrl5 As System.Web.UI.LiteralControl

            __ctrl5 = Me.__BuildControl__control186

            __parser.AddParsedSubObject(__ctrl5)

            Dim __ctrl6 As System.Web.UI.WebControls.ContentPlaceHolder

            __ctrl6 = Me.__BuildControlContentPlaceHolder1

            __parser.AddParsedSubObject(__ctrl6)

            Dim __ctrl7 As System.Web.UI.LiteralControl

            __ctrl7 = Me.__BuildControl__control188

            __parser.AddParsedSubObject(__ctrl7)

            __PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 1001, 34010, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Function __BuildControl__control189() As System.Web.UI.LiteralControl
            Dim __ctrl As System.Web.UI.LiteralControl

            ' Closing literal for the body and html elements, appended last by __BuildControlTree.
            __ctrl = New System.Web.UI.LiteralControl(Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "</body>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "</html>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))

            __PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 35011, 20, True})
            Return __ctrl
        End Function

        ''' <summary>
        ''' Assembles the top level of the page in document order: leading literal, head, literal,
        ''' form, and closing literal. Only the head and the form are server containers, and
        ''' everything else renders as plain text between them.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Sub __BuildControlTree(ByVal __ctrl As results_master)
            Dim __ctrl1 As System.Web.UI.LiteralControl

            __ctrl1 = Me.__BuildControl__control2

            ' The page itself is the parser target, so each top-level piece becomes a direct child
            ' of the master page.
            Dim __parser As System.Web.UI.IParserAccessor = __ctrl

            __parser.AddParsedSubObject(__ctrl1)

            Dim __ctrl2 As Global.System.Web.UI.HtmlControls.HtmlHead

            __ctrl2 = Me.__BuildControlHead1

            __parser.AddParsedSubObject(__ctrl2)

            Dim __ctrl3 As System.Web.UI.LiteralControl

            __ctrl3 = Me.__BuildControl__control7

            __parser.AddParsedSubObject(__ctrl3)

            Dim __ctrl5 As Global.System.Web.UI.HtmlControls.HtmlForm

            __ctrl5 = Me.__BuildControlform1

            __parser.AddParsedSubObject(__ctrl5)

            Dim __ctrl20 As System.Web.UI.LiteralControl

            __ctrl20 = Me.__BuildControl__control189

            __parser.AddParsedSubObject(__ctrl20)
        End Sub

        ''' <summary>
        ''' Runs the base initialization first, then registers the string resource and builds the
        ''' whole tree. All fields and event handlers are therefore in place before later page
        ''' lifecycle stages use them.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()

            ' The resource pointer is set before the tree is built, so that controls created below
            ' can use it.
            Me.SetStringResourcePointer(__stringResource, 0)

            Me.__BuildControlTree(Me)
        End Sub

#End Region
    End Class
End Namespace
