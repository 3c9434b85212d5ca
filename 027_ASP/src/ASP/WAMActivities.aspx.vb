' Builds the activity list page's control tree on every request and fills each data grid row
' through per-control binding handlers. FrameworkInitialize sets the master page and culture, then
' registers two content templates. Their build methods create literal markup and server controls
' in render order for the master's placeholders, and store each control that has a page-level
' field as they build it. The grid's thirteen template columns create fresh controls for every
' row. Their DataBinding handlers read the row's DataItem or call base-class helpers for links,
' saved search text, the user list and completion images. Two Shared fields are filled once per
' application domain: the file dependency list, on the first constructor call, and a reflected
' tracing method that every build method passes its new control to.
Imports System.Drawing
Imports System.Globalization
Imports System.Reflection
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace ASP
    ''' <summary>
    ''' Page class for WAMActivities.aspx. It builds the page's controls on top of WAMActivities and
    ''' calls that base class's members (GetURL, GetValue, GetUserList, GetSelectedUserIndex,
    ''' IsCompleted) from its binding handlers.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class wamactivities_aspx
        Inherits Global.WAMActivities

        ''' <summary>
        ''' Shared across every instance of the page. Once it is True, later constructors skip
        ''' rebuilding the dependency list and reuse the stored object.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds the wrapped dependency object built from the six paths in the constructor. It is
        ''' typed Object because this class only stores it and hands it back to
        ''' AddWrappedFileDependencies in FrameworkInitialize, and never reads its contents.
        ''' </summary>
        Private Shared __fileDependencies As Object
        ''' <summary>
        ''' Resolved once, when the class's Shared fields are first initialized. It stays Nothing
        ''' when the tracing assembly is absent.
        ''' </summary>
        Private Shared __PageInspector_SetTraceDataMethod As MethodInfo = __PageInspector_LoadHelper("SetTraceData")

        ''' <summary>
        ''' Runs for every request, because each request gets its own page instance. The path
        ''' assignment and the timeout run each time, while only the first instance builds the
        ''' dependency list.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Sub New()
            ' AppRelativeVirtualPath gives the framework this page's location inside the
            ' application. The framework uses it to resolve relative paths and URLs for the page
            ' and its controls.
            Me.AppRelativeVirtualPath = "~/WAMActivities.aspx"
            ' The dependency list is built on the first instance only and kept in Shared fields
            ' for every later request in the application domain.
            If Not wamactivities_aspx.__initialized Then
                ' In Visual Basic, New String(5) declares an upper bound of 5, not a length. It
                ' gives six slots, indexes 0 through 5, which the six assignments below fill
                ' exactly. Adding another dependency needs a larger bound.
                Dim dependencies As String() = New String(5) {}
                ' The list pairs each markup file with its code file: the page first, then the
                ' master page, then the pager user control.
                dependencies(0) = "~/WAMActivities.aspx"
                dependencies(1) = "~/WAMActivities.aspx.vb"
                dependencies(2) = "~/Results.master"
                dependencies(3) = "~/Results.master.vb"
                dependencies(4) = "~/DataGridPager.ascx"
                dependencies(5) = "~/DataGridPager.ascx.vb"
                ' Ties the page to these six files, so a change to the master page or the pager
                ' control also causes this page to be rebuilt.
                wamactivities_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                ' The flag is set only after the dependency object is stored. A later instance
                ' that sees True therefore also finds __fileDependencies already filled.
                wamactivities_aspx.__initialized = True
            End If
            ' ScriptTimeout is in seconds: 30,000,000 seconds is about 347 days. It applies to the
            ' request that created this instance.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' With automatic events off, methods named Page_Load and the like are not hooked up by
        ''' their names. Page handlers need Handles clauses or AddHandler.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf)
            ' TemplateControl marks the literal as belonging to this page, even though it will sit
            ' inside the master's head placeholder. Relative URLs in it therefore resolve against
            ' this page's location.
            ctl.TemplateControl = Me
            ' Every build method ends with a call like this one, passing an array with the new
            ' control first and a Nothing slot second. The remaining values are forwarded
            ' unchanged and play no part in building the page.
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 814, 2, True})
            Return ctl
        End Function

        ''' <summary>
        ''' Looks up the helper type by its assembly-qualified name and returns the public method
        ''' with the given name, or Nothing. It is Shared because the Shared field initializer calls
        ''' it before any instance exists. The second False passed to GetType turns off
        ''' case-insensitive matching, so the type name must match exactly. Type.GetMethod with only
        ''' a name throws AmbiguousMatchException when the type has more than one public overload of
        ''' that name.
        ''' </summary>
        Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As MethodInfo
            ' With throwOnError set to False, a missing assembly or type makes GetType return
            ' Nothing instead of throwing.
            Dim helperType As Type = Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
            If helperType IsNot Nothing Then
                ' GetMethod also returns Nothing when the type loads but has no public method with
                ' that name. __PageInspector_SetTraceData treats that the same as a missing
                ' assembly.
                Return helperType.GetMethod(helperName)
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Instance wrapper around the Shared MethodInfo, so every build method can make the same
        ''' one-line call. The helper is static, so Invoke gets Nothing as its target and the
        ''' caller's array as the argument list. That array must match the helper's parameter count
        ''' and types.
        ''' </summary>
        Private Sub __PageInspector_SetTraceData(ByVal parameters As Object())
            ' When the helper is missing, every trace call does nothing. The argument arrays are
            ' read only by the helper.
            If wamactivities_aspx.__PageInspector_SetTraceDataMethod IsNot Nothing Then
                ' As with any reflected Invoke, an exception raised inside the helper arrives
                ' wrapped in a TargetInvocationException.
                wamactivities_aspx.__PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        ''' <summary>
        ''' Build method for the "head" content template. The framework calls it with the container
        ''' it created for that placeholder. The method only adds children to that container and
        ''' never creates or returns it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent1(ByVal __ctrl As Control)
            ' The head content holds only a line break.
            Dim child As LiteralControl = Me.__BuildControl__control2()
            ' On a plain Control, AddParsedSubObject appends a child control to the Controls
            ' collection. Adding children this way matches how markup between tags becomes child
            ' controls.
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(child)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As LiteralControl
            ' Opens the div that wraps all of ContentPlaceHolder1's content. The matching closing
            ' tag comes from __BuildControl__control178, the last piece added in
            ' __BuildControlContent2.
            Dim ctl As New LiteralControl(vbCrLf & "    <div>" & vbCrLf & "        ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 917, 21, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As LiteralControl
            ' The script writes the ScreenWidth cookie in the browser while the page renders. The
            ' server therefore sees the value only on the next request, never on the request that
            ' produced this page. The cookie gets no path or expiry, so it lasts for the browser
            ' session under the current path.
            Dim ctl As New LiteralControl(vbCrLf & vbCrLf & "        <script language=""JavaScript"">" & vbCrLf & vbTab & vbTab & vbTab & "<!--            Begin" & vbCrLf & "            document.cookie = ""ScreenWidth="" + document.body.scrollWidth" & vbCrLf & "            End -->" & vbCrLf & "        </script>" & vbCrLf & vbCrLf & "        ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 1691, 194, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As LiteralControl
            ' Starts the header table and leaves its first cell open. __BuildControl__control6
            ' closes that cell, and no server control sits between the two literals, so the cell
            ' renders empty at a height of 20.
            Dim ctl As New LiteralControl(vbCrLf & "        <table cellspacing=""0"" cellpadding=""0"" width=""100%"" border=""0"">" & vbCrLf & "            <tr>" & vbCrLf & "                <td align=""left"" height=""20"">" & vbCrLf & "                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 2099, 160, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As LiteralControl
            ' Opens the right-aligned cell that spans two columns and holds lblUser. The next
            ' literal, from __BuildControl__control7, closes it.
            Dim ctl As New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "            <tr>" & vbCrLf & "                <td valign=""top"" align=""right"" width=""50%"" colspan=""2"">" & vbCrLf & "                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 5513, 155, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblUser() As Label
            Dim ctl As New Label()
            ' Storing the new label in the lblUser field lets the page's code read and set it by
            ' name once the content template has run. Every control with a page-level field
            ' follows this pattern. Controls built inside grid templates get no field, because
            ' each row has its own copy.
            lblUser = ctl
            ctl.TemplateControl = Me
            ' ApplyStyleSheetSkin applies the page's style sheet theme, if one is set, before the
            ' explicit properties below. Values set in the following lines therefore override the
            ' theme's values.
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "lblUser"
            ' FontUnit.Smaller is relative, so the label renders one size step below its parent's
            ' font rather than at a fixed point size.
            ctl.Font.Size = FontUnit.Smaller
            ctl.Font.Italic = True
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 5668, 90, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As LiteralControl
            ' Closes the header table and opens the 99%-wide filter table. Its first cell spans
            ' four columns and holds lblTitle.
            Dim ctl As New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "        </table>" & vbCrLf & "        <table width=""99%"" align=""center"">" & vbCrLf & "            <tr>" & vbCrLf & "                <td align=""left"" colspan=""4"">" & vbCrLf & "                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 5758, 191, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblTitle() As Label
            Dim ctl As New Label()
            ' No Text is set, so the title shows only what code assigns at runtime. The bold,
            ' larger font applies to whatever text it receives.
            lblTitle = ctl
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "lblTitle"
            ctl.Font.Bold = True
            ctl.Font.Size = FontUnit.Larger
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 5949, 88, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As LiteralControl
            ' Starts the checkbox row. Its first, left-aligned cell holds cbPending.
            Dim ctl As New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "            <tr>" & vbCrLf & "                <td align=""left"">" & vbCrLf & "                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 6037, 117, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlcbPending() As CheckBox
            Dim ctl As New CheckBox()
            cbPending = ctl
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "cbPending"
            ' The TabIndex values set the keyboard order: checkboxes 1 to 3, the page size box 5,
            ' the day count box 7 and the grid 10. Some labels share values, such as 4 and 6, and
            ' cbCalNewWindow shares 7 with txtbDays. Browsers break such ties by document order.
            ctl.TabIndex = 1
            ctl.AutoPostBack = True
            ctl.Text = "Include pending activities only."
            ' The pending filter starts on. AutoPostBack posts the page back as soon as the box is
            ' toggled.
            ctl.Checked = True
            ctl.Visible = True
            ctl.CssClass = "ValroRixText"
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 6154, 208, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As LiteralControl
            ' The two non-breaking spaces keep a gap after cbPending before its cell closes.
            ' Nowrap on the next cell keeps cbPast's label on one line.
            Dim ctl As New LiteralControl("&nbsp;&nbsp;" & vbCrLf & "                </td>" & vbCrLf & "                <td nowrap align=""left"">" & vbCrLf & "                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 6362, 99, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlcbPast() As CheckBox
            Dim ctl As New CheckBox()
            cbPast = ctl
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "cbPast"
            ctl.TabIndex = 2
            ' Each checkbox with AutoPostBack submits the form as soon as it is toggled. Every
            ' toggle is a full round trip that runs the whole page life cycle again on the server.
            ctl.AutoPostBack = True
            ctl.Text = "Include activities before today."
            ' The past-activities filter also starts on and posts back when toggled.
            ctl.Checked = True
            ctl.CssClass = "ValroRixText"
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 6461, 190, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As LiteralControl
            ' Closes cbPast's cell and opens an indented cell for cbNewWindow. Because that box is
            ' hidden, only the spacing renders in this cell.
            Dim ctl As New LiteralControl("&nbsp;&nbsp;" & vbCrLf & "                </td>" & vbCrLf & "                <td nowrap align=""left"">" & vbCrLf & "                    &nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf & "                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 6651, 145, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlcbNewWindow() As CheckBox
            Dim ctl As New CheckBox()
            cbNewWindow = ctl
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "cbNewWindow"
            ctl.TabIndex = 3
            ctl.AutoPostBack = True
            ctl.Text = "Open details in new window."
            ctl.Checked = False
            ctl.CssClass = "ValroRixText"
            ' A hidden control is not rendered, so the user cannot change it, and Checked keeps
            ' the False set here unless code changes it.
            ctl.Visible = False
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 6796, 207, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As LiteralControl
            ' Closes the checkbox row with an empty fourth cell, then starts the row that holds
            ' the page size and day count inputs. The trailing non-breaking space comes before
            ' lblPageSize.
            Dim ctl As New LiteralControl("&nbsp;&nbsp;" & vbCrLf & "                </td>" & vbCrLf & "                <td>" & vbCrLf & "                    &nbsp;" & vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "            <tr>" & vbCrLf & "                <td nowrap align=""left"">" & vbCrLf & "                    &nbsp;")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 7003, 215, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As LiteralControl
            Dim ctl As New LiteralControl("Show&nbsp;")
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 7295, 10, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblPageSize() As Label
            Dim ctl As New Label()
            lblPageSize = ctl
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "lblPageSize"
            ctl.TabIndex = 4
            ctl.CssClass = "ValroRixText"
            ' Label's AddParsedSubObject turns a lone LiteralControl child into the label's Text
            ' property instead of keeping it as a child. lblPageSize therefore ends up with Text
            ' "Show&nbsp;", and code that later sets Text replaces those words.
            Dim child As LiteralControl = Me.__BuildControl__control12()
            Dim parser As IParserAccessor = ctl
            parser.AddParsedSubObject(child)
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 7218, 99, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 7317, 22, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtbPageSize() As TextBox
            Dim ctl As New TextBox()
            txtbPageSize = ctl
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "txtbPageSize"
            ctl.TabIndex = 5
            ' A TextBox posting back on its own does not run validation, because its
            ' CausesValidation defaults to False. A value such as 0 or 500 therefore reaches the
            ' server on this postback unless code calls Validate or checks IsValid.
            ctl.AutoPostBack = True
            ctl.CssClass = "ValroRixTextBox"
            ctl.Width = New Unit(30.0, UnitType.Pixel)
            ' The starting page size is 20 rows, within the 1 to 100 range checked below.
            ctl.Text = "20"
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 7339, 157, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As LiteralControl
            Dim ctl As New LiteralControl("&nbsp;activities per page.")
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 7568, 26, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLabel1() As Label
            Dim ctl As New Label()
            Label1 = ctl
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "Label1"
            ctl.TabIndex = 4
            ctl.CssClass = "ValroRixText"
            ' The same Label parsing rule makes "&nbsp;activities per page." Label1's Text. The
            ' entity is sent to the browser as written and shows as a space before the words.
            Dim child As LiteralControl = Me.__BuildControl__control14()
            Dim parser As IParserAccessor = ctl
            parser.AddParsedSubObject(child)
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 7496, 110, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As LiteralControl
            Dim ctl As New LiteralControl("&nbsp;&nbsp;" & vbCrLf & "                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 7606, 34, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlreqtxtbPageSize() As RequiredFieldValidator
            Dim ctl As New RequiredFieldValidator()
            reqtxtbPageSize = ctl
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "reqtxtbPageSize"
            ctl.CssClass = "ValroRixText"
            ' Display None hides the message beside the field. It appears only in the vsFilters
            ' summary. RangeValidator skips empty input, so a blank page size is caught only by
            ' this validator.
            ctl.ErrorMessage = "Please specify the page size."
            ctl.ControlToValidate = "txtbPageSize"
            ctl.Display = ValidatorDisplay.None
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 7640, 257, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlrngtxtbPageSize() As RangeValidator
            Dim ctl As New RangeValidator()
            rngtxtbPageSize = ctl
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "rngtxtbPageSize"
            ctl.CssClass = "ValroRixText"
            ctl.ErrorMessage = "Please specify a page size between 1 and 100."
            ' Both validators target txtbPageSize. On a full validation, the required check
            ' reports a blank box and the range check reports a non-blank out-of-range value. At
            ' most one of the two messages therefore appears for this box.
            ctl.ControlToValidate = "txtbPageSize"
            ctl.Display = ValidatorDisplay.None
            ' Whole numbers from 1 to 100 inclusive pass. "20" passes, while "0", "101" and "2.5"
            ' fail.
            ctl.Type = ValidationDataType.Integer
            ' The bounds are strings but are compared as integers because Type is Integer. "9"
            ' therefore counts as below "100", although a text comparison would sort it after.
            ctl.MaximumValue = "100"
            ctl.MinimumValue = "1"
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 7897, 345, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As LiteralControl
            ' Closes the page size cell and opens a 25%-wide cell for the day count inputs. The
            ' non-breaking space comes before lblDays.
            Dim ctl As New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "                <td nowrap align=""left"" width=""25%"">" & vbCrLf & "                    &nbsp;")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 8242, 105, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As LiteralControl
            Dim ctl As New LiteralControl("Include activities for the next ")
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 8420, 32, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblDays() As Label
            Dim ctl As New Label()
            lblDays = ctl
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "lblDays"
            ctl.TabIndex = 6
            ctl.CssClass = "ValroRixText"
            ' The literal becomes lblDays' Text through the Label parsing rule, giving "Include
            ' activities for the next " before the day count box.
            Dim child As LiteralControl = Me.__BuildControl__control17()
            Dim parser As IParserAccessor = ctl
            parser.AddParsedSubObject(child)
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 8347, 117, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 8464, 22, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtbDays() As TextBox
            Dim ctl As New TextBox()
            txtbDays = ctl
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "txtbDays"
            ctl.TabIndex = 7
            ' As with the page size box, this postback does not validate, so an out-of-range day
            ' count reaches the server unchecked.
            ctl.AutoPostBack = True
            ctl.CssClass = "ValroRixTextBox"
            ctl.Width = New Unit(25.0, UnitType.Pixel)
            ' MaxLength is enforced only by the browser. Three digits allow up to 999, and the
            ' range validator then caps the value at 365, so "400" fits the box but fails.
            ctl.MaxLength = 3
            ' This text applies on a first request only. On postbacks the posted value replaces it
            ' during loading, so the user keeps whatever was typed.
            ctl.Text = "7"
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 8486, 166, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As LiteralControl
            Dim ctl As New LiteralControl("&nbsp;days.")
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 8753, 11, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLabel2() As Label
            Dim ctl As New Label()
            Label2 = ctl
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "Label2"
            ctl.TabIndex = 6
            ctl.CssClass = "ValroRixText"
            Dim child As LiteralControl = Me.__BuildControl__control19()
            Dim parser As IParserAccessor = ctl
            parser.AddParsedSubObject(child)
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 8652, 124, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As LiteralControl
            Dim ctl As New LiteralControl("&nbsp;&nbsp;" & vbCrLf & "                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 8776, 34, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlReqtxtbRforWtext() As RequiredFieldValidator
            Dim ctl As New RequiredFieldValidator()
            ReqtxtbRforWtext = ctl
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "ReqtxtbRforWtext"
            ctl.CssClass = "ValroRixText"
            ' Catches a blank day count, which the range validator below lets through.
            ctl.ErrorMessage = "Please specify the number of days in advance to query."
            ctl.ControlToValidate = "txtbDays"
            ctl.Display = ValidatorDisplay.None
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 8810, 279, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlrngtxtbDays() As RangeValidator
            Dim ctl As New RangeValidator()
            rngtxtbDays = ctl
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "rngtxtbDays"
            ctl.CssClass = "ValroRixText"
            ctl.ErrorMessage = "Please specify a value between 1 and 365 days."
            ctl.ControlToValidate = "txtbDays"
            ctl.Display = ValidatorDisplay.None
            ' Whole days from 1 to 365 inclusive pass. The starting value of 7 passes, and "0" or
            ' "366" fail.
            ctl.Type = ValidationDataType.Integer
            ctl.MaximumValue = "365"
            ctl.MinimumValue = "1"
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 9089, 338, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As LiteralControl
            ' Closes the day count cell and opens an indented cell for cbCalNewWindow. As with
            ' cbNewWindow, only the spacing renders while that box is hidden.
            Dim ctl As New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "                <td nowrap align=""left"">" & vbCrLf & "                    &nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf & "                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 9427, 133, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlcbCalNewWindow() As CheckBox
            Dim ctl As New CheckBox()
            cbCalNewWindow = ctl
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "cbCalNewWindow"
            ctl.TabIndex = 7
            ctl.AutoPostBack = True
            ctl.Text = "Open calendar in new window."
            ctl.Checked = False
            ' Hidden and unchecked, like cbNewWindow. It is not rendered until code makes it
            ' visible.
            ctl.Visible = False
            ctl.CssClass = "ValroRixText"
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 9560, 233, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As LiteralControl
            ' Closes the input row with an empty last cell and opens a row whose single cell spans
            ' four columns and holds lblErrors.
            Dim ctl As New LiteralControl("&nbsp;&nbsp;" & vbCrLf & "                </td>" & vbCrLf & "                <td>" & vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "            <tr>" & vbCrLf & "                <td nowrap align=""left"" colspan=""4"">" & vbCrLf & "                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 9793, 193, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As LiteralControl
            Dim ctl As New LiteralControl("Errors")
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 10114, 6, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblErrors() As Label
            Dim ctl As New Label()
            lblErrors = ctl
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "lblErrors"
            ctl.TabIndex = 9
            ctl.Font.Bold = True
            ' Not rendered until code sets Visible. "Errors" is only the starting text.
            ctl.Visible = False
            ctl.ForeColor = Color.Red
            Dim child As LiteralControl = Me.__BuildControl__control23()
            Dim parser As IParserAccessor = ctl
            parser.AddParsedSubObject(child)
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 9986, 146, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As LiteralControl
            ' Opens a bottom-aligned, two-column cell. ltlNewActivity, lblCount and lblSelect
            ' render side by side in it, separated only by whitespace.
            Dim ctl As New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "            <tr>" & vbCrLf & "                <td valign=""bottom"" nowrap align=""left"" colspan=""2"">" & vbCrLf & "                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 10132, 152, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlltlNewActivity() As Literal
            ' A Literal renders only its Text, with no surrounding span and no styling, and it
            ' starts empty. Its default mode writes the text without encoding, so the code that
            ' fills it controls the markup it produces.
            Dim ctl As New Literal()
            ltlNewActivity = ctl
            ctl.TemplateControl = Me
            ctl.ID = "ltlNewActivity"
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 10284, 62, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 10346, 22, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblCount() As Label
            Dim ctl As New Label()
            lblCount = ctl
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "lblCount"
            ctl.TabIndex = 11
            ctl.CssClass = "ValroRixText"
            ctl.Font.Bold = True
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 10368, 104, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As LiteralControl
            ' The text spans a line break inside the italic element. The browser collapses the
            ' tabs and newline into one space, so it reads as "Click the Details link ..." with
            ' "Details" in italics.
            Dim ctl As New LiteralControl("&nbsp;Click the <i>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Details</i> link of the activity you wish to view.")
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 10572, 79, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblSelect() As Label
            Dim ctl As New Label()
            lblSelect = ctl
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "lblSelect"
            ctl.TabIndex = 8
            ctl.CssClass = "ValroRixText"
            Dim child As LiteralControl = Me.__BuildControl__control26()
            Dim parser As IParserAccessor = ctl
            parser.AddParsedSubObject(child)
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 10472, 191, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As LiteralControl
            ' Closes the bottom-aligned row with an empty right-aligned cell, then opens a
            ' four-column cell. That cell holds the grid and, after it, the Clear Search button.
            Dim ctl As New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "                <td nowrap align=""right"" colspan=""2"">" & vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "            <tr>" & vbCrLf & "                <td align=""left"" colspan=""4"">" & vbCrLf & "                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 10663, 207, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control28(ByVal __ctrl As TableItemStyle)
            ' Style helpers like this one receive a style object owned by the grid or a column and
            ' only set properties on it. The grid passes its FooterStyle here, and the next three
            ' helpers handle its alternating item, item and header styles.
            __ctrl.CssClass = "ValroRixDataGridFooter"
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control29(ByVal __ctrl As TableItemStyle)
            __ctrl.CssClass = "ValroRixDataGridAlternateItem"
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control30(ByVal __ctrl As TableItemStyle)
            __ctrl.CssClass = "ValroRixDataGridItem"
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control31(ByVal __ctrl As TableItemStyle)
            __ctrl.CssClass = "ValroRixDataGridHeader"
            ' The header color is red 204, green 204, blue 51, set on top of the header CSS class.
            ' It renders as an inline style, which takes precedence over a color set by the class.
            __ctrl.ForeColor = Color.FromArgb(204, 204, 51)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control35() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 11739, 38, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control37() As DataBoundLiteralControl
            ' Only one slot is set, the bound string, so the link text is exactly the value chosen
            ' in __DataBind__control37.
            Dim ctl As New DataBoundLiteralControl(1, 1)
            ' The handler runs when the grid binds the row that contains this literal. By then the
            ' literal is inside the row, so BindingContainer resolves to that row.
            AddHandler ctl.DataBinding, AddressOf Me.__DataBind__control37
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 12221, 98, False})
            Return ctl
        End Function

        Public Sub __DataBind__control37(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            ' BindingContainer skips the template's own container and returns the DataGridItem,
            ' whose DataItem is the row's record. The CType raises InvalidCastException if the
            ' control is ever bound outside a grid row. Every binding handler below follows the
            ' same pattern.
            Dim Container As DataGridItem = CType(target.BindingContainer, DataGridItem)
            ' The link text and the link target use different tests. The text says "Locked" when
            ' BilledInvoiceID is greater than 0, while the URL in __DataBinding__control36 is set
            ' only when it equals 0. For example, 0 gives "Details" with a link, and 57 gives
            ' "Locked" with no link. The font tag is written as-is, so it reaches the browser as
            ' markup.
            target.SetDataBoundString(0, Convert.ToString(IIf(Container.DataItem("BilledInvoiceID") > 0, "<font color=Maroon>Locked</font>", "Details"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control36() As HyperLink
            ' hlDetails has no Text of its own. Its visible content is the child literal, which
            ' __DataBind__control37 fills for each row. Every row gets a new HyperLink with this
            ' same ID.
            Dim ctl As New HyperLink()
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "hlDetails"
            Dim child As DataBoundLiteralControl = Me.__BuildControl__control37()
            Dim parser As IParserAccessor = ctl
            parser.AddParsedSubObject(child)
            ' Control.DataBind raises a control's own DataBinding before binding its children.
            ' NavigateUrl is therefore set before the child literal receives its "Details" or
            ' "Locked" text.
            AddHandler ctl.DataBinding, AddressOf Me.__DataBinding__control36
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 11777, 558, False})
            Return ctl
        End Function

        Public Sub __DataBinding__control36(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HyperLink = CType(sender, HyperLink)
            Dim Container As DataGridItem = CType(target.BindingContainer, DataGridItem)
            ' IIf evaluates every argument, so GetURL and both CStr conversions of ActivityID run
            ' for every row, billed or not, and ActivityID must convert to String. Only a
            ' BilledInvoiceID of exactly 0 gets a URL. Any other value, negative ones included,
            ' leaves NavigateUrl empty, and the HyperLink then renders without an href. With
            ' cbNewWindow checked, the URL becomes a javascript: link that opens the details in a
            ' window named "detail", 950 by 525 pixels. Because the window has a name, later
            ' clicks load into that same window instead of opening more. cbNewWindow is built
            ' hidden and unchecked, so the plain GetURL form is the one produced unless other code
            ' changes the box.
            target.NavigateUrl = Convert.ToString(IIf(Container.DataItem("BilledInvoiceID") = 0, IIf(cbNewWindow.Checked, "javascript: var w=window.open(""" & Me.GetURL(CStr(DataBinder.Eval(Container.DataItem, "ActivityID")), "") & """,""detail"",""width=950,height=525,scrollbars,resizable,toolbar,menubar,top=0,left=50"");void("""");", Me.GetURL(CStr(DataBinder.Eval(Container.DataItem, "ActivityID")), "")), ""), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control38() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 12335, 34, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control34(ByVal __ctrl As Control)
            ' Item template build method for the Details column. The grid calls it once for each
            ' item and alternating-item row and passes that row's cell, so each row gets its own
            ' link between two whitespace literals.
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control35())
            parser.AddParsedSubObject(Me.__BuildControl__control36())
            parser.AddParsedSubObject(Me.__BuildControl__control38())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control40() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 12434, 38, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control41() As Button
            Dim ctl As New Button()
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "bSearch"
            ctl.Text = "Search"
            ' Inside the grid, this click bubbles up as the grid's ItemCommand with CommandName
            ' "Search". Buttons validate by default, so an invalid page size or day count also
            ' blocks a search, along with the footer search fields.
            ctl.CommandName = "Search"
            ' A TabIndex of 0 is the default. No tabindex attribute is written, so the button
            ' follows document order.
            ctl.TabIndex = 0
            ' The font size is a fixed 8 points built from a Unit, so unlike FontUnit.Smaller it
            ' does not scale with the surrounding text.
            ctl.Font.Size = New FontUnit(New Unit(8.0, UnitType.Point))
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 12472, 145, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control42() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 12617, 34, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control39(ByVal __ctrl As Control)
            ' Footer template build method for the Details column. The grid calls it for its
            ' single footer row, which has no DataItem, so the Search button needs no binding.
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control40())
            parser.AddParsedSubObject(Me.__BuildControl__control41())
            parser.AddParsedSubObject(Me.__BuildControl__control42())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As TemplateColumn
            Dim column As New TemplateColumn()
            ' Each template method runs once per grid row and creates fresh controls. IDs such as
            ' "hlDetails" repeat on every row but stay unique within each DataGridItem, which is a
            ' naming container.
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control34))
            ' The footer template builds the Search button that sits under the Details column.
            column.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control39))
            column.ItemStyle.HorizontalAlign = HorizontalAlign.Center
            column.FooterStyle.HorizontalAlign = HorizontalAlign.Center
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control45() As DataBoundLiteralControl
            Dim ctl As New DataBoundLiteralControl(2, 1)
            ctl.TemplateControl = Me
            ' The control renders static string 0, then the bound value, then static string 1, so
            ' the whitespace keeps the cell's markup layout.
            ctl.SetStaticString(0, vbCrLf & "                                    ")
            ctl.SetStaticString(1, vbCrLf & "                                ")
            AddHandler ctl.DataBinding, AddressOf Me.__DataBind__control45
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 13052, 77, False})
            Return ctl
        End Function

        Public Sub __DataBind__control45(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim Container As DataGridItem = CType(target.BindingContainer, DataGridItem)
            ' Each row's data item must expose every field named in these bindings. A missing name
            ' fails binding for that row.
            target.SetDataBoundString(0, Convert.ToString(Container.DataItem("AssignedTo"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control44(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control45())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control47() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 13228, 38, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control48() As DropDownList
            Dim ctl As New DropDownList()
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ' The footer row is a naming container, so the rendered name of this list carries the
            ' grid and footer prefixes. Posted values map back to it only if the tree is rebuilt
            ' with the same structure on the postback.
            ctl.ID = "ddlSrchAssignedTo"
            ctl.ForeColor = Color.Navy
            ' The list fills the footer cell's width, matching the search text boxes in the other
            ' columns.
            ctl.Width = New Unit(100.0, UnitType.Percentage)
            ctl.CssClass = "ValroRixText"
            ' Each entry shows the item's UserID and submits its RowID. Both names must exist on
            ' every item that GetUserList returns, or binding the list fails.
            ctl.DataTextField = "UserID"
            ctl.DataValueField = "RowID"
            ' The list is filled only when the grid binds. On a postback where the grid is not
            ' bound again, the items and selection come back from view state.
            AddHandler ctl.DataBinding, AddressOf Me.__DataBinding__control48
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 13266, 368, False})
            Return ctl
        End Function

        Public Sub __DataBinding__control48(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DropDownList = CType(sender, DropDownList)
            Dim Container As DataGridItem = CType(target.BindingContainer, DataGridItem)
            ' The user list is fetched again on every bind. Because AppendDataBoundItems is left
            ' off, binding clears the old items first instead of adding duplicates.
            target.DataSource = GetUserList()
            ' SelectedIndex is set before binding adds the items from GetUserList. The list holds
            ' the index until those items exist and then selects it. The value must therefore lie
            ' between 0 and the item count minus 1, or binding the list fails. CInt rounds a
            ' fractional index to the nearest whole number.
            target.SelectedIndex = CInt(GetSelectedUserIndex())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control49() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 13634, 34, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control46(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control47())
            parser.AddParsedSubObject(Me.__BuildControl__control48())
            parser.AddParsedSubObject(Me.__BuildControl__control49())
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control50(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Left
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control51(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Left
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control43() As TemplateColumn
            ' The Assigned column shows AssignedTo in each row and holds the user drop-down in the
            ' footer. Clicking its header sends "AssignedTo" as the sort expression.
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control44))
            column.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control46))
            column.SortExpression = "AssignedTo"
            column.HeaderText = "Assigned"
            column.ItemStyle.Width = New Unit(6.0, UnitType.Percentage)
            Me.__BuildControl__control50(column.HeaderStyle)
            Me.__BuildControl__control51(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control54() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 14125, 38, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control55() As ImageButton
            Dim ctl As New ImageButton()
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "ibtnCompleted"
            ' The click bubbles up as the grid's ItemCommand named "Complete", carrying the
            ' CommandArgument set in __DataBinding__control55. It validates the page first, like
            ' the Search button.
            ctl.CommandName = "Complete"
            ctl.BorderStyle = BorderStyle.Outset
            ctl.BorderWidth = New Unit(1.0, UnitType.Pixel)
            ' AlternateText is fixed and does not follow the image chosen for the row.
            ctl.AlternateText = "Locked"
            ' CommandArgument and ImageUrl are both kept in view state. Rows restored on a
            ' postback without rebinding therefore keep the image and argument from the last bind.
            AddHandler ctl.DataBinding, AddressOf Me.__DataBinding__control55
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 14163, 596, False})
            Return ctl
        End Function

        Public Sub __DataBinding__control55(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As ImageButton = CType(sender, ImageButton)
            Dim Container As DataGridItem = CType(target.BindingContainer, DataGridItem)
            ' Four row values are packed into one string in a fixed order, separated by a comma
            ' and a space. For example, RecurrenceID 12, Billable True, Completed False and
            ' BilledInvoiceID 0 give "12, True, False, 0". Changing the order or the separator
            ' changes what the Complete command carries. The text comes from Convert.ToString of
            ' the joined values, so Boolean fields appear as True or False.
            target.CommandArgument = Convert.ToString(Container.DataItem("RecurrenceID") & ", " & Container.DataItem("Billable") & ", " & Container.DataItem("Completed") & ", " & Container.DataItem("BilledInvoiceID"), CultureInfo.CurrentCulture)
            ' Precedence runs in this order. A nonzero RecurrenceID always shows recur.gif, even
            ' on a billed row. A non-recurring row with a nonzero BilledInvoiceID shows
            ' locked.gif. Only a non-recurring, unbilled row asks IsCompleted for its image. IIf
            ' evaluates all branches, so IsCompleted and CStr(Completed) run on every row, and
            ' Completed must convert to String even where its image is not used.
            target.ImageUrl = Convert.ToString(IIf(Container.DataItem("RecurrenceID") = 0, IIf(Container.DataItem("BilledInvoiceID") = 0, Me.IsCompleted(CStr(Container.DataItem("Completed"))), "images/locked.gif"), "images/recur.gif"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control56() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 14759, 34, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control53(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control54())
            parser.AddParsedSubObject(Me.__BuildControl__control55())
            parser.AddParsedSubObject(Me.__BuildControl__control56())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control58() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 14944, 34, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control57(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control58())
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control59(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control60(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control61(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control62(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control52() As TemplateColumn
            Dim column As New TemplateColumn()
            ' Each row of the Complete column holds only the image button between two whitespace
            ' literals. Its command and image come entirely from __DataBinding__control55.
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control53))
            ' The Complete column's footer holds only whitespace, which keeps the footer cell
            ' present but blank.
            column.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control57))
            column.SortExpression = "Completed"
            column.HeaderText = "Complete"
            Me.__BuildControl__control59(column.HeaderStyle)
            Me.__BuildControl__control60(column.ItemStyle)
            ' Two helpers apply the same centered alignment to the footer style, and the second
            ' call leaves the style unchanged.
            Me.__BuildControl__control61(column.FooterStyle)
            Me.__BuildControl__control62(column.FooterStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control65() As DataBoundLiteralControl
            Dim ctl As New DataBoundLiteralControl(2, 1)
            ctl.TemplateControl = Me
            ctl.SetStaticString(0, vbCrLf & "                                    ")
            ctl.SetStaticString(1, vbCrLf & "                                ")
            AddHandler ctl.DataBinding, AddressOf Me.__DataBind__control65
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 15376, 75, False})
            Return ctl
        End Function

        Public Sub __DataBind__control65(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim Container As DataGridItem = CType(target.BindingContainer, DataGridItem)
            ' This is the same ActivityID that the Details link passes to GetURL. It is shown
            ' through the current culture, so a large number may include group separators,
            ' depending on the culture.
            target.SetDataBoundString(0, Convert.ToString(Container.DataItem("ActivityID"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control64(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control65())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control67() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 15636, 38, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control68() As TextBox
            Dim ctl As New TextBox()
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ' Because the footer row is a naming container, Page.FindControl with this plain ID
            ' does not reach the box. Code has to find it through the footer item.
            ctl.ID = "txtbSrchActivity"
            ctl.Width = New Unit(100.0, UnitType.Percentage)
            ctl.CssClass = "ValroRixText"
            ctl.ForeColor = Color.Navy
            AddHandler ctl.DataBinding, AddressOf Me.__DataBinding__control68
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 15674, 236, False})
            Return ctl
        End Function

        Public Sub __DataBinding__control68(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As TextBox = CType(sender, TextBox)
            Dim Container As DataGridItem = CType(target.BindingContainer, DataGridItem)
            ' Footer rows have no DataItem, so this handler must not read Container.DataItem. The
            ' footer is rebuilt on every DataBind, so typed search text would be lost unless
            ' GetValue hands it back here.
            target.Text = Convert.ToString(GetValue("txtbSrchActivity"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control69() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 15910, 38, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control70() As RangeValidator
            Dim ctl As New RangeValidator()
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "rngtxtbSrchActivity"
            ctl.CssClass = "ValroRixText"
            ctl.Display = ValidatorDisplay.None
            ' ControlToValidate is resolved within the validator's naming container.
            ' "txtbSrchActivity" therefore finds the box in the same footer row, and the validator
            ' has to stay in the same template as the box.
            ctl.ControlToValidate = "txtbSrchActivity"
            ctl.ErrorMessage = "Please enter a valid activity number."
            ctl.MinimumValue = "0"
            ' Whole numbers from 0 to 9999999, which is up to seven digits. "12345678" and "-1"
            ' fail. An empty box passes because it is not validated.
            ctl.MaximumValue = "9999999"
            ctl.Type = ValidationDataType.Integer
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 15948, 344, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control71() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 16292, 34, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control66(ByVal __ctrl As Control)
            ' Pieces are added in render order: whitespace, the search box, whitespace, the
            ' validator, whitespace. Because Display is None, the validator shows nothing in the
            ' cell.
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control67())
            parser.AddParsedSubObject(Me.__BuildControl__control68())
            parser.AddParsedSubObject(Me.__BuildControl__control69())
            parser.AddParsedSubObject(Me.__BuildControl__control70())
            parser.AddParsedSubObject(Me.__BuildControl__control71())
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control72(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control73(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Right
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control74(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control63() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control64))
            ' As in each searchable column, the footer template holds a text box and its
            ' validator, while the item template shows the bound value.
            column.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control66))
            column.SortExpression = "ActivityID"
            column.HeaderText = "ID"
            column.ItemStyle.Width = New Unit(3.0, UnitType.Percentage)
            Me.__BuildControl__control72(column.HeaderStyle)
            ' Item cells are right-aligned, while the header and footer are centered by their own
            ' helpers.
            Me.__BuildControl__control73(column.ItemStyle)
            Me.__BuildControl__control74(column.FooterStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control77() As DataBoundLiteralControl
            Dim ctl As New DataBoundLiteralControl(2, 1)
            ctl.TemplateControl = Me
            ctl.SetStaticString(0, vbCrLf & "                                    ")
            ctl.SetStaticString(1, vbCrLf & "                                ")
            AddHandler ctl.DataBinding, AddressOf Me.__DataBind__control77
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 16704, 79, False})
            Return ctl
        End Function

        Public Sub __DataBind__control77(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim Container As DataGridItem = CType(target.BindingContainer, DataGridItem)
            target.SetDataBoundString(0, Convert.ToString(Container.DataItem("ActivityType"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control76(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control77())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control79() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 16882, 38, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control80() As TextBox
            Dim ctl As New TextBox()
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "txtbSrchActivityType"
            ctl.Width = New Unit(100.0, UnitType.Percentage)
            ctl.CssClass = "ValroRixText"
            ' Only this search box names a font. Its text can therefore look different from the
            ' other footer boxes, which rely on the CSS class alone.
            ctl.Font.Names = New String() {"arial"}
            ctl.ForeColor = Color.Navy
            AddHandler ctl.DataBinding, AddressOf Me.__DataBinding__control80
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 16920, 263, False})
            Return ctl
        End Function

        Public Sub __DataBinding__control80(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As TextBox = CType(sender, TextBox)
            Dim Container As DataGridItem = CType(target.BindingContainer, DataGridItem)
            ' Footer row: the text comes back through GetValue after each rebind, not from a
            ' DataItem.
            target.Text = Convert.ToString(GetValue("txtbSrchActivityType"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control81() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 17183, 38, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control82() As RegularExpressionValidator
            Dim ctl As New RegularExpressionValidator()
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "RegActivityType"
            ctl.CssClass = "ValroRixText"
            ctl.Display = ValidatorDisplay.None
            ctl.ControlToValidate = "txtbSrchActivityType"
            ctl.ErrorMessage = "Please enter only alphanumeric characters in the Activity Type search column."
            ' A RegularExpressionValidator passes only when the match covers the whole input, so
            ' the pattern needs no closing anchor. {1,15} therefore caps the field at 15
            ' characters. Allowed characters are letters, digits, underscore, whitespace, hyphen,
            ' comma and #. For example, "Call, #2" passes, while "O'Brien" and "a.b" fail. An
            ' empty box is not validated at all, so an empty search field passes.
            ctl.ValidationExpression = "^[\w\s_\-\,\#]{1,15}"
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 17221, 397, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control83() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 17618, 34, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control78(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control79())
            parser.AddParsedSubObject(Me.__BuildControl__control80())
            parser.AddParsedSubObject(Me.__BuildControl__control81())
            parser.AddParsedSubObject(Me.__BuildControl__control82())
            parser.AddParsedSubObject(Me.__BuildControl__control83())
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control84(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Left
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control85(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Left
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control75() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control76))
            column.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control78))
            column.SortExpression = "ActivityType"
            column.HeaderText = "Type"
            Me.__BuildControl__control84(column.HeaderStyle)
            Me.__BuildControl__control85(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control88() As DataBoundLiteralControl
            Dim ctl As New DataBoundLiteralControl(2, 1)
            ctl.TemplateControl = Me
            ctl.SetStaticString(0, vbCrLf & "                                    ")
            ctl.SetStaticString(1, vbCrLf & "                                ")
            AddHandler ctl.DataBinding, AddressOf Me.__DataBind__control88
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 18045, 80, False})
            Return ctl
        End Function

        Public Sub __DataBind__control88(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim Container As DataGridItem = CType(target.BindingContainer, DataGridItem)
            ' The date is formatted with the current culture, so the same value shows day-first or
            ' month-first depending on the culture set in InitializeCulture.
            target.SetDataBoundString(0, Convert.ToString(Container.DataItem("StartDateTime"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control87(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control88())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control90() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 18310, 38, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control91() As TextBox
            Dim ctl As New TextBox()
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "txtbSrchStart"
            ctl.Width = New Unit(100.0, UnitType.Percentage)
            ctl.CssClass = "ValroRixText"
            ctl.ForeColor = Color.Navy
            AddHandler ctl.DataBinding, AddressOf Me.__DataBinding__control91
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 18348, 230, False})
            Return ctl
        End Function

        Public Sub __DataBinding__control91(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As TextBox = CType(sender, TextBox)
            Dim Container As DataGridItem = CType(target.BindingContainer, DataGridItem)
            ' Footer row: search text is restored through GetValue, since the footer is rebuilt on
            ' every bind.
            target.Text = Convert.ToString(GetValue("txtbSrchStart"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control92() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 18578, 38, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control93() As RangeValidator
            Dim ctl As New RangeValidator()
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "rngtxtbSrchStart"
            ctl.CssClass = "ValroRixText"
            ctl.Display = ValidatorDisplay.None
            ctl.ControlToValidate = "txtbSrchStart"
            ctl.ErrorMessage = "Please enter a search date in this format: 99/99/9999."
            ' With Type Date, typed dates are parsed using the culture set in InitializeCulture,
            ' so the day and month order follows that culture.
            ctl.MinimumValue = "1/1/1900"
            ctl.MaximumValue = "12/31/2100"
            ' Dates from 1/1/1900 to 12/31/2100 inclusive pass. Text that does not parse as a date
            ' fails, and an empty box is not checked.
            ctl.Type = ValidationDataType.Date
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 18616, 362, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control94() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 18978, 34, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control89(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control90())
            parser.AddParsedSubObject(Me.__BuildControl__control91())
            parser.AddParsedSubObject(Me.__BuildControl__control92())
            parser.AddParsedSubObject(Me.__BuildControl__control93())
            parser.AddParsedSubObject(Me.__BuildControl__control94())
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control95(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Left
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control96(ByVal __ctrl As TableItemStyle)
            ' Wrap False keeps each start value on one line in its cell, however narrow the column
            ' becomes.
            __ctrl.Wrap = False
            __ctrl.HorizontalAlign = HorizontalAlign.Left
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control97(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control86() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control87))
            column.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control89))
            column.SortExpression = "StartDateTime"
            column.HeaderText = "Start"
            Me.__BuildControl__control95(column.HeaderStyle)
            Me.__BuildControl__control96(column.ItemStyle)
            Me.__BuildControl__control97(column.FooterStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control100() As DataBoundLiteralControl
            Dim ctl As New DataBoundLiteralControl(2, 1)
            ctl.TemplateControl = Me
            ctl.SetStaticString(0, vbCrLf & "                                    ")
            ctl.SetStaticString(1, vbCrLf & "                                ")
            AddHandler ctl.DataBinding, AddressOf Me.__DataBind__control100
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 19488, 75, False})
            Return ctl
        End Function

        Public Sub __DataBind__control100(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim Container As DataGridItem = CType(target.BindingContainer, DataGridItem)
            ' Formatted with the current culture, so 7.5 hours shows as "7,5" where the comma is
            ' the decimal separator.
            target.SetDataBoundString(0, Convert.ToString(Container.DataItem("Duration"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control99(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control100())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control102() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 19662, 38, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control103() As TextBox
            Dim ctl As New TextBox()
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "txtbSrchDuration"
            ctl.Width = New Unit(100.0, UnitType.Percentage)
            ctl.CssClass = "ValroRixText"
            ctl.ForeColor = Color.Navy
            ' Five characters is just enough for "24.00", the largest value the range validator
            ' below accepts.
            ctl.MaxLength = 5
            AddHandler ctl.DataBinding, AddressOf Me.__DataBinding__control103
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 19700, 250, False})
            Return ctl
        End Function

        Public Sub __DataBinding__control103(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As TextBox = CType(sender, TextBox)
            Dim Container As DataGridItem = CType(target.BindingContainer, DataGridItem)
            ' Footer row: restored through GetValue after each rebind.
            target.Text = Convert.ToString(GetValue("txtbSrchDuration"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control104() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 19950, 38, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control105() As RangeValidator
            Dim ctl As New RangeValidator()
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "rngtxtbSrchDuration"
            ctl.CssClass = "ValroRixText"
            ctl.Display = ValidatorDisplay.None
            ctl.ControlToValidate = "txtbSrchDuration"
            ctl.ErrorMessage = "Please enter a value from 0 to 24"
            ' The bounds are parsed as Double values, so "24" and "24.00" are equal and both pass.
            ctl.MinimumValue = "0.00"
            ctl.MaximumValue = "24.00"
            ' Numbers from 0 to 24 inclusive pass. For example, "7.5" passes, while "24.5" and
            ' "-1" fail.
            ctl.Type = ValidationDataType.Double
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 19988, 340, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control106() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 20328, 34, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control101(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control102())
            parser.AddParsedSubObject(Me.__BuildControl__control103())
            parser.AddParsedSubObject(Me.__BuildControl__control104())
            parser.AddParsedSubObject(Me.__BuildControl__control105())
            parser.AddParsedSubObject(Me.__BuildControl__control106())
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control107(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control108(ByVal __ctrl As TableItemStyle)
            ' Hours stay on one line and are right-aligned, so the digits line up down the column.
            __ctrl.Wrap = False
            __ctrl.HorizontalAlign = HorizontalAlign.Right
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control109(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Right
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control98() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control99))
            column.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control101))
            column.SortExpression = "Duration"
            column.HeaderText = "Hours"
            Me.__BuildControl__control107(column.HeaderStyle)
            Me.__BuildControl__control108(column.ItemStyle)
            Me.__BuildControl__control109(column.FooterStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control112() As DataBoundLiteralControl
            Dim ctl As New DataBoundLiteralControl(2, 1)
            ctl.TemplateControl = Me
            ctl.SetStaticString(0, vbCrLf & "                                    ")
            ctl.SetStaticString(1, vbCrLf & "                                ")
            AddHandler ctl.DataBinding, AddressOf Me.__DataBind__control112
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 20758, 78, False})
            Return ctl
        End Function

        Public Sub __DataBind__control112(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim Container As DataGridItem = CType(target.BindingContainer, DataGridItem)
            target.SetDataBoundString(0, Convert.ToString(Container.DataItem("Description"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control111(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control112())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control114() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 21021, 38, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control115() As TextBox
            Dim ctl As New TextBox()
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "txtbSrchDesc"
            ctl.Width = New Unit(100.0, UnitType.Percentage)
            ctl.CssClass = "ValroRixText"
            ctl.ForeColor = Color.Navy
            AddHandler ctl.DataBinding, AddressOf Me.__DataBinding__control115
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 21059, 228, False})
            Return ctl
        End Function

        Public Sub __DataBinding__control115(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As TextBox = CType(sender, TextBox)
            Dim Container As DataGridItem = CType(target.BindingContainer, DataGridItem)
            ' Footer row: restored through GetValue after each rebind.
            target.Text = Convert.ToString(GetValue("txtbSrchDesc"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control116() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 21287, 38, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control117() As RegularExpressionValidator
            Dim ctl As New RegularExpressionValidator()
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "RegtxtbSrchDesc"
            ctl.CssClass = "ValroRixText"
            ctl.Display = ValidatorDisplay.None
            ctl.ControlToValidate = "txtbSrchDesc"
            ctl.ErrorMessage = "Please enter only alphanumeric characters in the Description search column."
            ' Same character set and whole-input rule as the Type search field, but up to 254
            ' characters.
            ctl.ValidationExpression = "^[\w\s_\-\,\#]{1,254}"
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 21325, 388, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control118() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 21713, 34, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control113(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control114())
            parser.AddParsedSubObject(Me.__BuildControl__control115())
            parser.AddParsedSubObject(Me.__BuildControl__control116())
            parser.AddParsedSubObject(Me.__BuildControl__control117())
            parser.AddParsedSubObject(Me.__BuildControl__control118())
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control119(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Left
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control120(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Left
            ' Wrap True lets long descriptions break across lines, unlike the Start and Hours
            ' cells, which have Wrap turned off.
            __ctrl.Wrap = True
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control121(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control110() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control111))
            column.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control113))
            column.SortExpression = "Description"
            column.HeaderText = "Description"
            Me.__BuildControl__control119(column.HeaderStyle)
            Me.__BuildControl__control120(column.ItemStyle)
            Me.__BuildControl__control121(column.FooterStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control124() As DataBoundLiteralControl
            Dim ctl As New DataBoundLiteralControl(2, 1)
            ctl.TemplateControl = Me
            ctl.SetStaticString(0, vbCrLf & "                                    ")
            ctl.SetStaticString(1, vbCrLf & "                                ")
            AddHandler ctl.DataBinding, AddressOf Me.__DataBind__control124
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 22149, 74, False})
            Return ctl
        End Function

        Public Sub __DataBind__control124(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim Container As DataGridItem = CType(target.BindingContainer, DataGridItem)
            target.SetDataBoundString(0, Convert.ToString(Container.DataItem("Contact"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control123(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control124())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control126() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 22408, 38, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control127() As TextBox
            Dim ctl As New TextBox()
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "txtbSrchContact"
            ctl.Width = New Unit(100.0, UnitType.Percentage)
            ctl.CssClass = "ValroRixText"
            ctl.ForeColor = Color.Navy
            AddHandler ctl.DataBinding, AddressOf Me.__DataBinding__control127
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 22446, 234, False})
            Return ctl
        End Function

        Public Sub __DataBinding__control127(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As TextBox = CType(sender, TextBox)
            Dim Container As DataGridItem = CType(target.BindingContainer, DataGridItem)
            ' Footer row: restored through GetValue after each rebind.
            target.Text = Convert.ToString(GetValue("txtbSrchContact"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control128() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 22680, 38, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control129() As RegularExpressionValidator
            Dim ctl As New RegularExpressionValidator()
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "RegtxtbSrchContact"
            ctl.CssClass = "ValroRixText"
            ctl.Display = ValidatorDisplay.None
            ctl.ControlToValidate = "txtbSrchContact"
            ctl.ErrorMessage = "Please enter only alphanumeric characters in the Contact search column."
            ' Same character set and whole-input rule, up to 124 characters.
            ctl.ValidationExpression = "^[\w\s_\-\,\#]{1,124}"
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 22718, 390, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control130() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 23108, 34, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control125(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control126())
            parser.AddParsedSubObject(Me.__BuildControl__control127())
            parser.AddParsedSubObject(Me.__BuildControl__control128())
            parser.AddParsedSubObject(Me.__BuildControl__control129())
            parser.AddParsedSubObject(Me.__BuildControl__control130())
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control131(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Left
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control132(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Left
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control133(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control122() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control123))
            column.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control125))
            ' The sort key is a qualified name, not the field "Contact" that the item template
            ' shows. The two are separate and must be kept apart.
            column.SortExpression = "Results_Contacts.DisplayName"
            column.HeaderText = "Contact Name"
            Me.__BuildControl__control131(column.HeaderStyle)
            Me.__BuildControl__control132(column.ItemStyle)
            Me.__BuildControl__control133(column.FooterStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control136() As DataBoundLiteralControl
            Dim ctl As New DataBoundLiteralControl(2, 1)
            ctl.TemplateControl = Me
            ctl.SetStaticString(0, vbCrLf & "                                    ")
            ctl.SetStaticString(1, vbCrLf & "                                ")
            AddHandler ctl.DataBinding, AddressOf Me.__DataBind__control136
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 23610, 76, False})
            Return ctl
        End Function

        Public Sub __DataBind__control136(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim Container As DataGridItem = CType(target.BindingContainer, DataGridItem)
            target.SetDataBoundString(0, Convert.ToString(Container.DataItem("Associate"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control135(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control136())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control138() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 23871, 38, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control139() As TextBox
            Dim ctl As New TextBox()
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "txtbSrchAssoc"
            ctl.Width = New Unit(100.0, UnitType.Percentage)
            ctl.CssClass = "ValroRixText"
            ctl.ForeColor = Color.Navy
            AddHandler ctl.DataBinding, AddressOf Me.__DataBinding__control139
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 23909, 230, False})
            Return ctl
        End Function

        Public Sub __DataBinding__control139(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As TextBox = CType(sender, TextBox)
            Dim Container As DataGridItem = CType(target.BindingContainer, DataGridItem)
            ' Footer row: restored through GetValue after each rebind.
            target.Text = Convert.ToString(GetValue("txtbSrchAssoc"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control140() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 24139, 38, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control141() As RegularExpressionValidator
            Dim ctl As New RegularExpressionValidator()
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "regtxtbSrchAssoc"
            ctl.CssClass = "ValroRixText"
            ctl.Display = ValidatorDisplay.None
            ctl.ControlToValidate = "txtbSrchAssoc"
            ctl.ErrorMessage = "Please enter only alphanumeric characters in the Associate search column."
            ' Same character set and whole-input rule as the Contact search field, up to 124
            ' characters.
            ctl.ValidationExpression = "^[\w\s_\-\,\#]{1,124}"
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 24177, 388, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control142() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 24565, 34, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control137(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control138())
            parser.AddParsedSubObject(Me.__BuildControl__control139())
            parser.AddParsedSubObject(Me.__BuildControl__control140())
            parser.AddParsedSubObject(Me.__BuildControl__control141())
            parser.AddParsedSubObject(Me.__BuildControl__control142())
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control143(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Left
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control144(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Left
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control145(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control134() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control135))
            column.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control137))
            ' The sort key is a qualified name, distinct from the field "Associate" that is
            ' displayed.
            column.SortExpression = "Results_ContactAssociates.DisplayName"
            column.HeaderText = "Associate Name"
            column.ItemStyle.Width = New Unit(12.0, UnitType.Percentage)
            Me.__BuildControl__control143(column.HeaderStyle)
            Me.__BuildControl__control144(column.ItemStyle)
            Me.__BuildControl__control145(column.FooterStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control148() As DataBoundLiteralControl
            Dim ctl As New DataBoundLiteralControl(2, 1)
            ctl.TemplateControl = Me
            ctl.SetStaticString(0, vbCrLf & "                                    ")
            ctl.SetStaticString(1, vbCrLf & "                                ")
            AddHandler ctl.DataBinding, AddressOf Me.__DataBind__control148
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 25059, 78, False})
            Return ctl
        End Function

        Public Sub __DataBind__control148(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim Container As DataGridItem = CType(target.BindingContainer, DataGridItem)
            target.SetDataBoundString(0, Convert.ToString(Container.DataItem("ProjectCode"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control147(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control148())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control150() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 25322, 38, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control151() As TextBox
            Dim ctl As New TextBox()
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "txtbSrchProjectCode"
            ctl.Width = New Unit(100.0, UnitType.Percentage)
            ctl.CssClass = "ValroRixText"
            ctl.ForeColor = Color.Navy
            AddHandler ctl.DataBinding, AddressOf Me.__DataBinding__control151
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 25360, 242, False})
            Return ctl
        End Function

        Public Sub __DataBinding__control151(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As TextBox = CType(sender, TextBox)
            Dim Container As DataGridItem = CType(target.BindingContainer, DataGridItem)
            ' Footer row: restored through GetValue after each rebind.
            target.Text = Convert.ToString(GetValue("txtbSrchProjectCode"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control152() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 25602, 38, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control153() As RegularExpressionValidator
            Dim ctl As New RegularExpressionValidator()
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "regtxtbSrchProjectCode"
            ctl.CssClass = "ValroRixText"
            ctl.Display = ValidatorDisplay.None
            ctl.ControlToValidate = "txtbSrchProjectCode"
            ctl.ErrorMessage = "Please enter only alphanumeric characters in the Project search column."
            ' Same character set and whole-input rule, up to 15 characters.
            ctl.ValidationExpression = "^[\w\s_\-\,\#]{1,15}"
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 25640, 397, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control154() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 26037, 34, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control149(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control150())
            parser.AddParsedSubObject(Me.__BuildControl__control151())
            parser.AddParsedSubObject(Me.__BuildControl__control152())
            parser.AddParsedSubObject(Me.__BuildControl__control153())
            parser.AddParsedSubObject(Me.__BuildControl__control154())
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control155(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Left
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control156(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Left
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control157(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control146() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control147))
            column.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control149))
            ' Sorting uses Results_Activities.CategoryCode, while the cell shows the field
            ' "ProjectCode".
            column.SortExpression = "Results_Activities.CategoryCode"
            column.HeaderText = "Project Code"
            column.ItemStyle.Width = New Unit(11.0, UnitType.Percentage)
            Me.__BuildControl__control155(column.HeaderStyle)
            Me.__BuildControl__control156(column.ItemStyle)
            Me.__BuildControl__control157(column.FooterStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control160() As DataBoundLiteralControl
            Dim ctl As New DataBoundLiteralControl(2, 1)
            ctl.TemplateControl = Me
            ctl.SetStaticString(0, vbCrLf & "                                    ")
            ctl.SetStaticString(1, vbCrLf & "                                ")
            AddHandler ctl.DataBinding, AddressOf Me.__DataBind__control160
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 26529, 77, False})
            Return ctl
        End Function

        Public Sub __DataBind__control160(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim Container As DataGridItem = CType(target.BindingContainer, DataGridItem)
            target.SetDataBoundString(0, Convert.ToString(Container.DataItem("ProjectName"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control159(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control160())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control162() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 26791, 38, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control163() As TextBox
            Dim ctl As New TextBox()
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "txtbSrchProjectName"
            ctl.Width = New Unit(100.0, UnitType.Percentage)
            ctl.CssClass = "ValroRixText"
            ctl.ForeColor = Color.Navy
            AddHandler ctl.DataBinding, AddressOf Me.__DataBinding__control163
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 26829, 242, False})
            Return ctl
        End Function

        Public Sub __DataBinding__control163(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As TextBox = CType(sender, TextBox)
            Dim Container As DataGridItem = CType(target.BindingContainer, DataGridItem)
            ' Footer row: restored through GetValue after each rebind.
            target.Text = Convert.ToString(GetValue("txtbSrchProjectName"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control164() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 27071, 38, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control165() As RegularExpressionValidator
            Dim ctl As New RegularExpressionValidator()
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "regtxtbSrchProjectName"
            ctl.CssClass = "ValroRixText"
            ctl.Display = ValidatorDisplay.None
            ctl.ControlToValidate = "txtbSrchProjectName"
            ctl.ErrorMessage = "Please enter only alphanumeric characters in the Project search column."
            ' Same rule and 15-character cap as the Project Code field, and it shows the same
            ' error message as that field.
            ctl.ValidationExpression = "^[\w\s_\-\,\#]{1,15}"
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 27109, 397, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control166() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                                ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 27506, 34, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control161(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control162())
            parser.AddParsedSubObject(Me.__BuildControl__control163())
            parser.AddParsedSubObject(Me.__BuildControl__control164())
            parser.AddParsedSubObject(Me.__BuildControl__control165())
            parser.AddParsedSubObject(Me.__BuildControl__control166())
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control167(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Left
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control168(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Left
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control169(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control158() As TemplateColumn
            Dim column As New TemplateColumn()
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control159))
            column.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control161))
            ' The sort key is a qualified name, distinct from the field "ProjectName" that is
            ' displayed.
            column.SortExpression = "Results_Projects.ProjectName"
            column.HeaderText = "Project Name"
            ' The item-style widths set across the grid are 6 (Assigned), 3 (ID), 12 (Associate
            ' Name), 11 (Project Code) and 20 percent here, 52 in total. The browser sizes the
            ' other columns from their content within the remaining space.
            column.ItemStyle.Width = New Unit(20.0, UnitType.Percentage)
            Me.__BuildControl__control167(column.HeaderStyle)
            Me.__BuildControl__control168(column.ItemStyle)
            Me.__BuildControl__control169(column.FooterStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control172() As DataBoundLiteralControl
            Dim ctl As New DataBoundLiteralControl(2, 1)
            ctl.TemplateControl = Me
            ctl.SetStaticString(0, vbCrLf & "                                    ")
            ctl.SetStaticString(1, vbCrLf & "                                ")
            AddHandler ctl.DataBinding, AddressOf Me.__DataBind__control172
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 27706, 74, False})
            Return ctl
        End Function

        Public Sub __DataBind__control172(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim Container As DataGridItem = CType(target.BindingContainer, DataGridItem)
            target.SetDataBoundString(0, Convert.ToString(Container.DataItem("Private"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control171(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control172())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control170() As TemplateColumn
            Dim column As New TemplateColumn()
            ' Without a footer template, this column's footer cell stays empty.
            column.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control171))
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control32(ByVal __ctrl As DataGridColumnCollection)
            ' Column positions follow this order, from 0 to 12: Details link, Assigned, Complete,
            ' ID, Type, Start, Hours, Description, Contact Name, Associate Name, Project Code,
            ' Project Name, Private. Code that indexes Columns relies on these positions.
            __ctrl.Add(Me.__BuildControl__control33())
            __ctrl.Add(Me.__BuildControl__control43())
            __ctrl.Add(Me.__BuildControl__control52())
            __ctrl.Add(Me.__BuildControl__control63())
            __ctrl.Add(Me.__BuildControl__control75())
            __ctrl.Add(Me.__BuildControl__control86())
            __ctrl.Add(Me.__BuildControl__control98())
            __ctrl.Add(Me.__BuildControl__control110())
            __ctrl.Add(Me.__BuildControl__control122())
            __ctrl.Add(Me.__BuildControl__control134())
            __ctrl.Add(Me.__BuildControl__control146())
            __ctrl.Add(Me.__BuildControl__control158())
            ' Column 12 has no header text, sort expression or footer template, so its header is
            ' blank and it cannot be sorted from the header.
            __ctrl.Add(Me.__BuildControl__control170())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControldgWAMActivities() As DataGrid
            Dim ctl As New DataGrid()
            ' The grid is stored in its field before its columns are added, so the field always
            ' refers to the fully configured grid once this method returns.
            dgWAMActivities = ctl
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "dgWAMActivities"
            ctl.TabIndex = 10
            ctl.CssClass = "ValroRixDataGrid"
            ctl.BorderColor = Color.FromArgb(54, 54, 171)
            ' The grid's built-in pager row is hidden. Paging controls come from dgPager, which is
            ' attached to this grid further down.
            ctl.PagerStyle.Visible = False
            ' The footer row carries the Search button and every search field, so hiding the
            ' footer removes searching.
            ctl.ShowFooter = True
            ' AllowSorting turns each header with a sort expression into a link that raises
            ' SortCommand with that expression. The grid does not reorder rows itself, so a
            ' handler must query the data again and rebind.
            ctl.AllowSorting = True
            ' Only the thirteen columns added below appear. Fields in the data that are not bound
            ' by a template are not shown.
            ctl.AutoGenerateColumns = False
            ' With paging on, the grid shows only PageSize rows, starting at page
            ' CurrentPageIndex. PageSize is not set here, so it stays at the DataGrid default of
            ' 10 until code changes it. Binding with CurrentPageIndex at or beyond the page count
            ' raises an HttpException.
            ctl.AllowPaging = True
            ctl.CellPadding = 2
            ' These four styles apply to whole rows. Each column's own header, item and footer
            ' styles then apply to its cells on top of them.
            Me.__BuildControl__control28(ctl.FooterStyle)
            Me.__BuildControl__control29(ctl.AlternatingItemStyle)
            Me.__BuildControl__control30(ctl.ItemStyle)
            Me.__BuildControl__control31(ctl.HeaderStyle)
            Me.__BuildControl__control32(ctl.Columns)
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 10870, 17083, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control173() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 27953, 22, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlcmdClearSearch() As Button
            ' The button sits outside the grid and has no CommandName, so its click raises its own
            ' Click event and not the grid's ItemCommand. CausesValidation is left True, so
            ' invalid values in the filter or footer boxes also block this click.
            Dim ctl As New Button()
            cmdClearSearch = ctl
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "cmdClearSearch"
            ctl.Font.Size = FontUnit.XXSmall
            ctl.Text = "Clear Search"
            ctl.Width = New Unit(80.0, UnitType.Pixel)
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 27975, 128, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control174() As LiteralControl
            ' Closes the grid cell and starts a row with a blank left cell and a right-aligned
            ' cell for dgPager.
            Dim ctl As New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "            <tr>" & vbCrLf & "                <td nowrap align=""left"">" & vbCrLf & "                    &nbsp;" & vbCrLf & "                </td>" & vbCrLf & "                <td class=""ValroRixText"" nowrap align=""right"">" & vbCrLf & "                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 28103, 236, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldgPager() As datagridpager_ascx
            Dim ctl As New datagridpager_ascx()
            dgPager = ctl
            ' The pager's own controls are built before it joins the tree, using this page as its
            ' host.
            ctl.InitializeAsUserControl(Me.Page)
            ' The ID is set after InitializeAsUserControl. Both happen before the pager is added
            ' to the content tree.
            ctl.ID = "dgPager"
            ' Must equal the grid's ID "dgWAMActivities". Renaming the grid without changing this
            ' detaches the pager.
            ctl.DataGridToAttachTo = "dgWAMActivities"
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 28339, 122, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control175() As LiteralControl
            ' Closes the pager cell, leaves an empty middle cell and opens a right-aligned cell
            ' for lblPage.
            Dim ctl As New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "                <td>" & vbCrLf & "                </td>" & vbCrLf & "                <td align=""right"">" & vbCrLf & "                    &nbsp;")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 28461, 132, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblPage() As Label
            ' lblPage starts empty, and only code fills it.
            Dim ctl As New Label()
            lblPage = ctl
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "lblPage"
            ctl.TabIndex = 12
            ctl.CssClass = "ValroRixText"
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 28593, 86, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control176() As LiteralControl
            ' Closes the pager row and opens a three-column cell that holds the validation
            ' summary.
            Dim ctl As New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "            <tr>" & vbCrLf & "                <td colspan=""3"">" & vbCrLf & "                    ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 28679, 116, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlvsFilters() As ValidationSummary
            Dim ctl As New ValidationSummary()
            vsFilters = ctl
            ctl.TemplateControl = Me
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "vsFilters"
            ctl.CssClass = "ValroRixText"
            ' No ValidationGroup is set on the summary or on any validator in this class. The
            ' summary therefore collects messages from every filter and footer search validator.
            ctl.HeaderText = "Invalid Values:"
            ' Messages appear twice: in an alert box in the browser and in the on-page list under
            ' "Invalid Values:". Every validator on the page uses Display None, so this summary is
            ' the only place their messages show.
            ctl.ShowMessageBox = True
            ' List mode puts each failing validator's message on its own line.
            ctl.DisplayMode = ValidationSummaryDisplayMode.List
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 28795, 193, False})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control177() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "        </table>" & vbCrLf & "        ")
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 28988, 70, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control178() As LiteralControl
            Dim ctl As New LiteralControl(vbCrLf & "    </div>" & vbCrLf)
            ctl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctl, Nothing, 29073, 14, True})
            Return ctl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent2(ByVal __ctrl As Control)
            ' Controls are added in render order, and the literal pieces between them hold the
            ' table markup. Moving a control without its neighbouring literals breaks the table
            ' structure.
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control3())
            parser.AddParsedSubObject(Me.__BuildControl__control4())
            parser.AddParsedSubObject(Me.__BuildControl__control5())
            parser.AddParsedSubObject(Me.__BuildControl__control6())
            ' lblUser gets no text here, so it renders empty unless code fills it.
            parser.AddParsedSubObject(Me.__BuildControllblUser())
            parser.AddParsedSubObject(Me.__BuildControl__control7())
            parser.AddParsedSubObject(Me.__BuildControllblTitle())
            parser.AddParsedSubObject(Me.__BuildControl__control8())
            parser.AddParsedSubObject(Me.__BuildControlcbPending())
            parser.AddParsedSubObject(Me.__BuildControl__control9())
            parser.AddParsedSubObject(Me.__BuildControlcbPast())
            parser.AddParsedSubObject(Me.__BuildControl__control10())
            ' cbNewWindow is added even though it is hidden, so its field exists and code can read
            ' or change it. The Details link handler reads its Checked value for every row.
            parser.AddParsedSubObject(Me.__BuildControlcbNewWindow())
            parser.AddParsedSubObject(Me.__BuildControl__control11())
            parser.AddParsedSubObject(Me.__BuildControllblPageSize())
            parser.AddParsedSubObject(Me.__BuildControl__control13())
            ' The page size box comes before its validators only for rendering. Validators find
            ' their target by ID when validation runs, not while the tree is built.
            parser.AddParsedSubObject(Me.__BuildControltxtbPageSize())
            parser.AddParsedSubObject(Me.__BuildControlLabel1())
            parser.AddParsedSubObject(Me.__BuildControl__control15())
            parser.AddParsedSubObject(Me.__BuildControlreqtxtbPageSize())
            parser.AddParsedSubObject(Me.__BuildControlrngtxtbPageSize())
            parser.AddParsedSubObject(Me.__BuildControl__control16())
            parser.AddParsedSubObject(Me.__BuildControllblDays())
            parser.AddParsedSubObject(Me.__BuildControl__control18())
            parser.AddParsedSubObject(Me.__BuildControltxtbDays())
            parser.AddParsedSubObject(Me.__BuildControlLabel2())
            parser.AddParsedSubObject(Me.__BuildControl__control20())
            parser.AddParsedSubObject(Me.__BuildControlReqtxtbRforWtext())
            parser.AddParsedSubObject(Me.__BuildControlrngtxtbDays())
            parser.AddParsedSubObject(Me.__BuildControl__control21())
            parser.AddParsedSubObject(Me.__BuildControlcbCalNewWindow())
            parser.AddParsedSubObject(Me.__BuildControl__control22())
            parser.AddParsedSubObject(Me.__BuildControllblErrors())
            parser.AddParsedSubObject(Me.__BuildControl__control24())
            parser.AddParsedSubObject(Me.__BuildControlltlNewActivity())
            parser.AddParsedSubObject(Me.__BuildControl__control25())
            parser.AddParsedSubObject(Me.__BuildControllblCount())
            parser.AddParsedSubObject(Me.__BuildControllblSelect())
            parser.AddParsedSubObject(Me.__BuildControl__control27())
            ' The grid joins the tree only after its columns and template builders are in place.
            ' Its rows are created later, when it is bound or restored from view state.
            parser.AddParsedSubObject(Me.__BuildControldgWAMActivities())
            parser.AddParsedSubObject(Me.__BuildControl__control173())
            parser.AddParsedSubObject(Me.__BuildControlcmdClearSearch())
            parser.AddParsedSubObject(Me.__BuildControl__control174())
            parser.AddParsedSubObject(Me.__BuildControldgPager())
            parser.AddParsedSubObject(Me.__BuildControl__control175())
            parser.AddParsedSubObject(Me.__BuildControllblPage())
            parser.AddParsedSubObject(Me.__BuildControl__control176())
            parser.AddParsedSubObject(Me.__BuildControlvsFilters())
            parser.AddParsedSubObject(Me.__BuildControl__control177())
            parser.AddParsedSubObject(Me.__BuildControl__control178())
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As wamactivities_aspx)
            __ctrl.MasterPageFile = "~/Results.master"
            ' Culture is set before any control is built. Whatever InitializeCulture sets then
            ' governs the validators' parsing and every Convert.ToString(..., CurrentCulture) in
            ' the row bindings.
            Me.InitializeCulture()
            ' Registering a content template does not run it. The master page instantiates each
            ' template into its placeholder when it is applied in the page's pre-init stage, so
            ' fields such as lblUser and dgWAMActivities stay Nothing until then.
            Me.AddContentTemplate("head", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent1)))
            ' The names "head" and "ContentPlaceHolder1" must match placeholder IDs in
            ' Results.master. A name with no matching placeholder there raises an error when the
            ' page loads. MasterPageFile is assigned first because the templates attach to that
            ' master.
            Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent2)))
            ' __ctrl is this same page, passed in by FrameworkInitialize, so the two literals
            ' become top-level children of the page.
            Dim parser As IParserAccessor = __ctrl
            ' With a master page, only whitespace may sit at the top level outside the content
            ' templates, so these literals hold line breaks only.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' Base initialization runs first. The control tree, dependencies and input validation
            ' are added after it.
            MyBase.FrameworkInitialize()
            ' The whole tree is built again on every request, because each request has a new page
            ' instance. Only the Shared fields carry over between requests.
            Me.__BuildControlTree(Me)
            ' Registers the shared dependency list with this instance on every request.
            Me.AddWrappedFileDependencies(wamactivities_aspx.__fileDependencies)
            ' This turns on request validation. Form fields, query string and cookies are checked
            ' when first read, and markup-like input such as "<b>" in any search box raises an
            ' HttpRequestValidationException before the page's handlers see it. It runs after the
            ' control tree is built, at the end of initialization.
            Me.Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' The returned value takes part in view state validation for this page type. Changing
            ' it makes view state posted from copies of the page rendered earlier fail validation.
            Return -893005812
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            ' Delegates to the base Page, which runs the full page life cycle for the request:
            ' FrameworkInitialize, then init, load, postback events and render.
            MyBase.ProcessRequest(context)
        End Sub

    End Class
End Namespace
