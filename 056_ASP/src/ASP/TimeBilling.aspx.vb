' Builds the control tree for the Activities & Time Billing page and renders it as an HTML page
' with a toolbar, a date-range filter form and a grid of billable activities. FrameworkInitialize
' drives the build. __BuildControlTree adds the opening markup, the title, the rest of the head,
' the form and the closing markup in render order, and the form builder calls one builder per
' child control. Each builder creates and configures a control, stores it in the matching page
' member and returns it to be attached with AddParsedSubObject. The grid's template columns run
' their build methods once per row, and their DataBinding handlers copy named fields from each
' row's DataItem into the output. Every builder also reports its control to an optional tracing
' helper, which is looked up by reflection once per application domain; if the helper is absent,
' the reporting does nothing.
Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Partial Public Class timebilling_aspx
    Inherits Global.TimeBilling

    ''' <summary>
    ''' Shared by every instance of the page. It is set by the first constructor to run, so the
    ''' dependency list is built only once per application domain.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Holds the wrapped list of the two source paths. FrameworkInitialize attaches this one shared
    ''' object to each page instance as file dependencies of the response.
    ''' </summary>
    Private Shared __fileDependencies As Object
    ''' <summary>
    ''' Resolved by reflection when the class is first used. It stays Nothing when the tracing
    ''' assembly or method cannot be found, which turns every trace call on the page into a no-op.
    ''' </summary>
    Private Shared __PageInspector_SetTraceDataMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("SetTraceData")

    ''' <summary>
    ''' Runs for every request instance. The virtual path is set each time because it is
    ''' per-instance state used to resolve ~ paths. The dependency array is built only on the first
    ''' construction.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        Me.AppRelativeVirtualPath = "~/TimeBilling.aspx"
        If Not __initialized Then
            ' In VB an array bound of 1 gives two slots, indices 0 and 1, one for each path filled
            ' in below.
            Dim dependencies As String() = New String(1) {}
            dependencies(0) = "~/TimeBilling.aspx"
            dependencies(1) = "~/TimeBilling.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' ScriptTimeout is in seconds, so 30,000,000 seconds is roughly 347 days before ASP.NET
        ' aborts the request. It is assigned on every instance, not only the first.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' Returning False turns off automatic wiring of Page_Load-style methods by name. The page's
    ''' event handlers run only if they are attached explicitly, for example with Handles clauses or
    ''' AddHandler.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Opening markup: doctype, html and the start of head. __BuildControlTree adds it first, so it
    ''' is the first text written to the response.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control2() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">" & vbCrLf & "<HTML>" & vbCrLf & vbTab & "<HEAD>" & vbCrLf & vbTab & vbTab)
        ' Passes the control and a set of fixed values to the tracing helper unchanged. Nothing in
        ' this class reads them back, and the call does nothing when the helper was not found.
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 203, 85, True})
        Return literal
    End Function

    ''' <summary>
    ''' Looks the helper type up by its assembly-qualified name with throwOnError and ignoreCase
    ''' both False. A missing assembly therefore yields Nothing instead of an exception. GetMethod
    ''' then finds the public method by name and also returns Nothing if no such method exists.
    ''' </summary>
    Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As System.Reflection.MethodInfo
        Dim helperType As System.Type = System.Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
        If helperType IsNot Nothing Then
            Return helperType.GetMethod(helperName)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Invokes the helper as a static method (target Nothing) with the argument array. Because it
    ''' is skipped when the helper is missing, every builder can call it unconditionally. An
    ''' exception thrown inside the helper would surface as a TargetInvocationException during page
    ''' construction.
    ''' </summary>
    Private Sub __PageInspector_SetTraceData(ByVal parameters As Object())
        If __PageInspector_SetTraceDataMethod IsNot Nothing Then
            __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
        End If
    End Sub

    ''' <summary>
    ''' Caption text for the HTML title element. Only __BuildControlTitle uses it, as that element's
    ''' single child.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control3() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl("Activities & Time Billing")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 321, 25, True})
        Return literal
    End Function

    ''' <summary>
    ''' Builds a server-side title element and keeps it in the Title member. Its text therefore
    ''' lives in a child control rather than in a string property.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlTitle() As System.Web.UI.HtmlControls.HtmlGenericControl
        Dim ctrl As System.Web.UI.HtmlControls.HtmlGenericControl = New System.Web.UI.HtmlControls.HtmlGenericControl("title")
        Title = ctrl
        ctrl.ID = "Title"
        Dim child As System.Web.UI.LiteralControl = __BuildControl__control3()
        ' Goes through IParserAccessor, the same way declared markup children are attached. For a
        ' generic HTML control the literal becomes a child control rendered between the opening
        ' and closing title tags.
        Dim parser As System.Web.UI.IParserAccessor = ctrl
        parser.AddParsedSubObject(child)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 288, 66, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control4() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & vbTab & vbTab & "<META http-equiv=""Content-Type"" content=""text/html; charset=windows-1252"">" & _
            vbCrLf & vbTab & vbTab & "<meta content=""Microsoft Visual Studio .NET 7.1"" name=""GENERATOR"">" & _
            vbCrLf & vbTab & vbTab & "<meta content=""Visual Basic .NET 7.1"" name=""CODE_LANGUAGE"">" & _
            vbCrLf & vbTab & vbTab & "<meta content=""JavaScript"" name=""vs_defaultClientScript"">" & _
            vbCrLf & vbTab & vbTab & "<meta content=""http://schemas.microsoft.com/intellisense/ie5"" name=""vs_targetSchema"">" & _
            vbCrLf & vbTab & vbTab & "<META http-equiv=""Pragma"" content=""no-cache"">" & _
            vbCrLf & vbTab & vbTab & "<META http-equiv=""Expires"" content=""-1"">" & _
            vbCrLf & vbTab & vbTab & "<LINK title=""ElriVia"" href=""ValroRix.css"" type=""text/css"" rel=""stylesheet"">" & _
            vbCrLf & vbTab & "</HEAD>" & _
            vbCrLf & vbTab & "<body MS_POSITIONING=""FlowLayout"">" & _
            vbCrLf & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 354, 590, True})
        Return literal
    End Function

    ''' <summary>
    ''' First child of the form. A script writes the body's scroll width into a ScreenWidth cookie
    ''' while the page loads, so the browser sends that width with later requests. It also defines
    ''' calendarPicker, which the two calendar images call with a field name; it opens
    ''' DatePicker.aspx in a 250 by 190 resizable popup, passing that name as the field query
    ''' parameter. The literal ends inside the header table's first cell, which ltlHeader fills
    ''' next.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control5() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & StrDup(3, vbTab) & "<SCRIPT language=""JavaScript"">" & _
            vbCrLf & StrDup(3, vbTab) & "<!-- Begin" & _
            vbCrLf & StrDup(3, vbTab) & "document.cookie = ""ScreenWidth="" + document.body.scrollWidth" & _
            vbCrLf & StrDup(3, vbTab) & "End -->" & _
            vbCrLf & StrDup(3, vbTab) & "</SCRIPT>" & _
            vbCrLf & StrDup(3, vbTab) & "<script>" & _
            vbCrLf & StrDup(3, vbTab) & "<!-- Begin" & _
            vbCrLf & StrDup(3, vbTab) & "     function calendarPicker(strField)" & _
            vbCrLf & "            {" & _
            vbCrLf & StrDup(10, vbTab) & "window.open('DatePicker.aspx?field=' + strField, 'calendarPopup', 'width=250,height=190,resizable=yes');" & _
            vbCrLf & "             }" & _
            vbCrLf & "          End -->" & vbTab & " " & _
            vbCrLf & "   " & _
            vbCrLf & StrDup(3, vbTab) & "</script>" & _
            vbCrLf & StrDup(3, vbTab) & "<table style=""BORDER-BOTTOM: ridge"" cellSpacing=""0"" cellPadding=""0"" width=""100%"">" & _
            vbCrLf & StrDup(4, vbTab) & "<tr>" & _
            vbCrLf & StrDup(5, vbTab) & "<td align=""left"">")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 990, 519, True})
        Return literal
    End Function

    ''' <summary>
    ''' Empty placeholder in the header cell. A Literal with no Text renders nothing until some code
    ''' assigns Text.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlltlHeader() As System.Web.UI.WebControls.Literal
        Dim ctrl As System.Web.UI.WebControls.Literal = New System.Web.UI.WebControls.Literal()
        ltlHeader = ctrl
        ctrl.ID = "ltlHeader"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1509, 57, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Closes the header table and opens a 40-pixel-high, full-width table whose single cell,
    ''' spanning four columns, receives ToolbarTop.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control6() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl("</td>" & _
            vbCrLf & StrDup(4, vbTab) & "</tr>" & _
            vbCrLf & StrDup(3, vbTab) & "</table>" & _
            vbCrLf & StrDup(3, vbTab) & "<table height=""40"" cellSpacing=""0"" cellPadding=""0"" width=""100%"" border=""0"">" & _
            vbCrLf & StrDup(4, vbTab) & "<tr>" & _
            vbCrLf & StrDup(5, vbTab) & "<td colSpan=""4"">")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 1566, 142, True})
        Return literal
    End Function

    ''' <summary>
    ''' Leading image of the toolbar strip. It is paired with the trailing separator from
    ''' __BuildControl__control11, and both are placed by __BuildControl__control9.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control10() As Solberix.Components.Web.pinToolbar.Separator
        Dim separator As Solberix.Components.Web.pinToolbar.Separator = New Solberix.Components.Web.pinToolbar.Separator()
        separator.ImageUrl = "design/image/style3/tbbegin.gif"
        Return separator
    End Function

    ''' <summary>
    ''' The toolbar's only button, kept in the tboNew member. Its Text is raw HTML with inline font
    ''' styling, so the caption's font comes from this markup rather than the stylesheet. The Tag
    ''' CLOSE and the Id tboNew are the values available to identify this item.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControltboNew() As Solberix.Components.Web.pinToolbar.Button
        Dim button As Solberix.Components.Web.pinToolbar.Button = New Solberix.Components.Web.pinToolbar.Button()
        tboNew = button
        button.Text = "<font style=""font-family: MS Sans Serif; font-size: 10pt; "">Close</font>"
        button.Tag = "CLOSE"
        button.Id = "tboNew"
        button.ToolTip = "Close Module"
        Return button
    End Function

    ''' <summary>
    ''' Trailing image of the toolbar strip, added after the button.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control11() As Solberix.Components.Web.pinToolbar.Separator
        Dim separator As Solberix.Components.Web.pinToolbar.Separator = New Solberix.Components.Web.pinToolbar.Separator()
        separator.ImageUrl = "design/image/style3/tbend.gif"
        Return separator
    End Function

    ''' <summary>
    ''' Fills a toolbar's item collection in the order of the Add calls: begin separator, the Close
    ''' button, end separator. Adding another button between the separators means inserting its Add
    ''' call between the first and last.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control9(ByVal __ctrl As Solberix.Components.Web.pinToolbar.ToolbarObjectCollection)
        Dim beginSeparator As Solberix.Components.Web.pinToolbar.Separator = __BuildControl__control10()
        __ctrl.Add(beginSeparator)
        Dim closeButton As Solberix.Components.Web.pinToolbar.Button = __BuildControltboNew()
        __ctrl.Add(closeButton)
        Dim endSeparator As Solberix.Components.Web.pinToolbar.Separator = __BuildControl__control11()
        __ctrl.Add(endSeparator)
    End Sub

    ''' <summary>
    ''' Creates the one inner toolbar and sets its Action to the plain string onToolbarButtonClick.
    ''' It then fills the toolbar's Items before returning it to __BuildControl__control7.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control8() As Solberix.Components.Web.pinToolbar.Toolbar
        Dim toolbar As Solberix.Components.Web.pinToolbar.Toolbar = New Solberix.Components.Web.pinToolbar.Toolbar()
        toolbar.Action = "onToolbarButtonClick"
        __BuildControl__control9(toolbar.Items)
        Return toolbar
    End Function

    ''' <summary>
    ''' Adds that single toolbar to the outer control's toolbar collection, the second level of the
    ''' toolbar nesting.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control7(ByVal __ctrl As Solberix.Components.Web.pinToolbar.ToolbarCollection)
        Dim toolbar As Solberix.Components.Web.pinToolbar.Toolbar = __BuildControl__control8()
        __ctrl.Add(toolbar)
    End Sub

    ''' <summary>
    ''' Outer toolbar control, 100 percent wide and 40 pixels high. ApplyStyleSheetSkin runs before
    ''' the explicit ID and size are set, so these explicit values override any style-sheet-theme
    ''' skin. The same skin-then-properties order is used for every skinned control on the page.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlToolbarTop() As Solberix.Components.Web.pinToolbar.pinToolbar
        Dim ctrl As Solberix.Components.Web.pinToolbar.pinToolbar = New Solberix.Components.Web.pinToolbar.pinToolbar()
        ToolbarTop = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "ToolbarTop"
        ctrl.Width = New System.Web.UI.WebControls.Unit(100.0R, System.Web.UI.WebControls.UnitType.Percentage)
        ctrl.Height = New System.Web.UI.WebControls.Unit(40.0R, System.Web.UI.WebControls.UnitType.Pixel)
        __BuildControl__control7(ctrl.Items)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1708, 512, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Closes the toolbar table and opens the 99%-wide main table. Its first cell, spanning two
    ''' columns and left-aligned, holds the page title label.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control12() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl("</td>" & _
            vbCrLf & StrDup(4, vbTab) & "</tr>" & _
            vbCrLf & StrDup(3, vbTab) & "</table>" & _
            vbCrLf & StrDup(3, vbTab) & "<TABLE width=""99%"" align=""center"">" & _
            vbCrLf & StrDup(4, vbTab) & "<tr>" & _
            vbCrLf & StrDup(5, vbTab) & "<td vAlign=""middle"" align=""left"" colSpan=""2"">")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2220, 130, True})
        Return literal
    End Function

    ''' <summary>
    ''' Bold, one size larger than its surroundings, with a fixed caption. It is skinned before
    ''' these properties are set, so the explicit font settings win over the skin.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControllblTitle() As System.Web.UI.WebControls.Label
        Dim ctrl As System.Web.UI.WebControls.Label = New System.Web.UI.WebControls.Label()
        lblTitle = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblTitle"
        ctrl.Font.Bold = True
        ctrl.Font.Size = System.Web.UI.WebControls.FontUnit.Larger
        ctrl.Text = "Activities & Time Billing"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2350, 125, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Closes the title cell and opens the right-aligned cell, spanning two columns, that holds the
    ''' user label.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control13() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl("</td>" & _
            vbCrLf & StrDup(5, vbTab) & "<td vAlign=""middle"" align=""right"" colSpan=""2"">")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2475, 58, True})
        Return literal
    End Function

    ''' <summary>
    ''' Italic and one size smaller. It is created without Text, so it renders as an empty span
    ''' until code sets its Text.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControllblUser() As System.Web.UI.WebControls.Label
        Dim ctrl As System.Web.UI.WebControls.Label = New System.Web.UI.WebControls.Label()
        lblUser = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblUser"
        ctrl.Font.Size = System.Web.UI.WebControls.FontUnit.Smaller
        ctrl.Font.Italic = True
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2533, 90, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Ends the title row and opens a full-width row holding a nested 80%-wide table. The nested
    ''' table's first cell holds the start-date validator messages.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control14() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl("</td>" & _
            vbCrLf & StrDup(4, vbTab) & "</tr>" & _
            vbCrLf & StrDup(4, vbTab) & "<tr>" & _
            vbCrLf & StrDup(5, vbTab) & "<td colSpan=""4"">" & _
            vbCrLf & StrDup(6, vbTab) & "<table cellSpacing=""2"" cellPadding=""2"" width=""80%"" align=""left"">" & _
            vbCrLf & StrDup(7, vbTab) & "<tr>" & _
            vbCrLf & StrDup(8, vbTab) & "<TD colSpan=""2"">")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2623, 160, True})
        Return literal
    End Function

    ''' <summary>
    ''' Fails when txtbTBStartDate is empty, on the client where script validation runs and on the
    ''' server through Page.IsValid. ControlToValidate is matched by ID at validation time, so the
    ''' text box can be added later in the tree, but renaming the text box means changing this
    ''' string. Dynamic display reserves no space until the message appears.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlreqtxtbStartDate() As System.Web.UI.WebControls.RequiredFieldValidator
        Dim ctrl As System.Web.UI.WebControls.RequiredFieldValidator = New System.Web.UI.WebControls.RequiredFieldValidator()
        reqtxtbStartDate = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "reqtxtbStartDate"
        ctrl.Display = System.Web.UI.WebControls.ValidatorDisplay.Dynamic
        ctrl.ControlToValidate = "txtbTBStartDate"
        ctrl.ErrorMessage = "Please specify a start date."
        ctrl.CssClass = "ValroRixText"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2783, 224, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Type Date makes the check parse the text as a date in the current culture; text that does
    ''' not parse fails with this message. A range validator passes an empty box, which is why the
    ''' required validator is attached as well.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlrngtxtbStartDate() As System.Web.UI.WebControls.RangeValidator
        Dim ctrl As System.Web.UI.WebControls.RangeValidator = New System.Web.UI.WebControls.RangeValidator()
        rngtxtbStartDate = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "rngtxtbStartDate"
        ctrl.Display = System.Web.UI.WebControls.ValidatorDisplay.Dynamic
        ctrl.ControlToValidate = "txtbTBStartDate"
        ctrl.ErrorMessage = "Please enter a valid date in this format: 99/99/9999."
        ctrl.CssClass = "ValroRixText"
        ctrl.Type = System.Web.UI.WebControls.ValidationDataType.Date
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3007, 246, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Closes the start-date message cell and opens the matching cell for the end-date validators.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control15() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl("</TD>" & _
            vbCrLf & StrDup(8, vbTab) & "<TD colSpan=""2"">")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3253, 31, True})
        Return literal
    End Function

    ''' <summary>
    ''' Same rule as the start-date required validator, applied to txtbTBEndDate. The ID string must
    ''' match that text box's ID.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlreqtxtbEndDate() As System.Web.UI.WebControls.RequiredFieldValidator
        Dim ctrl As System.Web.UI.WebControls.RequiredFieldValidator = New System.Web.UI.WebControls.RequiredFieldValidator()
        reqtxtbEndDate = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "reqtxtbEndDate"
        ctrl.Display = System.Web.UI.WebControls.ValidatorDisplay.Dynamic
        ctrl.ControlToValidate = "txtbTBEndDate"
        ctrl.ErrorMessage = "Please specify an end date."
        ctrl.CssClass = "ValroRixText"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3284, 219, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Same date-type check as for the start date, applied to the end box. An empty end box is left
    ''' to the required validator.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlrngtxtbEndDate() As System.Web.UI.WebControls.RangeValidator
        Dim ctrl As System.Web.UI.WebControls.RangeValidator = New System.Web.UI.WebControls.RangeValidator()
        rngtxtbEndDate = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "rngtxtbEndDate"
        ctrl.Display = System.Web.UI.WebControls.ValidatorDisplay.Dynamic
        ctrl.ControlToValidate = "txtbTBEndDate"
        ctrl.ErrorMessage = "Please enter a valid date in this format: 99/99/9999."
        ctrl.CssClass = "ValroRixText"
        ctrl.Type = System.Web.UI.WebControls.ValidationDataType.Date
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3503, 241, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Closes the message row and opens the row with the start-date caption and input cell. The
    ''' word Inclusive in the caption is plain text; nothing here enforces it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control16() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl("</TD>" & _
            vbCrLf & StrDup(7, vbTab) & "</tr>" & _
            vbCrLf & StrDup(7, vbTab) & "<tr>" & _
            vbCrLf & StrDup(8, vbTab) & "<td class=""rforwtext"" nowrap>Starting Date (Inclusive):</td>" & _
            vbCrLf & StrDup(8, vbTab) & "<td>")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3744, 116, True})
        Return literal
    End Function

    ''' <summary>
    ''' Start-date input. AutoPostBack submits the form as soon as the value changes and focus
    ''' leaves the box, so the server-side change handling runs without a button click. A text box's
    ''' CausesValidation defaults to False, so that post-back does not run the date validators.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControltxtbTBStartDate() As System.Web.UI.WebControls.TextBox
        Dim ctrl As System.Web.UI.WebControls.TextBox = New System.Web.UI.WebControls.TextBox()
        txtbTBStartDate = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "txtbTBStartDate"
        ctrl.TabIndex = 11
        ctrl.Width = New System.Web.UI.WebControls.Unit(100.0R, System.Web.UI.WebControls.UnitType.Pixel)
        ctrl.CssClass = "ValroRixTextBox"
        ctrl.AutoPostBack = True
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3860, 144, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Calendar icon beside the start box. Its onclick passes the string Form1.txtbTBStartDate to
    ''' calendarPicker. That string embeds both the form ID and the text box ID, so renaming either
    ''' one means updating it here. Attributes set through IAttributeAccessor are written into the
    ''' tag as given.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControldtmStart() As System.Web.UI.HtmlControls.HtmlImage
        Dim ctrl As System.Web.UI.HtmlControls.HtmlImage = New System.Web.UI.HtmlControls.HtmlImage()
        dtmStart = ctrl
        ctrl.ID = "dtmStart"
        Dim attributes As System.Web.UI.IAttributeAccessor = ctrl
        attributes.SetAttribute("onclick", "javascript:calendarPicker('Form1.txtbTBStartDate');")
        ctrl.Src = "Images\Calendar.gif"
        ctrl.Border = 0
        attributes.SetAttribute("name", "dtmStart")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4004, 160, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Closes the start input cell and adds the end-date caption cell and the end input cell.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control17() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl("</td>" & _
            vbCrLf & StrDup(8, vbTab) & "<td class=""rforwtext"" nowrap>Ending Date (Inclusive):</td>" & _
            vbCrLf & StrDup(8, vbTab) & "<td>")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4164, 87, True})
        Return literal
    End Function

    ''' <summary>
    ''' End-date input with the same width, style and AutoPostBack behaviour as the start box. A
    ''' change here also posts back without validating.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControltxtbTBEndDate() As System.Web.UI.WebControls.TextBox
        Dim ctrl As System.Web.UI.WebControls.TextBox = New System.Web.UI.WebControls.TextBox()
        txtbTBEndDate = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "txtbTBEndDate"
        ctrl.TabIndex = 11
        ctrl.Width = New System.Web.UI.WebControls.Unit(100.0R, System.Web.UI.WebControls.UnitType.Pixel)
        ctrl.CssClass = "ValroRixTextBox"
        ctrl.AutoPostBack = True
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4251, 142, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Calendar icon for the end box. Its onclick string names Form1.txtbTBEndDate and must track
    ''' both IDs in the same way as the start icon.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControldtmEnd() As System.Web.UI.HtmlControls.HtmlImage
        Dim ctrl As System.Web.UI.HtmlControls.HtmlImage = New System.Web.UI.HtmlControls.HtmlImage()
        dtmEnd = ctrl
        ctrl.ID = "dtmEnd"
        Dim attributes As System.Web.UI.IAttributeAccessor = ctrl
        attributes.SetAttribute("onclick", "javascript:calendarPicker('Form1.txtbTBEndDate');")
        ctrl.Src = "Images\Calendar.gif"
        ctrl.Border = 0
        attributes.SetAttribute("name", "dtmEnd")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4393, 154, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Closes the date row with an empty 25%-wide cell, then opens the row holding the two filter
    ''' check boxes, each spanning two columns.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control18() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl("</td>" & _
            vbCrLf & StrDup(8, vbTab) & "<td width=""25%""></td>" & _
            vbCrLf & StrDup(7, vbTab) & "</tr>" & _
            vbCrLf & StrDup(7, vbTab) & "<tr>" & _
            vbCrLf & StrDup(8, vbTab) & "<td colSpan=""2"">")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4547, 89, True})
        Return literal
    End Function

    ''' <summary>
    ''' Filter check box that starts unchecked. After a post-back it takes its Checked state from
    ''' the posted form values, so the user's choice survives each round trip.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlchkbPrevBilled() As System.Web.UI.WebControls.CheckBox
        Dim ctrl As System.Web.UI.WebControls.CheckBox = New System.Web.UI.WebControls.CheckBox()
        chkbPrevBilled = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "chkbPrevBilled"
        ctrl.CssClass = "rforwtext"
        ctrl.Text = "Show previously billed activities"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4636, 126, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Closes the first filter cell and opens the second.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control19() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl("</td>" & _
            vbCrLf & StrDup(8, vbTab) & "<td colSpan=""2"">")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4762, 31, True})
        Return literal
    End Function

    ''' <summary>
    ''' Second filter check box. It also starts unchecked and keeps its state across post-backs the
    ''' same way.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlchkbCompletedOnly() As System.Web.UI.WebControls.CheckBox
        Dim ctrl As System.Web.UI.WebControls.CheckBox = New System.Web.UI.WebControls.CheckBox()
        chkbCompletedOnly = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "chkbCompletedOnly"
        ctrl.CssClass = "rforwtext"
        ctrl.Text = "Show completed activities only"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4793, 126, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Ends the filter row and opens a full-width row for the error label.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control20() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl("</td>" & _
            vbCrLf & StrDup(7, vbTab) & "</tr>" & _
            vbCrLf & StrDup(7, vbTab) & "<tr>" & _
            vbCrLf & StrDup(8, vbTab) & "<td colSpan=""4"">")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4919, 58, True})
        Return literal
    End Function

    ''' <summary>
    ''' Initial content of lblErrors. __BuildControllblErrors is its only user.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control21() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl("Errors")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 5112, 6, True})
        Return literal
    End Function

    ''' <summary>
    ''' Bold red label that starts hidden. A Label with no child controls turns an added literal
    ''' into its Text, so Text starts as Errors rather than as a child control. Nothing renders
    ''' until code sets Visible to True.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControllblErrors() As System.Web.UI.WebControls.Label
        Dim ctrl As System.Web.UI.WebControls.Label = New System.Web.UI.WebControls.Label()
        lblErrors = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblErrors"
        ctrl.TabIndex = 9
        ctrl.Font.Bold = True
        ctrl.Visible = False
        ctrl.ForeColor = System.Drawing.Color.Red
        ctrl.CssClass = "ValroRixText"
        Dim child As System.Web.UI.LiteralControl = __BuildControl__control21()
        Dim parser As System.Web.UI.IParserAccessor = ctrl
        parser.AddParsedSubObject(child)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4977, 153, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Opens a centered, full-width row with a line break before the grid-loading button.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control22() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl("</td>" & _
            vbCrLf & StrDup(7, vbTab) & "</tr>" & _
            vbCrLf & StrDup(7, vbTab) & "<tr>" & _
            vbCrLf & StrDup(8, vbTab) & "<td align=""center"" colSpan=""4""><br>" & _
            vbCrLf & StrDup(9, vbTab))
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 5130, 88, True})
        Return literal
    End Function

    ''' <summary>
    ''' Submit button. A Button's CausesValidation defaults to True, so clicking it runs all four
    ''' date validators, and the click handler can rely on Page.IsValid.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlbtnLoadGrid() As System.Web.UI.WebControls.Button
        Dim ctrl As System.Web.UI.WebControls.Button = New System.Web.UI.WebControls.Button()
        btnLoadGrid = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "btnLoadGrid"
        ctrl.CssClass = "rforwtext"
        ctrl.Text = "View Billable Activities"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5218, 110, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Closes the button row and opens the cell that holds the activities grid.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control23() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl("</td>" & _
            vbCrLf & StrDup(7, vbTab) & "</tr>" & _
            vbCrLf & StrDup(7, vbTab) & "<tr>" & _
            vbCrLf & StrDup(8, vbTab) & "<td colSpan=""5"">")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 5328, 58, True})
        Return literal
    End Function

    ''' <summary>
    ''' Sets only the CSS class on whatever style object it receives. The grid builder passes the
    ''' alternating-item style here; the next two helpers receive the item and header styles.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control24(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.CssClass = "ValroRixDataGridAlternateItem"
    End Sub

    ''' <summary>
    ''' Receives the grid's normal item style, so rows without the alternating style get this class.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control25(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.CssClass = "ValroRixDataGridItem"
    End Sub

    ''' <summary>
    ''' Receives the header style. It centers the header text and sets the header class, and applies
    ''' to every column header, including the hidden columns' empty ones.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control26(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.CssClass = "ValroRixDataGridHeader"
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    ''' <summary>
    ''' Whitespace written before the check box inside each Select cell. Assigning TemplateControl
    ''' ties a template-built control to this page, so paths and binding resolve against it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control30() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & StrDup(13, vbTab))
        literal.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 6107, 15, True})
        Return literal
    End Function

    ''' <summary>
    ''' Per-row check box. A new instance is built for every grid row. Each DataGridItem is a naming
    ''' container, so the repeated ID chkbAddtoInvoice gets a per-row prefix in the rendered name,
    ''' and code finds it with FindControl on the row. Checked True means every row starts selected
    ''' when its controls are first created.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control31() As System.Web.UI.WebControls.CheckBox
        Dim ctrl As System.Web.UI.WebControls.CheckBox = New System.Web.UI.WebControls.CheckBox()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "chkbAddtoInvoice"
        ctrl.Checked = True
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6122, 81, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Whitespace after the check box, closing the Select cell's content.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control32() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & StrDup(12, vbTab))
        literal.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 6203, 14, True})
        Return literal
    End Function

    ''' <summary>
    ''' Build method for the Select column's template. The grid calls it once per row with that
    ''' row's cell as __ctrl and appends whitespace, the check box and whitespace in that order.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control29(ByVal __ctrl As System.Web.UI.Control)
        Dim leading As System.Web.UI.LiteralControl = __BuildControl__control30()
        Dim checkBox As System.Web.UI.WebControls.CheckBox
        Dim trailing As System.Web.UI.LiteralControl
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(leading)
        checkBox = __BuildControl__control31()
        parser.AddParsedSubObject(checkBox)
        trailing = __BuildControl__control32()
        parser.AddParsedSubObject(trailing)
    End Sub

    ''' <summary>
    ''' First grid column, index 0. CompiledTemplateBuilder wraps the build method as an ITemplate,
    ''' which the grid instantiates once per item row.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control28() As System.Web.UI.WebControls.TemplateColumn
        Dim column As System.Web.UI.WebControls.TemplateColumn = New System.Web.UI.WebControls.TemplateColumn()
        column.ItemTemplate = New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf __BuildControl__control29))
        column.HeaderText = "Select"
        column.ItemStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
        Return column
    End Function

    ''' <summary>
    ''' Leading whitespace inside each Complete cell.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control35() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & StrDup(13, vbTab))
        literal.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 6384, 15, True})
        Return literal
    End Function

    ''' <summary>
    ''' Per-row image button in the Complete column, with its DataBinding handler attached as soon
    ''' as it is created. Because a new button is built per row, each row's button receives its own
    ''' binding call. A click posts back and, with CausesValidation defaulting to True, runs the
    ''' date validators.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control36() As System.Web.UI.WebControls.ImageButton
        Dim ctrl As System.Web.UI.WebControls.ImageButton = New System.Web.UI.WebControls.ImageButton()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "imgbPrivate"
        ctrl.ImageUrl = "images\Check.gif"
        AddHandler ctrl.DataBinding, AddressOf __DataBinding__control36
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6399, 156, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Runs when the row is data-bound. BindingContainer is the row's DataGridItem, and its
    ''' DataItem is the bound record. The Completed field is read by name through a late-bound
    ''' lookup, and the check icon is visible only when that value converts to True. For example,
    ''' Completed = 1 gives True and the icon shows; 0 hides it. A database null or a missing column
    ''' makes the conversion or lookup throw and stops binding.
    ''' </summary>
    Public Sub __DataBinding__control36(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As System.Web.UI.WebControls.DataGridItem
        Dim target As System.Web.UI.WebControls.ImageButton = CType(sender, System.Web.UI.WebControls.ImageButton)
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.DataGridItem)
        target.Visible = CBool(Container.DataItem("Completed"))
    End Sub

    ''' <summary>
    ''' Trailing whitespace inside each Complete cell.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control37() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & StrDup(12, vbTab))
        literal.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 6555, 14, True})
        Return literal
    End Function

    ''' <summary>
    ''' Build method for the Complete column's template: whitespace, the image button, whitespace,
    ''' added to the given cell once per row.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control34(ByVal __ctrl As System.Web.UI.Control)
        Dim leading As System.Web.UI.LiteralControl = __BuildControl__control35()
        Dim imageButton As System.Web.UI.WebControls.ImageButton
        Dim trailing As System.Web.UI.LiteralControl
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(leading)
        imageButton = __BuildControl__control36()
        parser.AddParsedSubObject(imageButton)
        trailing = __BuildControl__control37()
        parser.AddParsedSubObject(trailing)
    End Sub

    ''' <summary>
    ''' Second grid column, index 1. Its header reads Complete and its cells are centered.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control33() As System.Web.UI.WebControls.TemplateColumn
        Dim column As System.Web.UI.WebControls.TemplateColumn = New System.Web.UI.WebControls.TemplateColumn()
        column.ItemTemplate = New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf __BuildControl__control34))
        column.HeaderText = "Complete"
        column.ItemStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
        Return column
    End Function

    ''' <summary>
    ''' DataBoundLiteralControl(2, 1) holds two static strings and one bound slot and renders them
    ''' alternately: static 0, bound 0, static 1. Each Billing Code cell therefore outputs a newline
    ''' and 13 tabs, the ProductCode text, then a newline and 12 tabs. The bound slot stays empty
    ''' until the DataBinding handler fills it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control40() As System.Web.UI.DataBoundLiteralControl
        Dim literal As System.Web.UI.DataBoundLiteralControl = New System.Web.UI.DataBoundLiteralControl(2, 1)
        literal.TemplateControl = Me
        literal.SetStaticString(0, vbCrLf & StrDup(13, vbTab))
        literal.SetStaticString(1, vbCrLf & StrDup(12, vbTab))
        AddHandler literal.DataBinding, AddressOf __DataBind__control40
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 6708, 55, False})
        Return literal
    End Function

    ''' <summary>
    ''' Fills the single bound slot with the row's ProductCode, converted with the current culture.
    ''' Convert.ToString gives an empty string for a database null, so a null code shows as a blank
    ''' cell.
    ''' </summary>
    Public Sub __DataBind__control40(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As System.Web.UI.WebControls.DataGridItem
        Dim target As System.Web.UI.DataBoundLiteralControl = CType(sender, System.Web.UI.DataBoundLiteralControl)
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.DataGridItem)
        target.SetDataBoundString(0, System.Convert.ToString(Container.DataItem("ProductCode"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    ''' <summary>
    ''' Build method for the Billing Code template. It adds one bound literal per row to the given
    ''' cell.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control39(ByVal __ctrl As System.Web.UI.Control)
        Dim literal As System.Web.UI.DataBoundLiteralControl = __BuildControl__control40()
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    ''' <summary>
    ''' Third column, index 2. Header text in a DataGrid is written without encoding, so the br tag
    ''' splits the header onto two lines.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control38() As System.Web.UI.WebControls.TemplateColumn
        Dim column As System.Web.UI.WebControls.TemplateColumn = New System.Web.UI.WebControls.TemplateColumn()
        column.ItemTemplate = New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf __BuildControl__control39))
        column.HeaderText = "Billing<br>Code"
        Return column
    End Function

    ''' <summary>
    ''' Bound literal for the duration cell, with the same static-bound-static layout as the Billing
    ''' Code literal.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control43() As System.Web.UI.DataBoundLiteralControl
        Dim literal As System.Web.UI.DataBoundLiteralControl = New System.Web.UI.DataBoundLiteralControl(2, 1)
        literal.TemplateControl = Me
        literal.SetStaticString(0, vbCrLf & StrDup(13, vbTab))
        literal.SetStaticString(1, vbCrLf & StrDup(12, vbTab))
        AddHandler literal.DataBinding, AddressOf __DataBind__control43
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 6954, 56, False})
        Return literal
    End Function

    ''' <summary>
    ''' Copies DurationTotal into the cell, formatted by the current culture. For example, 1.5
    ''' renders as 1.5 under en-US and as 1,5 under a culture with a decimal comma.
    ''' </summary>
    Public Sub __DataBind__control43(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As System.Web.UI.WebControls.DataGridItem
        Dim target As System.Web.UI.DataBoundLiteralControl = CType(sender, System.Web.UI.DataBoundLiteralControl)
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.DataGridItem)
        target.SetDataBoundString(0, System.Convert.ToString(Container.DataItem("DurationTotal"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    ''' <summary>
    ''' Build method for the Duration template: one bound literal per row.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control42(ByVal __ctrl As System.Web.UI.Control)
        Dim literal As System.Web.UI.DataBoundLiteralControl = __BuildControl__control43()
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    ''' <summary>
    ''' Fourth column, index 3, right-aligned so numeric values line up.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control41() As System.Web.UI.WebControls.TemplateColumn
        Dim column As System.Web.UI.WebControls.TemplateColumn = New System.Web.UI.WebControls.TemplateColumn()
        column.ItemTemplate = New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf __BuildControl__control42))
        column.HeaderText = "Duration<br>(Hours)"
        column.ItemStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Right
        Return column
    End Function

    ''' <summary>
    ''' Bound literal for the billable-units cell, with the same layout as the other bound literals.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control46() As System.Web.UI.DataBoundLiteralControl
        Dim literal As System.Web.UI.DataBoundLiteralControl = New System.Web.UI.DataBoundLiteralControl(2, 1)
        literal.TemplateControl = Me
        literal.SetStaticString(0, vbCrLf & StrDup(13, vbTab))
        literal.SetStaticString(1, vbCrLf & StrDup(12, vbTab))
        AddHandler literal.DataBinding, AddressOf __DataBind__control46
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7199, 56, False})
        Return literal
    End Function

    ''' <summary>
    ''' Copies BillQuantity using current-culture number formatting. A database null shows as an
    ''' empty cell, as with the other Convert.ToString bindings.
    ''' </summary>
    Public Sub __DataBind__control46(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As System.Web.UI.WebControls.DataGridItem
        Dim target As System.Web.UI.DataBoundLiteralControl = CType(sender, System.Web.UI.DataBoundLiteralControl)
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.DataGridItem)
        target.SetDataBoundString(0, System.Convert.ToString(Container.DataItem("BillQuantity"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    ''' <summary>
    ''' Build method for the Billable Units template.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control45(ByVal __ctrl As System.Web.UI.Control)
        Dim literal As System.Web.UI.DataBoundLiteralControl = __BuildControl__control46()
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    ''' <summary>
    ''' Fifth column, index 4, right-aligned.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control44() As System.Web.UI.WebControls.TemplateColumn
        Dim column As System.Web.UI.WebControls.TemplateColumn = New System.Web.UI.WebControls.TemplateColumn()
        column.ItemTemplate = New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf __BuildControl__control45))
        column.HeaderText = "Billable<br>Units"
        column.ItemStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Right
        Return column
    End Function

    ''' <summary>
    ''' Bound literal for the product-count cell.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control49() As System.Web.UI.DataBoundLiteralControl
        Dim literal As System.Web.UI.DataBoundLiteralControl = New System.Web.UI.DataBoundLiteralControl(2, 1)
        literal.TemplateControl = Me
        literal.SetStaticString(0, vbCrLf & StrDup(13, vbTab))
        literal.SetStaticString(1, vbCrLf & StrDup(12, vbTab))
        AddHandler literal.DataBinding, AddressOf __DataBind__control49
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7443, 57, False})
        Return literal
    End Function

    ''' <summary>
    ''' Copies ProductsCount into the cell with the same culture and null handling as the other
    ''' numeric columns.
    ''' </summary>
    Public Sub __DataBind__control49(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As System.Web.UI.WebControls.DataGridItem
        Dim target As System.Web.UI.DataBoundLiteralControl = CType(sender, System.Web.UI.DataBoundLiteralControl)
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.DataGridItem)
        target.SetDataBoundString(0, System.Convert.ToString(Container.DataItem("ProductsCount"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    ''' <summary>
    ''' Build method for the Product Count template.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control48(ByVal __ctrl As System.Web.UI.Control)
        Dim literal As System.Web.UI.DataBoundLiteralControl = __BuildControl__control49()
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    ''' <summary>
    ''' Sixth column, index 5, right-aligned.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control47() As System.Web.UI.WebControls.TemplateColumn
        Dim column As System.Web.UI.WebControls.TemplateColumn = New System.Web.UI.WebControls.TemplateColumn()
        column.ItemTemplate = New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf __BuildControl__control48))
        column.HeaderText = "Product<br>Count"
        column.ItemStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Right
        Return column
    End Function

    ''' <summary>
    ''' Bound literal for the start-date cell.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control52() As System.Web.UI.DataBoundLiteralControl
        Dim literal As System.Web.UI.DataBoundLiteralControl = New System.Web.UI.DataBoundLiteralControl(2, 1)
        literal.TemplateControl = Me
        literal.SetStaticString(0, vbCrLf & StrDup(13, vbTab))
        literal.SetStaticString(1, vbCrLf & StrDup(12, vbTab))
        AddHandler literal.DataBinding, AddressOf __DataBind__control52
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7651, 53, False})
        Return literal
    End Function

    ''' <summary>
    ''' Copies StartDate. If the field holds a DateTime, Convert.ToString uses the culture's general
    ''' format, which includes the time part; for example, midnight shows as 12:00:00 AM under
    ''' en-US.
    ''' </summary>
    Public Sub __DataBind__control52(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As System.Web.UI.WebControls.DataGridItem
        Dim target As System.Web.UI.DataBoundLiteralControl = CType(sender, System.Web.UI.DataBoundLiteralControl)
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.DataGridItem)
        target.SetDataBoundString(0, System.Convert.ToString(Container.DataItem("StartDate"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    ''' <summary>
    ''' Build method for the Start Date template.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control51(ByVal __ctrl As System.Web.UI.Control)
        Dim literal As System.Web.UI.DataBoundLiteralControl = __BuildControl__control52()
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    ''' <summary>
    ''' Seventh column, index 6, default left alignment.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control50() As System.Web.UI.WebControls.TemplateColumn
        Dim column As System.Web.UI.WebControls.TemplateColumn = New System.Web.UI.WebControls.TemplateColumn()
        column.ItemTemplate = New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf __BuildControl__control51))
        column.HeaderText = "Start<br>Date"
        Return column
    End Function

    ''' <summary>
    ''' Bound literal for the start-time cell.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control55() As System.Web.UI.DataBoundLiteralControl
        Dim literal As System.Web.UI.DataBoundLiteralControl = New System.Web.UI.DataBoundLiteralControl(2, 1)
        literal.TemplateControl = Me
        literal.SetStaticString(0, vbCrLf & StrDup(13, vbTab))
        literal.SetStaticString(1, vbCrLf & StrDup(12, vbTab))
        AddHandler literal.DataBinding, AddressOf __DataBind__control55
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7855, 52, False})
        Return literal
    End Function

    ''' <summary>
    ''' Copies StartTime as text under the current culture. How it looks depends on the field's
    ''' stored type.
    ''' </summary>
    Public Sub __DataBind__control55(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As System.Web.UI.WebControls.DataGridItem
        Dim target As System.Web.UI.DataBoundLiteralControl = CType(sender, System.Web.UI.DataBoundLiteralControl)
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.DataGridItem)
        target.SetDataBoundString(0, System.Convert.ToString(Container.DataItem("StartTime"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    ''' <summary>
    ''' Build method for the Start Time template.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control54(ByVal __ctrl As System.Web.UI.Control)
        Dim literal As System.Web.UI.DataBoundLiteralControl = __BuildControl__control55()
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    ''' <summary>
    ''' Eighth column, index 7.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control53() As System.Web.UI.WebControls.TemplateColumn
        Dim column As System.Web.UI.WebControls.TemplateColumn = New System.Web.UI.WebControls.TemplateColumn()
        column.ItemTemplate = New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf __BuildControl__control54))
        column.HeaderText = "Start<br>Time"
        Return column
    End Function

    ''' <summary>
    ''' Bound literal for the project-code cell.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control58() As System.Web.UI.DataBoundLiteralControl
        Dim literal As System.Web.UI.DataBoundLiteralControl = New System.Web.UI.DataBoundLiteralControl(2, 1)
        literal.TemplateControl = Me
        literal.SetStaticString(0, vbCrLf & StrDup(13, vbTab))
        literal.SetStaticString(1, vbCrLf & StrDup(12, vbTab))
        AddHandler literal.DataBinding, AddressOf __DataBind__control58
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 8060, 55, False})
        Return literal
    End Function

    ''' <summary>
    ''' Copies ProjectCode, with a database null shown as an empty cell.
    ''' </summary>
    Public Sub __DataBind__control58(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As System.Web.UI.WebControls.DataGridItem
        Dim target As System.Web.UI.DataBoundLiteralControl = CType(sender, System.Web.UI.DataBoundLiteralControl)
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.DataGridItem)
        target.SetDataBoundString(0, System.Convert.ToString(Container.DataItem("ProjectCode"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    ''' <summary>
    ''' Build method for the Project Code template.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control57(ByVal __ctrl As System.Web.UI.Control)
        Dim literal As System.Web.UI.DataBoundLiteralControl = __BuildControl__control58()
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    ''' <summary>
    ''' Ninth column, index 8.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control56() As System.Web.UI.WebControls.TemplateColumn
        Dim column As System.Web.UI.WebControls.TemplateColumn = New System.Web.UI.WebControls.TemplateColumn()
        column.ItemTemplate = New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf __BuildControl__control57))
        column.HeaderText = "Project<br>Code"
        Return column
    End Function

    ''' <summary>
    ''' Bound literal for the description cell.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control61() As System.Web.UI.DataBoundLiteralControl
        Dim literal As System.Web.UI.DataBoundLiteralControl = New System.Web.UI.DataBoundLiteralControl(2, 1)
        literal.TemplateControl = Me
        literal.SetStaticString(0, vbCrLf & StrDup(13, vbTab))
        literal.SetStaticString(1, vbCrLf & StrDup(12, vbTab))
        AddHandler literal.DataBinding, AddressOf __DataBind__control61
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 8264, 55, False})
        Return literal
    End Function

    ''' <summary>
    ''' Copies Description into the cell as plain text under the current culture.
    ''' </summary>
    Public Sub __DataBind__control61(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As System.Web.UI.WebControls.DataGridItem
        Dim target As System.Web.UI.DataBoundLiteralControl = CType(sender, System.Web.UI.DataBoundLiteralControl)
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.DataGridItem)
        target.SetDataBoundString(0, System.Convert.ToString(Container.DataItem("Description"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    ''' <summary>
    ''' Build method for the Description template.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control60(ByVal __ctrl As System.Web.UI.Control)
        Dim literal As System.Web.UI.DataBoundLiteralControl = __BuildControl__control61()
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    ''' <summary>
    ''' Tenth column, index 9, the last visible column.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control59() As System.Web.UI.WebControls.TemplateColumn
        Dim column As System.Web.UI.WebControls.TemplateColumn = New System.Web.UI.WebControls.TemplateColumn()
        column.ItemTemplate = New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf __BuildControl__control60))
        column.HeaderText = "Description"
        Return column
    End Function

    ''' <summary>
    ''' Bound literal for the hidden ActivityID cell.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control64() As System.Web.UI.DataBoundLiteralControl
        Dim literal As System.Web.UI.DataBoundLiteralControl = New System.Web.UI.DataBoundLiteralControl(2, 1)
        literal.TemplateControl = Me
        literal.SetStaticString(0, vbCrLf & StrDup(13, vbTab))
        literal.SetStaticString(1, vbCrLf & StrDup(12, vbTab))
        AddHandler literal.DataBinding, AddressOf __DataBind__control64
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 8459, 54, False})
        Return literal
    End Function

    ''' <summary>
    ''' Copies ActivityID into the hidden cell. The same ID is also available per row through the
    ''' grid's DataKeys, because DataKeyField is ActivityID.
    ''' </summary>
    Public Sub __DataBind__control64(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As System.Web.UI.WebControls.DataGridItem
        Dim target As System.Web.UI.DataBoundLiteralControl = CType(sender, System.Web.UI.DataBoundLiteralControl)
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.DataGridItem)
        target.SetDataBoundString(0, System.Convert.ToString(Container.DataItem("ActivityID"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    ''' <summary>
    ''' Build method for the hidden ActivityID template.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control63(ByVal __ctrl As System.Web.UI.Control)
        Dim literal As System.Web.UI.DataBoundLiteralControl = __BuildControl__control64()
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    ''' <summary>
    ''' Column index 10. It is hidden, so it has no header text and its cells are not shown in the
    ''' browser, but it still occupies its index in Columns and in each row's Cells.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control62() As System.Web.UI.WebControls.TemplateColumn
        Dim column As System.Web.UI.WebControls.TemplateColumn = New System.Web.UI.WebControls.TemplateColumn()
        column.ItemTemplate = New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf __BuildControl__control63))
        column.Visible = False
        Return column
    End Function

    ''' <summary>
    ''' Bound literal for the hidden AssignedTo cell.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control67() As System.Web.UI.DataBoundLiteralControl
        Dim literal As System.Web.UI.DataBoundLiteralControl = New System.Web.UI.DataBoundLiteralControl(2, 1)
        literal.TemplateControl = Me
        literal.SetStaticString(0, vbCrLf & StrDup(13, vbTab))
        literal.SetStaticString(1, vbCrLf & StrDup(12, vbTab))
        AddHandler literal.DataBinding, AddressOf __DataBind__control67
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 8653, 54, False})
        Return literal
    End Function

    ''' <summary>
    ''' Copies AssignedTo into the hidden cell under the current culture.
    ''' </summary>
    Public Sub __DataBind__control67(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As System.Web.UI.WebControls.DataGridItem
        Dim target As System.Web.UI.DataBoundLiteralControl = CType(sender, System.Web.UI.DataBoundLiteralControl)
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.DataGridItem)
        target.SetDataBoundString(0, System.Convert.ToString(Container.DataItem("AssignedTo"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    ''' <summary>
    ''' Build method for the hidden AssignedTo template.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control66(ByVal __ctrl As System.Web.UI.Control)
        Dim literal As System.Web.UI.DataBoundLiteralControl = __BuildControl__control67()
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    ''' <summary>
    ''' Column index 11, hidden like the ActivityID column.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control65() As System.Web.UI.WebControls.TemplateColumn
        Dim column As System.Web.UI.WebControls.TemplateColumn = New System.Web.UI.WebControls.TemplateColumn()
        column.ItemTemplate = New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf __BuildControl__control66))
        column.Visible = False
        Return column
    End Function

    ''' <summary>
    ''' Bound literal for the hidden override-price cell.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control70() As System.Web.UI.DataBoundLiteralControl
        Dim literal As System.Web.UI.DataBoundLiteralControl = New System.Web.UI.DataBoundLiteralControl(2, 1)
        literal.TemplateControl = Me
        literal.SetStaticString(0, vbCrLf & StrDup(13, vbTab))
        literal.SetStaticString(1, vbCrLf & StrDup(12, vbTab))
        AddHandler literal.DataBinding, AddressOf __DataBind__control70
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 8847, 64, False})
        Return literal
    End Function

    ''' <summary>
    ''' Copies OverrideProductPrice with current-culture formatting. Any code that parses this text
    ''' back must use the same culture, or a value like 1,5 will not read as 1.5.
    ''' </summary>
    Public Sub __DataBind__control70(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As System.Web.UI.WebControls.DataGridItem
        Dim target As System.Web.UI.DataBoundLiteralControl = CType(sender, System.Web.UI.DataBoundLiteralControl)
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.DataGridItem)
        target.SetDataBoundString(0, System.Convert.ToString(Container.DataItem("OverrideProductPrice"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    ''' <summary>
    ''' Build method for the hidden override-price template.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control69(ByVal __ctrl As System.Web.UI.Control)
        Dim literal As System.Web.UI.DataBoundLiteralControl = __BuildControl__control70()
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    ''' <summary>
    ''' Column index 12, hidden.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control68() As System.Web.UI.WebControls.TemplateColumn
        Dim column As System.Web.UI.WebControls.TemplateColumn = New System.Web.UI.WebControls.TemplateColumn()
        column.ItemTemplate = New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf __BuildControl__control69))
        column.Visible = False
        Return column
    End Function

    ''' <summary>
    ''' Bound literal for the hidden unit-price cell.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control73() As System.Web.UI.DataBoundLiteralControl
        Dim literal As System.Web.UI.DataBoundLiteralControl = New System.Web.UI.DataBoundLiteralControl(2, 1)
        literal.TemplateControl = Me
        literal.SetStaticString(0, vbCrLf & StrDup(13, vbTab))
        literal.SetStaticString(1, vbCrLf & StrDup(12, vbTab))
        AddHandler literal.DataBinding, AddressOf __DataBind__control73
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 9051, 57, False})
        Return literal
    End Function

    ''' <summary>
    ''' Copies BillUnitPrice with the same culture-dependent formatting as the override price.
    ''' </summary>
    Public Sub __DataBind__control73(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As System.Web.UI.WebControls.DataGridItem
        Dim target As System.Web.UI.DataBoundLiteralControl = CType(sender, System.Web.UI.DataBoundLiteralControl)
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.DataGridItem)
        target.SetDataBoundString(0, System.Convert.ToString(Container.DataItem("BillUnitPrice"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    ''' <summary>
    ''' Build method for the hidden unit-price template.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control72(ByVal __ctrl As System.Web.UI.Control)
        Dim literal As System.Web.UI.DataBoundLiteralControl = __BuildControl__control73()
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    ''' <summary>
    ''' Column index 13, the last column, hidden.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control71() As System.Web.UI.WebControls.TemplateColumn
        Dim column As System.Web.UI.WebControls.TemplateColumn = New System.Web.UI.WebControls.TemplateColumn()
        column.ItemTemplate = New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf __BuildControl__control72))
        column.Visible = False
        Return column
    End Function

    ''' <summary>
    ''' Adds 14 columns in a fixed order, which sets each column's index in Columns and each cell's
    ''' index in a row's Cells. The order is: 0 Select, 1 Complete, 2 Billing Code, 3 Duration, 4
    ''' Units, 5 Product Count, 6 Start Date, 7 Start Time, 8 Project Code, 9 Description, 10
    ''' ActivityID, 11 AssignedTo, 12 OverrideProductPrice, 13 BillUnitPrice. The last four are
    ''' hidden. Code that reads cells by index depends on this order, and inserting a column shifts
    ''' every later index.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control27(ByVal __ctrl As System.Web.UI.WebControls.DataGridColumnCollection)
        Dim selectColumn As System.Web.UI.WebControls.TemplateColumn = __BuildControl__control28()
        __ctrl.Add(selectColumn)
        Dim descriptionColumn, activityIdColumn, assignedToColumn, overridePriceColumn, unitPriceColumn As System.Web.UI.WebControls.TemplateColumn
        Dim completeColumn As System.Web.UI.WebControls.TemplateColumn = __BuildControl__control33()
        __ctrl.Add(completeColumn)
        Dim billingCodeColumn As System.Web.UI.WebControls.TemplateColumn = __BuildControl__control38()
        __ctrl.Add(billingCodeColumn)
        Dim durationColumn As System.Web.UI.WebControls.TemplateColumn = __BuildControl__control41()
        __ctrl.Add(durationColumn)
        Dim unitsColumn As System.Web.UI.WebControls.TemplateColumn = __BuildControl__control44()
        __ctrl.Add(unitsColumn)
        Dim productCountColumn As System.Web.UI.WebControls.TemplateColumn = __BuildControl__control47()
        __ctrl.Add(productCountColumn)
        Dim startDateColumn As System.Web.UI.WebControls.TemplateColumn = __BuildControl__control50()
        __ctrl.Add(startDateColumn)
        Dim startTimeColumn As System.Web.UI.WebControls.TemplateColumn = __BuildControl__control53()
        __ctrl.Add(startTimeColumn)
        Dim projectCodeColumn As System.Web.UI.WebControls.TemplateColumn = __BuildControl__control56()
        __ctrl.Add(projectCodeColumn)
        descriptionColumn = __BuildControl__control59()
        __ctrl.Add(descriptionColumn)
        activityIdColumn = __BuildControl__control62()
        __ctrl.Add(activityIdColumn)
        assignedToColumn = __BuildControl__control65()
        __ctrl.Add(assignedToColumn)
        overridePriceColumn = __BuildControl__control68()
        __ctrl.Add(overridePriceColumn)
        unitPriceColumn = __BuildControl__control71()
        __ctrl.Add(unitPriceColumn)
    End Sub

    ''' <summary>
    ''' With AutoGenerateColumns False, only the template columns added here appear, whatever fields
    ''' the data source has. DataKeyField makes DataBind record each row's ActivityID in DataKeys in
    ''' row order; binding fails with an exception if the source lacks that field. The skin is
    ''' applied first, so the explicit appearance settings, the style helpers and the columns all
    ''' take precedence over it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControldgBillableActivities() As System.Web.UI.WebControls.DataGrid
        Dim ctrl As System.Web.UI.WebControls.DataGrid = New System.Web.UI.WebControls.DataGrid()
        dgBillableActivities = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "dgBillableActivities"
        ctrl.CssClass = "ValroRixDataGrid"
        ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Groove
        ctrl.ShowFooter = False
        ctrl.CellSpacing = 0
        ctrl.AutoGenerateColumns = False
        ctrl.AllowSorting = False
        ctrl.CellPadding = 2
        ctrl.BorderColor = System.Drawing.Color.FromArgb(54, 54, 171)
        ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
        ' This background applies only to the row selected by EditItemIndex; nothing in this class
        ' sets that index.
        ctrl.EditItemStyle.BackColor = System.Drawing.Color.FromArgb(149, 183, 243)
        ctrl.DataKeyField = "ActivityID"
        ' The style helpers run after the skin is applied, so their CSS classes replace any class
        ' the skin set on these styles.
        __BuildControl__control24(ctrl.AlternatingItemStyle)
        __BuildControl__control25(ctrl.ItemStyle)
        __BuildControl__control26(ctrl.HeaderStyle)
        __BuildControl__control27(ctrl.Columns)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5386, 3833, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Closes the grid row and opens a centered, full-width row for the invoice button.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control74() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl("</td>" & _
            vbCrLf & StrDup(7, vbTab) & "</tr>" & _
            vbCrLf & StrDup(7, vbTab) & "<tr>" & _
            vbCrLf & StrDup(8, vbTab) & "<td align=""center"" colSpan=""4"">")
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 9219, 73, True})
        Return literal
    End Function

    ''' <summary>
    ''' Submit button for the selected rows. Like btnLoadGrid, it runs the date validators by
    ''' default before its click handler sees Page.IsValid.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlbtnLoadtoInvoice() As System.Web.UI.WebControls.Button
        Dim ctrl As System.Web.UI.WebControls.Button = New System.Web.UI.WebControls.Button()
        btnLoadtoInvoice = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "btnLoadtoInvoice"
        ctrl.CssClass = "rforwtext"
        ctrl.Text = "Add Selected Activities To Invoice"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 9292, 137, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Closes the nested table, its cell and row, and the main table, leaving the form's closing
    ''' tag to the form itself.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control75() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl("</td>" & _
            vbCrLf & StrDup(7, vbTab) & "</tr>" & _
            vbCrLf & StrDup(6, vbTab) & "</table>" & _
            vbCrLf & StrDup(5, vbTab) & "</td>" & _
            vbCrLf & StrDup(4, vbTab) & "</tr>" & _
            vbCrLf & StrDup(3, vbTab) & "</TABLE>" & _
            vbCrLf & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 9429, 75, True})
        Return literal
    End Function

    ''' <summary>
    ''' Builds the single server form and attaches every interactive control in document order. Each
    ''' literal carries the markup between two controls, so the sequence of AddParsedSubObject calls
    ''' is exactly the rendered HTML order; moving a call would break the table structure. Inputs,
    ''' validators, buttons and the grid all sit inside this form because ASP.NET requires posting
    ''' controls to render inside a server form.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlForm1() As System.Web.UI.HtmlControls.HtmlForm
        Dim ctrl As System.Web.UI.HtmlControls.HtmlForm = New System.Web.UI.HtmlControls.HtmlForm()
        Form1 = ctrl
        ctrl.ID = "Form1"
        ' Post-backs send the field values in the request body to this same page, which is how the
        ' text boxes and check boxes restore their values.
        ctrl.Method = "post"
        Dim scriptLiteral As System.Web.UI.LiteralControl = __BuildControl__control5()
        Dim startRequired As System.Web.UI.WebControls.RequiredFieldValidator
        Dim startRange As System.Web.UI.WebControls.RangeValidator
        Dim literal15 As System.Web.UI.LiteralControl
        Dim endRequired As System.Web.UI.WebControls.RequiredFieldValidator
        Dim endRange As System.Web.UI.WebControls.RangeValidator
        Dim literal16 As System.Web.UI.LiteralControl
        Dim startDateBox As System.Web.UI.WebControls.TextBox
        Dim startImage As System.Web.UI.HtmlControls.HtmlImage
        Dim literal17 As System.Web.UI.LiteralControl
        Dim endDateBox As System.Web.UI.WebControls.TextBox
        Dim header As System.Web.UI.WebControls.Literal
        Dim endImage As System.Web.UI.HtmlControls.HtmlImage
        Dim literal18 As System.Web.UI.LiteralControl
        Dim prevBilledBox As System.Web.UI.WebControls.CheckBox
        Dim literal19 As System.Web.UI.LiteralControl
        Dim completedOnlyBox As System.Web.UI.WebControls.CheckBox
        Dim literal20 As System.Web.UI.LiteralControl
        Dim errorsLabel As System.Web.UI.WebControls.Label
        Dim literal22 As System.Web.UI.LiteralControl
        Dim loadGridButton As System.Web.UI.WebControls.Button
        Dim literal23, literal6 As System.Web.UI.LiteralControl
        Dim activitiesGrid As System.Web.UI.WebControls.DataGrid
        Dim literal74 As System.Web.UI.LiteralControl
        Dim loadToInvoiceButton As System.Web.UI.WebControls.Button
        Dim literal75 As System.Web.UI.LiteralControl
        Dim toolbar As Solberix.Components.Web.pinToolbar.pinToolbar
        Dim literal12 As System.Web.UI.LiteralControl
        Dim titleLabel As System.Web.UI.WebControls.Label
        Dim literal13 As System.Web.UI.LiteralControl
        Dim userLabel As System.Web.UI.WebControls.Label
        Dim literal14 As System.Web.UI.LiteralControl
        ' Everything below is attached in the order it appears on screen, from the header
        ' placeholder down to the closing table markup.
        Dim parser As System.Web.UI.IParserAccessor = ctrl
        parser.AddParsedSubObject(scriptLiteral)
        header = __BuildControlltlHeader()
        parser.AddParsedSubObject(header)
        literal6 = __BuildControl__control6()
        parser.AddParsedSubObject(literal6)
        toolbar = __BuildControlToolbarTop()
        parser.AddParsedSubObject(toolbar)
        literal12 = __BuildControl__control12()
        parser.AddParsedSubObject(literal12)
        titleLabel = __BuildControllblTitle()
        parser.AddParsedSubObject(titleLabel)
        literal13 = __BuildControl__control13()
        parser.AddParsedSubObject(literal13)
        userLabel = __BuildControllblUser()
        parser.AddParsedSubObject(userLabel)
        literal14 = __BuildControl__control14()
        parser.AddParsedSubObject(literal14)
        ' The validators are placed before the text boxes they check. This works because
        ' ControlToValidate is resolved by ID when validation runs, not while the tree is built.
        startRequired = __BuildControlreqtxtbStartDate()
        parser.AddParsedSubObject(startRequired)
        startRange = __BuildControlrngtxtbStartDate()
        parser.AddParsedSubObject(startRange)
        literal15 = __BuildControl__control15()
        parser.AddParsedSubObject(literal15)
        endRequired = __BuildControlreqtxtbEndDate()
        parser.AddParsedSubObject(endRequired)
        endRange = __BuildControlrngtxtbEndDate()
        parser.AddParsedSubObject(endRange)
        literal16 = __BuildControl__control16()
        parser.AddParsedSubObject(literal16)
        startDateBox = __BuildControltxtbTBStartDate()
        parser.AddParsedSubObject(startDateBox)
        startImage = __BuildControldtmStart()
        parser.AddParsedSubObject(startImage)
        literal17 = __BuildControl__control17()
        parser.AddParsedSubObject(literal17)
        endDateBox = __BuildControltxtbTBEndDate()
        parser.AddParsedSubObject(endDateBox)
        endImage = __BuildControldtmEnd()
        parser.AddParsedSubObject(endImage)
        literal18 = __BuildControl__control18()
        parser.AddParsedSubObject(literal18)
        prevBilledBox = __BuildControlchkbPrevBilled()
        parser.AddParsedSubObject(prevBilledBox)
        literal19 = __BuildControl__control19()
        parser.AddParsedSubObject(literal19)
        completedOnlyBox = __BuildControlchkbCompletedOnly()
        parser.AddParsedSubObject(completedOnlyBox)
        literal20 = __BuildControl__control20()
        parser.AddParsedSubObject(literal20)
        errorsLabel = __BuildControllblErrors()
        parser.AddParsedSubObject(errorsLabel)
        literal22 = __BuildControl__control22()
        parser.AddParsedSubObject(literal22)
        loadGridButton = __BuildControlbtnLoadGrid()
        parser.AddParsedSubObject(loadGridButton)
        literal23 = __BuildControl__control23()
        parser.AddParsedSubObject(literal23)
        ' The grid is attached like any other child. Its rows and per-row template controls are
        ' created later, when data is bound or restored from view state.
        activitiesGrid = __BuildControldgBillableActivities()
        parser.AddParsedSubObject(activitiesGrid)
        literal74 = __BuildControl__control74()
        parser.AddParsedSubObject(literal74)
        loadToInvoiceButton = __BuildControlbtnLoadtoInvoice()
        parser.AddParsedSubObject(loadToInvoiceButton)
        literal75 = __BuildControl__control75()
        parser.AddParsedSubObject(literal75)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 944, 8567, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Closes body and html. It is the last child added to the page, so it is the last text
    ''' rendered.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control76() As System.Web.UI.LiteralControl
        Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(vbCrLf & vbTab & "</body>" & vbCrLf & "</HTML>" & vbCrLf)
        Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 9511, 21, True})
        Return literal
    End Function

    ''' <summary>
    ''' Calls InitializeCulture first, so any culture a derived page sets there is in effect for
    ''' everything that follows, including the culture-based conversions in the grid bindings. It
    ''' then attaches the five top-level pieces in render order: opening markup, the title element,
    ''' the rest of the head and the body start, the form, and the closing markup.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As timebilling_aspx)
        Me.InitializeCulture()
        Dim headLiteral As System.Web.UI.LiteralControl = __BuildControl__control2()
        Dim titleControl As System.Web.UI.HtmlControls.HtmlGenericControl
        Dim metaLiteral As System.Web.UI.LiteralControl
        Dim form As System.Web.UI.HtmlControls.HtmlForm
        Dim closingLiteral As System.Web.UI.LiteralControl
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(headLiteral)
        titleControl = __BuildControlTitle()
        parser.AddParsedSubObject(titleControl)
        metaLiteral = __BuildControl__control4()
        parser.AddParsedSubObject(metaLiteral)
        form = __BuildControlForm1()
        parser.AddParsedSubObject(form)
        closingLiteral = __BuildControl__control76()
        parser.AddParsedSubObject(closingLiteral)
    End Sub

    ''' <summary>
    ''' ASP.NET calls this on each page instance before the page events run. The base call comes
    ''' first. Building the tree next ensures every control member is set before any page event
    ''' handler runs. The shared file dependencies are then registered with the response. Finally,
    ''' ValidateInput turns on request validation, so reading form, query-string or cookie values
    ''' that contain markup-like input raises an exception.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        __BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        Me.Request.ValidateInput()
    End Sub

    ''' <summary>
    ''' Returns a fixed value that ASP.NET mixes into view-state validation for this page type.
    ''' Changing it would make view state from previously rendered copies of the page fail to
    ''' validate.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -787876113
    End Function

    ''' <summary>
    ''' Entry point for each request. It adds nothing and hands the context to the base page, which
    ''' calls FrameworkInitialize and runs the page lifecycle.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
