' Builds and renders the mobile home page. FrameworkInitialize calls __BuildControlTree, which
' creates a header label, phone and e-mail anchors, a clocking panel, four collapsible menus and a
' search link, and adds them as the page's children in a fixed order. Each container builder calls
' its own child builders and attaches their results through IParserAccessor, so the control
' nesting follows the call nesting. The page's render delegate then writes static markup from the
' string resource and inline text, and between those pieces it renders each child by index, so the
' add order and the indices must match. Every step also reports to optional tracing helpers that
' are looked up once by reflection and skipped when they are absent.
Imports System.Reflection
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports CommonSystem.CommonValidation

Namespace ASP
''' <summary>
''' Handles requests for ~/Mobile/mHome.aspx on top of Mobile_MobileHome; IRequiresSessionState is a
''' marker interface that gives the handler read-write session state.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class mobile_mhome_aspx
    Inherits Global.Mobile_MobileHome
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Shared by all instances of the page; the first constructor sets it so that the dependency
    ''' list is built only once per application domain.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Passed to SetStringResourcePointer in FrameworkInitialize; every WriteUTF8ResourceString
    ''' call in __Render__control1 reads its static markup through that pointer.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Filled once by the constructor and handed to AddWrappedFileDependencies on every request.
    ''' </summary>
    Private Shared __fileDependencies As Object
    ''' <summary>
    ''' These three are resolved once, when the type is first initialized; each is Nothing when the
    ''' helper type or method cannot be found, and that turns the matching wrapper method below into
    ''' a no-op.
    ''' </summary>
    Private Shared __PageInspector_SetTraceDataMethod As MethodInfo = __PageInspector_LoadHelper("SetTraceData")
    Private Shared __PageInspector_BeginRenderTracingMethod As MethodInfo = __PageInspector_LoadHelper("BeginRenderTracing")
    Private Shared __PageInspector_EndRenderTracingMethod As MethodInfo = __PageInspector_LoadHelper("EndRenderTracing")

    <DebuggerNonUserCode()>
    Public Sub New()
        ' Set on every instance, not only the first, because it is per-instance state rather than
        ' shared state.
        Me.AppRelativeVirtualPath = "~/Mobile/mHome.aspx"
        If Not __initialized Then
            ' Mono finds no string resource in the DLL: '__stringResource = Me.ReadStringResource()
            ' Both the markup file and this code file are listed, so a change to either one
            ' invalidates the cached page.
            Dim dependencies As String() = New String() {"~/Mobile/mHome.aspx", "~/Mobile/mHome.aspx.vb"}
            ' The wrapped object is stored once and reused; each request adds this same object in
            ' FrameworkInitialize.
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            ' Set only after __fileDependencies is assigned, so a constructor that sees the flag
            ' as True finds the dependencies already stored.
            __initialized = True
        End If
        ' ScriptTimeout is measured in seconds, and this assignment runs each time a page instance
        ' is created.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' Returning False means ASP.NET does not bind Page_Load-style handlers by their method names
    ''' for this page, so any handler must be attached explicitly.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
        Get
            Return False
        End Get
    End Property

    <DebuggerNonUserCode()>
    Private Function __BuildControllblHeader() As Label
        Dim ctrl As New Label()
        Me.lblHeader = ctrl
        ' The skin is applied before the properties below are set, so the font and text set here
        ' take precedence over any theme skin values.
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblHeader"
        ctrl.Font.Size = FontUnit.Larger
        ctrl.Font.Bold = True
        ' Fixed heading text; page code can overwrite it through lblHeader, which points at this
        ' same instance.
        ctrl.Text = "My To-Do List"
        ' Passes the control and a set of position values to the tracing helper; this does nothing
        ' when the helper could not be loaded.
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 27305, 100, False})
        Return ctrl
    End Function

    Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As MethodInfo
        ' Both flags are False, so a type that cannot be found yields Nothing rather than an
        ' exception, and the page then runs with tracing disabled.
        Dim helperType As Type = Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
        If helperType IsNot Nothing Then
            ' GetMethod returns Nothing when no public method of that name exists; it throws
            ' AmbiguousMatchException if the helper type has several overloads with that name.
            Return helperType.GetMethod(helperName)
        End If
        Return Nothing
    End Function

    Private Sub __PageInspector_SetTraceData(ByVal parameters As Object())
        If __PageInspector_SetTraceDataMethod IsNot Nothing Then
            ' The target is Nothing, so the helper must be a shared method, and parameters is used
            ' as the argument array, so its length and element types must fit the helper's
            ' signature.
            __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same guard for the begin hook; callers pass the writer, the page path, two position
    ''' values and a flag.
    ''' </summary>
    Private Sub __PageInspector_BeginRenderTracing(ByVal parameters As Object())
        If __PageInspector_BeginRenderTracingMethod IsNot Nothing Then
            __PageInspector_BeginRenderTracingMethod.Invoke(Nothing, parameters)
        End If
    End Sub

    ''' <summary>
    ''' Takes only the writer; in the render methods below, each begin call is followed by an end
    ''' call once its segment has been written.
    ''' </summary>
    Private Sub __PageInspector_EndRenderTracing(ByVal parameters As Object())
        If __PageInspector_EndRenderTracingMethod IsNot Nothing Then
            __PageInspector_EndRenderTracingMethod.Invoke(Nothing, parameters)
        End If
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlhrefPhone() As HtmlAnchor
        Dim ctrl As New HtmlAnchor()
        Me.hrefPhone = ctrl
        ctrl.ID = "hrefPhone"
        ' Gives the anchor white text; this builder sets no href, so any link target has to be set
        ' by other page code.
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: White")
        ' The delegate takes over the rendering of the anchor's children, so its inner content
        ' comes from __RenderhrefPhone and not from its Controls collection.
        ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__RenderhrefPhone))
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 28211, 54, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Writes the anchor's inner content: a line break with indentation, then the value of
    ''' PORTAL_LOGIN_PHONE, which is not declared in this class, as text. The method opens with an
    ''' end call and ends with a begin call that it does not close itself.
    ''' </summary>
    Private Sub __RenderhrefPhone(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mHome.aspx", 28265, 22, True})
        __w.Write(vbCrLf & "                    ")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mHome.aspx", 28287, 23, False})
        __w.Write(PORTAL_LOGIN_PHONE)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mHome.aspx", 28310, 4, False})
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlhrefMailTo() As HtmlAnchor
        Dim ctrl As New HtmlAnchor()
        Me.hrefMailTo = ctrl
        ctrl.ID = "hrefMailTo"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: White")
        ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__RenderhrefMailTo))
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 28323, 55, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Follows the same pattern as __RenderhrefPhone but for the e-mail anchor, and writes
    ''' PORTAL_LOGIN_EMAIL instead.
    ''' </summary>
    Private Sub __RenderhrefMailTo(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mHome.aspx", 28378, 26, True})
        __w.Write(vbCrLf & "                        ")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mHome.aspx", 28404, 23, False})
        __w.Write(PORTAL_LOGIN_EMAIL)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mHome.aspx", 28427, 4, False})
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control2() As LiteralControl
        ' A static markup fragment becomes a LiteralControl child, and its text is written exactly
        ' as given, including the line break and indentation.
        Dim ctrl As New LiteralControl(vbCrLf & "                    <br />" & vbCrLf & "                    ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 28920, 50, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblClockedInTime() As Label
        Dim ctrl As New Label()
        ' Stored in the page member so that page code can set its text; this builder leaves Text
        ' empty, so the label renders empty until then.
        Me.lblClockedInTime = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblClockedInTime"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 28970, 50, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control3() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                    <br />" & vbCrLf & "                    ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 29020, 50, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblClockedInProject() As Label
        Dim ctrl As New Label()
        ' Also starts with empty text and is reachable from page code through lblClockedInProject.
        Me.lblClockedInProject = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblClockedInProject"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 29070, 53, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control4() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                    <br />" & vbCrLf & "                    ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 29123, 50, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control5() As LiteralControl
        ' Becomes the button's only child, so the caption the client sees comes from this literal.
        Dim ctrl As New LiteralControl(vbCrLf & "                        Clock In")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 29270, 34, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnClockInOut() As HtmlButton
        Dim ctrl As New HtmlButton()
        ' Stored so page code can reach the button; the caption is its child literal, not a
        ' property set here.
        Me.btnClockInOut = ctrl
        ctrl.ID = "btnClockInOut"
        ' type=button keeps the element from submitting the form when clicked; value is written
        ' empty, and the data-* attributes below pass through to the client unchanged.
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
        CType(ctrl, IAttributeAccessor).SetAttribute("value", "")
        CType(ctrl, IAttributeAccessor).SetAttribute("data-theme", "c")
        CType(ctrl, IAttributeAccessor).SetAttribute("data-mini", "true")
        Dim text As LiteralControl = Me.__BuildControl__control5()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(text)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 29173, 140, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control6() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 29313, 18, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivTSheets() As HtmlGenericControl
        ' The div renders its children in the order they are added below: break, time label,
        ' break, project label, break, button, trailing whitespace.
        Dim ctrl As New HtmlGenericControl("div")
        Me.divTSheets = ctrl
        ctrl.ID = "divTSheets"
        Dim firstBreak As LiteralControl = Me.__BuildControl__control2()
        Dim clockedInTime As Label
        Dim secondBreak As LiteralControl
        Dim clockedInProject As Label
        Dim thirdBreak As LiteralControl
        Dim clockButton As HtmlButton
        Dim closing As LiteralControl
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(firstBreak)
        clockedInTime = Me.__BuildControllblClockedInTime()
        parser.AddParsedSubObject(clockedInTime)
        secondBreak = Me.__BuildControl__control3()
        parser.AddParsedSubObject(secondBreak)
        clockedInProject = Me.__BuildControllblClockedInProject()
        parser.AddParsedSubObject(clockedInProject)
        thirdBreak = Me.__BuildControl__control4()
        parser.AddParsedSubObject(thirdBreak)
        clockButton = Me.__BuildControlbtnClockInOut()
        parser.AddParsedSubObject(clockButton)
        closing = Me.__BuildControl__control6()
        parser.AddParsedSubObject(closing)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 28884, 453, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control7() As LiteralControl
        ' Opens an h2 heading and a listview ul, and leaves an li open; contactAddLink renders
        ' inside that li and __control9 closes it.
        Dim ctrl As New LiteralControl(vbCrLf & "                    <h2>" & vbCrLf & "                        Contacts...</h2>" & vbCrLf & "                    <ul data-role=""listview"" data-theme=""c"">" & vbCrLf & "                        <li>")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 29472, 160, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control8() As LiteralControl
        Dim ctrl As New LiteralControl("Add Contact")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 29685, 11, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcontactAddLink() As HtmlAnchor
        Dim ctrl As New HtmlAnchor()
        Me.contactAddLink = ctrl
        ctrl.ID = "contactAddLink"
        ' rel=external is only an attribute written to the client; this builder sets no href.
        CType(ctrl, IAttributeAccessor).SetAttribute("rel", "external")
        Dim text As LiteralControl = Me.__BuildControl__control8()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(text)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 29632, 68, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control9() As LiteralControl
        ' Closes the open li and writes the search link as plain markup. That anchor has an id but
        ' is not a server control, so there is no page member for it and server code cannot change
        ' it. An empty li follows, and the final open li holds AssociateAddLink.
        Dim ctrl As New LiteralControl("</li>" & vbCrLf & "                        <li><a id=""contactSearchLink"" rel=""external"" data-prefetch>Search Contacts</a></li>" & vbCrLf & "                        <li></li>" & vbCrLf & "                        <li>")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 29700, 179, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control10() As LiteralControl
        Dim ctrl As New LiteralControl("Add Associate")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 29934, 13, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlAssociateAddLink() As HtmlAnchor
        Dim ctrl As New HtmlAnchor()
        Me.AssociateAddLink = ctrl
        ctrl.ID = "AssociateAddLink"
        CType(ctrl, IAttributeAccessor).SetAttribute("rel", "external")
        Dim text As LiteralControl = Me.__BuildControl__control10()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(text)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 29879, 72, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control11() As LiteralControl
        ' Closes the associate li and the ul; AssociateSearchLink, like the contact search entry,
        ' exists only as literal markup.
        Dim ctrl As New LiteralControl("</li>" & vbCrLf & "                        <li><a id=""AssociateSearchLink"" rel=""external"" data-prefetch>Search Associates</a></li>" & vbCrLf & "                    </ul>" & vbCrLf & "                ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 29951, 163, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcontactsMenu() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        Me.contactsMenu = ctrl
        ctrl.ID = "contactsMenu"
        ' The data-role, data-inset and data-theme attributes are written verbatim for the client;
        ' the server does not interpret them.
        CType(ctrl, IAttributeAccessor).SetAttribute("data-role", "collapsible")
        CType(ctrl, IAttributeAccessor).SetAttribute("data-inset", "false")
        CType(ctrl, IAttributeAccessor).SetAttribute("data-theme", "b")
        Dim heading As LiteralControl = Me.__BuildControl__control7()
        Dim addContact As HtmlAnchor
        Dim searchContacts As LiteralControl
        Dim addAssociate As HtmlAnchor
        Dim searchAssociates As LiteralControl
        Dim parser As IParserAccessor = ctrl
        ' Each anchor sits between the literal that opens its li and the literal that closes it,
        ' so inserting a new control here means splitting a literal at the right point.
        parser.AddParsedSubObject(heading)
        addContact = Me.__BuildControlcontactAddLink()
        parser.AddParsedSubObject(addContact)
        searchContacts = Me.__BuildControl__control9()
        parser.AddParsedSubObject(searchContacts)
        addAssociate = Me.__BuildControlAssociateAddLink()
        parser.AddParsedSubObject(addAssociate)
        searchAssociates = Me.__BuildControl__control11()
        parser.AddParsedSubObject(searchAssociates)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 29355, 765, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control12() As LiteralControl
        ' Same shape as the contacts heading, but the list also gets the nav-search class and the
        ' trailing li stays open for activityAddLink.
        Dim ctrl As New LiteralControl(vbCrLf & "                    <h2>" & vbCrLf & "                        Activities...</h2>" & vbCrLf & "                    <ul data-role=""listview"" data-theme=""c"" class=""nav-search"">" & vbCrLf & "                        <li>")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 30257, 181, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control13() As LiteralControl
        Dim ctrl As New LiteralControl("Add Activity")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 30507, 12, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlactivityAddLink() As HtmlAnchor
        Dim ctrl As New HtmlAnchor()
        Me.activityAddLink = ctrl
        ctrl.ID = "activityAddLink"
        CType(ctrl, IAttributeAccessor).SetAttribute("rel", "external")
        Dim text As LiteralControl = Me.__BuildControl__control13()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(text)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 30438, 85, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control14() As LiteralControl
        ' Closes one li and opens the next; __control16 has the same text and serves the next pair
        ' of links.
        Dim ctrl As New LiteralControl("</li>" & vbCrLf & "                        <li>")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 30523, 35, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control15() As LiteralControl
        Dim ctrl As New LiteralControl("Search" & vbCrLf & "                            Activities")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 30631, 46, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlactivitySearchLink() As HtmlAnchor
        Dim ctrl As New HtmlAnchor()
        Me.activitySearchLink = ctrl
        ctrl.ID = "activitySearchLink"
        ' Hidden by default, so the anchor renders nothing. The li around it is built from
        ' literals, so it still renders, empty, unless page code sets Visible to True.
        ctrl.Visible = False
        CType(ctrl, IAttributeAccessor).SetAttribute("rel", "external")
        Dim text As LiteralControl = Me.__BuildControl__control15()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(text)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 30558, 123, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control16() As LiteralControl
        Dim ctrl As New LiteralControl("</li>" & vbCrLf & "                        <li>")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 30681, 35, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control17() As LiteralControl
        Dim ctrl As New LiteralControl("Available" & vbCrLf & "                            Activities")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 30791, 49, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlactivityAvailableLink() As HtmlAnchor
        Dim ctrl As New HtmlAnchor()
        Me.activityAvailableLink = ctrl
        ctrl.ID = "activityAvailableLink"
        ' Set explicitly to True, the default, so this entry shows unless page code hides it.
        ctrl.Visible = True
        CType(ctrl, IAttributeAccessor).SetAttribute("rel", "external")
        Dim text As LiteralControl = Me.__BuildControl__control17()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(text)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 30716, 128, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control18() As LiteralControl
        ' Closes the last li and the ul of the activities menu.
        Dim ctrl As New LiteralControl("</li>" & vbCrLf & "                    </ul>" & vbCrLf & "                ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 30844, 50, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlactivitiesMenu() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        Me.activitiesMenu = ctrl
        ctrl.ID = "activitiesMenu"
        CType(ctrl, IAttributeAccessor).SetAttribute("data-role", "collapsible")
        CType(ctrl, IAttributeAccessor).SetAttribute("data-inset", "false")
        CType(ctrl, IAttributeAccessor).SetAttribute("data-theme", "b")
        ' Children are added as heading, add link, separator, search link, separator, available
        ' link, closing, and each link lands inside the li opened by the literal before it.
        Dim heading As LiteralControl = Me.__BuildControl__control12()
        Dim addActivity As HtmlAnchor
        Dim firstSeparator As LiteralControl
        Dim searchActivities As HtmlAnchor
        Dim secondSeparator As LiteralControl
        Dim availableActivities As HtmlAnchor
        Dim closing As LiteralControl
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(heading)
        addActivity = Me.__BuildControlactivityAddLink()
        parser.AddParsedSubObject(addActivity)
        firstSeparator = Me.__BuildControl__control14()
        parser.AddParsedSubObject(firstSeparator)
        searchActivities = Me.__BuildControlactivitySearchLink()
        parser.AddParsedSubObject(searchActivities)
        secondSeparator = Me.__BuildControl__control16()
        parser.AddParsedSubObject(secondSeparator)
        availableActivities = Me.__BuildControlactivityAvailableLink()
        parser.AddParsedSubObject(availableActivities)
        closing = Me.__BuildControl__control18()
        parser.AddParsedSubObject(closing)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 30138, 762, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control19() As LiteralControl
        ' Unlike the other headings, this one leaves no li open, because the add-quote li is
        ' itself a server control built by __BuildControllinkQuoteAdd.
        Dim ctrl As New LiteralControl(vbCrLf & "                    <h2>" & vbCrLf & "                        Quotes...</h2>" & vbCrLf & "                    <ul data-role=""listview"" data-theme=""c"" class=""nav-search"">" & vbCrLf & "                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 31012, 173, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control20() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                            Add Quote")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 31273, 39, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlquoteAddLink() As HtmlAnchor
        Dim ctrl As New HtmlAnchor()
        Me.quoteAddLink = ctrl
        ctrl.ID = "quoteAddLink"
        CType(ctrl, IAttributeAccessor).SetAttribute("rel", "external")
        Dim text As LiteralControl = Me.__BuildControl__control20()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(text)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 31222, 94, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllinkQuoteAdd() As HtmlGenericControl
        ' Because the li is a server control, page code can hide the whole add-quote entry, list
        ' item included, through linkQuoteAdd.
        Dim ctrl As New HtmlGenericControl("li")
        Me.linkQuoteAdd = ctrl
        ctrl.ID = "linkQuoteAdd"
        Dim addQuote As HtmlAnchor = Me.__BuildControlquoteAddLink()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(addQuote)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 31185, 136, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control21() As LiteralControl
        ' quoteSearchLink is plain markup here, not a server control.
        Dim ctrl As New LiteralControl(vbCrLf & "                        <li><a id=""quoteSearchLink"" rel=""external"">Search Quotes</a></li>" & vbCrLf & "                    </ul>" & vbCrLf & "                ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 31321, 136, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlquotesMenu() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        Me.quotesMenu = ctrl
        ctrl.ID = "quotesMenu"
        CType(ctrl, IAttributeAccessor).SetAttribute("data-role", "collapsible")
        CType(ctrl, IAttributeAccessor).SetAttribute("data-inset", "false")
        CType(ctrl, IAttributeAccessor).SetAttribute("data-theme", "b")
        Dim heading As LiteralControl = Me.__BuildControl__control19()
        Dim addQuoteItem As HtmlGenericControl
        Dim closing As LiteralControl
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(heading)
        addQuoteItem = Me.__BuildControllinkQuoteAdd()
        parser.AddParsedSubObject(addQuoteItem)
        closing = Me.__BuildControl__control21()
        parser.AddParsedSubObject(closing)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 30918, 545, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control22() As LiteralControl
        ' Opens the invoices heading, list and first li, which __BuildControlinvoiceAddLink fills.
        Dim ctrl As New LiteralControl(vbCrLf & "                    <h2>" & vbCrLf & "                        Invoices...</h2>" & vbCrLf & "                    <ul data-role=""listview"" data-theme=""c"" class=""nav-search"">" & vbCrLf & "                        <li>")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 31598, 179, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control23() As LiteralControl
        Dim ctrl As New LiteralControl("Add Invoice")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 31830, 11, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlinvoiceAddLink() As HtmlAnchor
        Dim ctrl As New HtmlAnchor()
        Me.invoiceAddLink = ctrl
        ctrl.ID = "invoiceAddLink"
        CType(ctrl, IAttributeAccessor).SetAttribute("rel", "external")
        Dim text As LiteralControl = Me.__BuildControl__control23()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(text)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 31777, 68, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control24() As LiteralControl
        ' Closes the add-invoice li, writes invoiceSearchLink as plain markup and closes the list.
        Dim ctrl As New LiteralControl("</li>" & vbCrLf & "                        <li><a id=""invoiceSearchLink"" rel=""external"">Search Invoices</a></li>" & vbCrLf & "                    </ul>" & vbCrLf & "                ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 31845, 145, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlinvoicesMenu() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        Me.invoicesMenu = ctrl
        ctrl.ID = "invoicesMenu"
        CType(ctrl, IAttributeAccessor).SetAttribute("data-role", "collapsible")
        CType(ctrl, IAttributeAccessor).SetAttribute("data-inset", "false")
        CType(ctrl, IAttributeAccessor).SetAttribute("data-theme", "b")
        Dim heading As LiteralControl = Me.__BuildControl__control22()
        Dim addInvoice As HtmlAnchor
        Dim closing As LiteralControl
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(heading)
        addInvoice = Me.__BuildControlinvoiceAddLink()
        parser.AddParsedSubObject(addInvoice)
        closing = Me.__BuildControl__control24()
        parser.AddParsedSubObject(closing)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 31481, 515, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control25() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                    Search Area")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 32195, 33, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlSearchAreaLink() As HtmlAnchor
        Dim ctrl As New HtmlAnchor()
        Me.SearchAreaLink = ctrl
        ctrl.ID = "SearchAreaLink"
        ' Hidden by default; the li it sits in is written by the surrounding render text, so that
        ' item renders empty while this stays hidden.
        ctrl.Visible = False
        CType(ctrl, IAttributeAccessor).SetAttribute("rel", "external")
        Dim text As LiteralControl = Me.__BuildControl__control25()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(text)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 32126, 106, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As mobile_mhome_aspx)
        ' InitializeCulture runs before any control is created. The nine children are then added
        ' in the order that __Render__control1 indexes them: 0 header, 1 phone anchor, 2 e-mail
        ' anchor, 3 clocking div, 4 contacts, 5 activities, 6 quotes, 7 invoices, 8 search area
        ' link.
        Me.InitializeCulture()
        Dim header As Label = Me.__BuildControllblHeader()
        Dim phoneLink, mailLink As HtmlAnchor
        Dim timeSheets, contacts, activities, quotes, invoices As HtmlGenericControl
        Dim searchArea As HtmlAnchor
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(header)
        phoneLink = Me.__BuildControlhrefPhone()
        parser.AddParsedSubObject(phoneLink)
        mailLink = Me.__BuildControlhrefMailTo()
        parser.AddParsedSubObject(mailLink)
        timeSheets = Me.__BuildControldivTSheets()
        parser.AddParsedSubObject(timeSheets)
        contacts = Me.__BuildControlcontactsMenu()
        parser.AddParsedSubObject(contacts)
        activities = Me.__BuildControlactivitiesMenu()
        parser.AddParsedSubObject(activities)
        quotes = Me.__BuildControlquotesMenu()
        parser.AddParsedSubObject(quotes)
        invoices = Me.__BuildControlinvoicesMenu()
        parser.AddParsedSubObject(invoices)
        searchArea = Me.__BuildControlSearchAreaLink()
        parser.AddParsedSubObject(searchArea)
        ' With this delegate installed, the page renders through __Render__control1 instead of
        ' looping over its Controls collection, so a child added without a matching RenderControl
        ' call there is never rendered.
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Render__control1))
    End Sub

    ''' <summary>
    ''' Writes the whole page in one pass, alternating static markup with children. The resource
    ''' slices are contiguous: offset 0 length 25090, then offset 25090 length 2094, then offset
    ''' 27184 (25090+2094) length 683, then 27867 length 453, then 28320 length 261, and each starts
    ''' where the previous one ended.
    ''' </summary>
    Private Sub __Render__control1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mHome.aspx", 103, 25090, True})
        Me.WriteUTF8ResourceString(__w, 0, 25090, True)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mHome.aspx", 25193, 18, False})
        ' Evaluated at render time; it is written a second time further down, so both places show
        ' the server's current year.
        __w.Write(DateTime.Now.Year)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mHome.aspx", 25211, 2094, True})
        Me.WriteUTF8ResourceString(__w, 25090, 2094, True)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        ' Index 0 is the header label. Each index must match the add order in __BuildControlTree,
        ' and an index past the last child throws ArgumentOutOfRangeException.
        parameterContainer.Controls(0).RenderControl(__w)
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mHome.aspx", 27405, 683, True})
        Me.WriteUTF8ResourceString(__w, 27184, 683, True)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mHome.aspx", 28088, 18, False})
        __w.Write(DateTime.Now.Year)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mHome.aspx", 28106, 48, True})
        __w.Write(" MelveRex, Inc." & vbCrLf & "                    ")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mHome.aspx", 28154, 19, False})
        __w.Write("20.0.0.179")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mHome.aspx", 28173, 38, True})
        __w.Write("</i><br />" & vbCrLf & "                <i>Voice: ")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        ' Only literal label text is written between the phone anchor and the e-mail anchor, so
        ' the two render on one line.
        parameterContainer.Controls(1).RenderControl(__w)
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mHome.aspx", 28314, 9, True})
        __w.Write(" E-Mail: ")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        parameterContainer.Controls(2).RenderControl(__w)
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mHome.aspx", 28431, 453, True})
        Me.WriteUTF8ResourceString(__w, 27867, 453, True)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        ' Index 3 is the clocking div; the whitespace-only writes between the indices 3 to 7 only
        ' separate the blocks in the output.
        parameterContainer.Controls(3).RenderControl(__w)
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mHome.aspx", 29337, 18, True})
        __w.Write(vbCrLf & "                ")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        parameterContainer.Controls(4).RenderControl(__w)
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mHome.aspx", 30120, 18, True})
        __w.Write(vbCrLf & "                ")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        parameterContainer.Controls(5).RenderControl(__w)
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mHome.aspx", 30900, 18, True})
        __w.Write(vbCrLf & "                ")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        parameterContainer.Controls(6).RenderControl(__w)
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mHome.aspx", 31463, 18, True})
        __w.Write(vbCrLf & "                ")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        parameterContainer.Controls(7).RenderControl(__w)
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mHome.aspx", 31996, 130, True})
        ' Closes the menu container and opens a list and an li, into which index 8, the search
        ' area link, is rendered; the last resource slice supplies the markup after it.
        __w.Write(vbCrLf & "            </div>" & vbCrLf & "            <ul data-role=""listview"" data-theme=""a"" class=""nav-search"">" & vbCrLf & "                <li data-theme=""a"">")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        parameterContainer.Controls(8).RenderControl(__w)
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mHome.aspx", 32232, 261, True})
        Me.WriteUTF8ResourceString(__w, 28320, 261, True)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        ' Base initialization runs first, and then the string resource pointer is set, which has
        ' to happen before rendering reads static markup through it.
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        ' The tree is built for every request, because each request gets a new page instance.
        Me.__BuildControlTree(Me)
        ' Adds the same shared dependency object that the first constructor stored.
        Me.AddWrappedFileDependencies(__fileDependencies)
        ' Turns on request validation, so form, query string and cookie values are checked when
        ' page code first reads them.
        Me.Request.ValidateInput()
    End Sub

    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        ' A constant for this page type; ASP.NET uses the type hash when handling view state, so
        ' it must stay the same across requests.
        Return -1289983510
    End Function

    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        ' Passes the request straight to the base Page handler.
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
