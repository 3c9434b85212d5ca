' Builds the control tree for the document-design page, a content page of Results.master. It has a
' header toolbar, a form for document details (pnlSave) and a hidden rich-text editor panel
' (pnlPinedit) topped by three stacked toolbars. FrameworkInitialize calls __BuildControlTree,
' which sets the master page and registers two content templates; when those templates are
' instantiated, their builders call the small __BuildControl functions in a fixed order. Literal
' controls hold raw HTML fragments that open and close table rows and cells around the server
' controls, so the order of the AddParsedSubObject calls is the markup order. Each builder stores
' its control in a field of the base class, and most report it to an optional tracing helper that
' is looked up once by reflection and skipped when absent.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Toolbars = Solberix.Components.Web.pinToolbar

Namespace ASP

    ''' <summary>
    ''' Page class served for ~/SWDocument.aspx. It inherits SWDocument, which declares the fields
    ''' every builder assigns (lblUser, pnlSave, editor and so on), and it adds nothing but the
    ''' construction of the control tree, the file dependencies and the tracing hook.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()> _
    Public Class swdocument_aspx
        Inherits Global.SWDocument

        ''' <summary>
        ''' These three fields are Shared, so they belong to the type rather than to one request.
        ''' The first instance constructed in the application domain fills them, and every later
        ''' page instance reuses the values.
        ''' </summary>
        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object
        ''' <summary>
        ''' Resolved once, when the type is first used. It stays Nothing when the tracing helper
        ''' type or its SetTraceData method cannot be found, and then every
        ''' __PageInspector_SetTraceData call below does nothing.
        ''' </summary>
        Private Shared __PageInspector_SetTraceDataMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("SetTraceData")

        ''' <summary>
        ''' Runs for every request, because ASP.NET creates a new page instance each time. It sets
        ''' the virtual path per instance, builds the shared dependency list only on the first
        ''' construction, and raises the script timeout for the current request.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Public Sub New()
            ' Tells ASP.NET where this page lives. App-relative paths resolved through the page,
            ' such as the ~/Results.master assigned in __BuildControlTree, are interpreted against
            ' this location.
            Me.AppRelativeVirtualPath = "~/SWDocument.aspx"
            ' Guard for the one-time work: the wrapped dependency object is expensive enough to
            ' build once and share, and later instances skip the whole block.
            If Not __initialized Then
                __stringResource = Nothing
                ' Dim dependencies(3) declares the upper bound, so the array has four slots,
                ' indexes 0 to 3: the page markup and code file, then the master markup and code
                ' file.
                Dim dependencies(3) As String
                dependencies(0) = "~/SWDocument.aspx"
                dependencies(1) = "~/SWDocument.aspx.vb"
                dependencies(2) = "~/Results.master"
                dependencies(3) = "~/Results.master.vb"
                ' Wraps the four virtual paths into one object. FrameworkInitialize hands that
                ' same object to AddWrappedFileDependencies on each request, so the list is built
                ' once and applied many times.
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                ' Set only after the array is wrapped and stored, so an instance that sees True
                ' also finds __fileDependencies filled.
                __initialized = True
            End If
            ' ScriptTimeout is measured in seconds: 30000000 seconds is about 347 days (30000000 /
            ' 86400), so long-running requests on this page are in practice not ended by the
            ' timeout. ASP.NET enforces this value only when debug compilation is off.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off automatic wiring of handlers by method name, such as
        ''' Page_Load. Handlers declared in SWDocument therefore run only if they are attached
        ''' explicitly, for example with a Handles clause.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Looks up the tracing helper type by its assembly-qualified name. The two False arguments
        ''' mean a failed lookup returns Nothing instead of throwing, and the name is matched with
        ''' case. With no such assembly loaded, the function returns Nothing.
        ''' </summary>
        Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As System.Reflection.MethodInfo
            Dim helperType As Type = Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
            If helperType IsNot Nothing Then
                ' GetMethod also returns Nothing when the type exists but has no public method of
                ' that name. Tracing is then disabled in the same way as when the type is missing.
                Return helperType.GetMethod(helperName)
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Forwards one control and its data to the helper's SetTraceData when the method was
        ''' found. Nothing is passed as the invocation target, which Invoke accepts only for a
        ''' Shared method. The parameters array goes through unchanged.
        ''' </summary>
        Private Sub __PageInspector_SetTraceData(ByVal parameters As Object())
            If __PageInspector_SetTraceDataMethod IsNot Nothing Then
                __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
            End If
        End Sub

#Region " Head content "

        ''' <summary>
        ''' Builds the only child of the head content region: a single line break with no markup of
        ''' its own.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control2() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf)
            ctrl.TemplateControl = Me
            ' Every traced builder passes the same shape of array: the control, Nothing, two fixed
            ' integers and a Boolean. The Boolean is True for literal fragments and False for
            ' server controls throughout this class.
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 521, 2, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Template builder for the head content region. The CompiledTemplateBuilder registered in
        ''' __BuildControlTree calls it, and __ctrl is the container ASP.NET created for that
        ''' region.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Sub __BuildControlContent1(ByVal __ctrl As Control)
            ' Casting to IParserAccessor gives access to AddParsedSubObject, which appends
            ' children in call order, the same way parsed markup children are added.
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control2())
        End Sub

#End Region

#Region " Header and top toolbar "

        ''' <summary>
        ''' Opens the outer div and the header table, and defines the client function printPage.
        ''' printPage looks up the element with id divNoPrint through document.all, hides it and
        ''' then opens the browser's print dialog. The fragment ends inside an open right-aligned
        ''' td, so lblUser, added next by __BuildControlContent2, renders inside that cell.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control3() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & vbCrLf & vbTab & "<div>" & vbCrLf & vbTab & vbCrLf & vbCrLf & _
                vbTab & vbTab & "<SCRIPT language=""javascript"">" & vbCrLf & _
                vbTab & vbTab & "function printPage() {" & vbCrLf & _
                StrDup(5, vbTab) & "document.all['divNoPrint'].style.display = 'none';" & vbCrLf & _
                StrDup(5, vbTab) & "window.print();" & vbCrLf & _
                StrDup(5, vbTab) & vbCrLf & _
                StrDup(4, vbTab) & "}" & vbCrLf & _
                vbTab & vbTab & "</SCRIPT>" & vbCrLf & _
                vbTab & vbCrLf & _
                vbTab & vbTab & "<table cellspacing=""0"" cellpadding=""0"" width=""100%"" border=""0"" >" & vbCrLf & _
                "       <tr>" & vbCrLf & _
                "     <td align=""left"" height=""20"" >" & vbCrLf & _
                "     </td>" & vbCrLf & _
                "   </tr>   " & vbCrLf & _
                "    <tr>" & vbCrLf & _
                "      <td valign=""top"" align=""right"" width=""50%"" colspan=""2"">         " & vbCrLf & _
                "          ")
            ' TemplateControl ties the literal to this page, so paths it resolves are resolved
            ' relative to this page.
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 624, 421, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' User label in the header cell. It has no Text here and shows nothing until code assigns
        ''' one.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControllblUser() As Label
            Dim ctrl As New Label()
            ' Storing the new control in the SWDocument field comes first in every builder, so
            ' page logic reaches this exact instance by field name. All builders below follow the
            ' same pattern.
            Me.lblUser = ctrl
            ctrl.TemplateControl = Me
            ' ApplyStyleSheetSkin runs before the local property assignments. Stylesheet-theme
            ' values are therefore applied first, and the font size and italic set below override
            ' them.
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblUser"
            ctrl.Font.Size = FontUnit.Smaller
            ctrl.Font.Italic = True
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1045, 90, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the cell, row and table opened by __BuildControl__control3. It then opens a
        ''' second full-width table whose four-column cell receives Pintoolbar1.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control4() As LiteralControl
            Dim ctrl As New LiteralControl("</td>" & vbCrLf & "      </tr>" & vbCrLf & "     </table>" & vbCrLf & _
                StrDup(5, vbTab) & "<table cellSpacing=""0"" cellPadding=""0"" width=""100%"" border=""0"">" & vbTab & vbCrLf & _
                StrDup(5, vbTab) & "<tr>" & vbTab & vbCrLf & _
                StrDup(6, vbTab) & "<td colSpan=""4"">")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1135, 140, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Begin cap of the header toolbar. The tbbegin.gif and tbend.gif separators bracket the
        ''' items of each toolbar in this file, and separator.gif divides items in the middle. The
        ''' image paths are relative URLs, so they resolve against the page's own URL.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control8() As Toolbars.Separator
            Dim ctrl As New Toolbars.Separator()
            ctrl.ImageUrl = "design/image/style3/tbbegin.gif"
            Return ctrl
        End Function

        ''' <summary>
        ''' Exit button of the header toolbar. Its image comes from ../images, one level above the
        ''' page, unlike the design/image/style3 images used by the editor toolbars.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControltboReturn() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tboReturn = ctrl
            ctrl.ImageUrl = "../images/Exit.gif"
            ' The Text is an empty font element, so only the Exit.gif image shows on the button.
            ctrl.Text = "<font style=""font-family: MS Sans Serif; font-size: 10pt;""></font>"
            ' Tag, Id and ToolTip are set through the ToolbarObject view of the button. Tag RETURN
            ' is the value that distinguishes this button from tboSave under the same toolbar
            ' Action.
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "RETURN"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tboReturn"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Return to documents grid."
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control9() As Toolbars.Separator
            Dim ctrl As New Toolbars.Separator()
            ctrl.ImageUrl = "design/image/style3/separator.gif"
            Return ctrl
        End Function

        ''' <summary>
        ''' Save button of the header toolbar. It has the same empty font Text as tboReturn, and Tag
        ''' SAVE sets it apart within the shared Action.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControltboSave() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tboSave = ctrl
            ctrl.ImageUrl = "../images/SAVE.gif"
            ctrl.Text = "<font style=""font-family: MS Sans Serif; font-size: 10pt;""></font>"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "SAVE"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tboSave"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Save to database."
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control10() As Toolbars.Separator
            Dim ctrl As New Toolbars.Separator()
            ctrl.ImageUrl = "design/image/style3/tbend.gif"
            Return ctrl
        End Function

        ''' <summary>
        ''' Fills the header toolbar from left to right: begin cap, Return, separator, Save, end
        ''' cap. The Add order is the display order.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control7(ByVal __ctrl As Toolbars.ToolbarObjectCollection)
            __ctrl.Add(Me.__BuildControl__control8())
            __ctrl.Add(Me.__BuildControltboReturn())
            __ctrl.Add(Me.__BuildControl__control9())
            __ctrl.Add(Me.__BuildControltboSave())
            __ctrl.Add(Me.__BuildControl__control10())
        End Sub

        ''' <summary>
        ''' The single header toolbar. Its Action is onToolbar1ButtonClick, a different name from
        ''' the onToolbarButtonClick used by the three editor toolbars further down.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control6() As Toolbars.Toolbar
            Dim ctrl As New Toolbars.Toolbar()
            ctrl.Action = "onToolbar1ButtonClick"
            Me.__BuildControl__control7(ctrl.Items)
            Return ctrl
        End Function

        ''' <summary>
        ''' Puts that single toolbar into the Items of the pinToolbar container.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control5(ByVal __ctrl As Toolbars.ToolbarCollection)
            __ctrl.Add(Me.__BuildControl__control6())
        End Sub

        ''' <summary>
        ''' Header pinToolbar, 40 px high and full width. The DirectCasts reach members declared on
        ''' Control and WebControl. Its Items are filled after ID and size are set, through
        ''' __BuildControl__control5, which in turn builds the toolbar and its buttons.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlPintoolbar1() As Toolbars.pinToolbar
            Dim ctrl As New Toolbars.pinToolbar()
            Me.Pintoolbar1 = ctrl
            DirectCast(ctrl, Control).TemplateControl = Me
            DirectCast(ctrl, Control).ApplyStyleSheetSkin(Me)
            DirectCast(ctrl, Control).ID = "Pintoolbar1"
            DirectCast(ctrl, WebControl).Height = New Unit(40, UnitType.Pixel)
            DirectCast(ctrl, WebControl).Width = New Unit(100, UnitType.Percentage)
            Me.__BuildControl__control5(ctrl.Items)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1275, 869, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the toolbar cell, row and table. It then opens Table1 at 90% width, with an empty
        ''' spacer cell followed by a left-aligned cell where lblTitle follows a line break.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control11() As LiteralControl
            Dim ctrl As New LiteralControl("</td>" & vbCrLf & _
                StrDup(5, vbTab) & "</tr>" & vbCrLf & _
                StrDup(4, vbTab) & "</table>" & vbCrLf & _
                StrDup(4, vbTab) & "<TABLE id=""Table1"" cellSpacing=""0"" cellPadding=""0"" width=""90%"" border=""0"">" & vbCrLf & _
                StrDup(5, vbTab) & "<TR>" & vbCrLf & _
                StrDup(6, vbTab) & "<td>&nbsp;</td>" & vbCrLf & _
                StrDup(6, vbTab) & "<TD align=""left""><br>" & vbCrLf & _
                StrDup(7, vbTab))
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2144, 183, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Fixed title text, passed to lblTitle as its parsed child.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control12() As LiteralControl
            Dim ctrl As New LiteralControl("Mail Merge - Document Design")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2403, 28, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Title label, larger and bold. A Label that receives a LiteralControl as a parsed child
        ''' takes the literal's text as its Text. The title therefore reads Mail Merge - Document
        ''' Design until code assigns another Text.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControllblTitle() As Label
            Dim ctrl As New Label()
            Me.lblTitle = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblTitle"
            ctrl.Font.Size = FontUnit.Larger
            ctrl.Font.Bold = True
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control12())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2327, 116, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the title cell and row, then opens a row with an empty first cell and a colspan-2
        ''' cell that holds lblErrors.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control13() As LiteralControl
            Dim ctrl As New LiteralControl("<br>" & vbCrLf & _
                StrDup(6, vbTab) & "</TD>" & StrDup(6, vbTab) & vbCrLf & _
                StrDup(5, vbTab) & "</TR>" & vbCrLf & _
                StrDup(5, vbTab) & "<TR>" & vbCrLf & _
                StrDup(6, vbTab) & "<td></td>" & vbCrLf & _
                StrDup(6, vbTab) & "<TD colSpan=""2"">")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2443, 87, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Placeholder error text; it becomes the Text of lblErrors in the same way as the title.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control14() As LiteralControl
            Dim ctrl As New LiteralControl("Errors will appear here")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2649, 23, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Error label: red, bold and smaller. With Visible False it renders no HTML at all. If
        ''' code set only Visible to True, the placeholder Errors will appear here would show, so
        ''' showing a real error takes both a Text and Visible True.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControllblErrors() As Label
            Dim ctrl As New Label()
            Me.lblErrors = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblErrors"
            ctrl.Font.Size = FontUnit.Smaller
            ctrl.Font.Bold = True
            ctrl.Visible = False
            ctrl.ForeColor = System.Drawing.Color.Red
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control14())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2530, 154, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the error row and opens the row whose colspan-2 cell receives pnlSave.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control15() As LiteralControl
            Dim ctrl As New LiteralControl("</TD>" & vbCrLf & _
                StrDup(5, vbTab) & "</TR>" & vbCrLf & _
                StrDup(5, vbTab) & "<tr>" & vbCrLf & _
                StrDup(6, vbTab) & "<td></td>" & vbCrLf & _
                StrDup(6, vbTab) & "<td colSpan=""2"">")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2684, 69, True})
            Return ctrl
        End Function

#End Region

#Region " Save panel "

        ''' <summary>
        ''' First child of pnlSave. It opens the details table and the Description row, and leaves a
        ''' td open for the textbox and its two validators. The caption is a plain HTML label, not a
        ''' server control.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control16() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & _
                StrDup(8, vbTab) & "<TABLE class=""rforwtext"" cellSpacing=""2"" cellPadding=""1"" width=""100%"" align=""center"" border=""0"">" & vbCrLf & _
                StrDup(9, vbTab) & "<TR>" & vbCrLf & _
                StrDup(10, vbTab) & "<TD vAlign=""top"" align=""right"" width=""25%""><LABEL>Decription:</LABEL></TD>" & vbCrLf & _
                StrDup(10, vbTab) & "<TD>" & vbCrLf & _
                StrDup(11, vbTab))
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2827, 236, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Description input. TextMode MultiLine with Rows 5 renders it as a five-row textarea at
        ''' 95% of the cell width. Both validators find it through the ID txtbDocDesc.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControltxtbDocDesc() As TextBox
            Dim ctrl As New TextBox()
            Me.txtbDocDesc = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtbDocDesc"
            ctrl.Width = New Unit(95, UnitType.Percentage)
            ctrl.CssClass = "ValroRixTextBox"
            ctrl.TextMode = TextBoxMode.MultiLine
            ctrl.Rows = 5
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3063, 138, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Line break that puts the validator messages under the textbox.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control17() As LiteralControl
            Dim ctrl As New LiteralControl("<BR>" & vbCrLf & StrDup(11, vbTab))
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3201, 17, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Format check on the description. Its message shows in place of the validator only when
        ''' the value fails. With client script enabled it is also checked in the browser before the
        ''' form is posted.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlRegDocDesc() As RegularExpressionValidator
            Dim ctrl As New RegularExpressionValidator()
            Me.RegDocDesc = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RegDocDesc"
            ctrl.CssClass = "ValroRixText"
            ' Dynamic display reserves no space while the message is hidden, so whichever of the
            ' two validators is silent leaves no gap under the textbox.
            ctrl.Display = ValidatorDisplay.Dynamic
            ' ControlToValidate has to match the textbox ID within the same naming container. If
            ' either side is renamed alone, ASP.NET raises an error because it cannot find the
            ' control.
            ctrl.ControlToValidate = "txtbDocDesc"
            ctrl.ErrorMessage = "Please enter only alphanumeric characters."
            ' ASP.NET counts the value as valid only when a match starts at index 0 and is as long
            ' as the whole value. The entire description must therefore be 1 to 254 characters
            ' drawn from word characters, whitespace (including textarea line breaks), dots, #, -
            ' and &. Example: Letter #2 - A&B passes; Letter, draft fails at the comma; 255
            ' allowed characters fail on length.
            ctrl.ValidationExpression = "^[\w\s\d\.\#\-&]{1,254}"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3218, 289, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control18() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(11, vbTab))
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3507, 13, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' A RegularExpressionValidator counts an empty value as valid. This RequiredFieldValidator
        ''' is therefore the check that rejects an empty description, while the other covers content
        ''' and length.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlreqDocDesc() As RequiredFieldValidator
            Dim ctrl As New RequiredFieldValidator()
            Me.reqDocDesc = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "reqDocDesc"
            ctrl.CssClass = "ValroRixText"
            ctrl.Display = ValidatorDisplay.Dynamic
            ctrl.ControlToValidate = "txtbDocDesc"
            ctrl.ErrorMessage = "Please enter a Description."
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3520, 215, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the description row and opens the file name row, starting with its right-aligned
        ''' caption cell.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control19() As LiteralControl
            Dim ctrl As New LiteralControl("</TD>" & vbCrLf & _
                StrDup(9, vbTab) & "</TR>" & vbCrLf & _
                StrDup(9, vbTab) & "<TR>" & vbCrLf & _
                StrDup(10, vbTab) & "<TD align=""right"">" & vbCrLf & _
                StrDup(11, vbTab))
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3735, 79, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control20() As LiteralControl
            Dim ctrl As New LiteralControl("File Name:")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3868, 10, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' File Name caption, hidden like lblWinFileName. Until both are made visible, this row
        ''' renders only its empty cells.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControllblWin() As Label
            Dim ctrl As New Label()
            Me.lblWin = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblWin"
            ctrl.Visible = False
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control20())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3814, 76, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Ends the caption cell and opens the value cell for lblWinFileName.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control21() As LiteralControl
            Dim ctrl As New LiteralControl("</TD>" & vbCrLf & _
                StrDup(10, vbTab) & "<TD>" & vbCrLf & _
                StrDup(11, vbTab))
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3890, 34, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' File name value label, hidden and without Text at build time.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControllblWinFileName() As Label
            Dim ctrl As New Label()
            Me.lblWinFileName = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblWinFileName"
            ctrl.Visible = False
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3924, 74, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the file name row and opens the Created On row with a plain HTML caption.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control22() As LiteralControl
            Dim ctrl As New LiteralControl("</TD>" & vbCrLf & _
                StrDup(9, vbTab) & "</TR>" & vbCrLf & _
                StrDup(9, vbTab) & "<TR>" & vbCrLf & _
                StrDup(10, vbTab) & "<TD align=""right""><LABEL>Created On:</LABEL></TD>" & vbCrLf & _
                StrDup(10, vbTab) & "<TD>" & vbCrLf & _
                StrDup(11, vbTab))
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3998, 126, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Created On value label, empty until code fills it.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControllblCreatedOn() As Label
            Dim ctrl As New Label()
            Me.lblCreatedOn = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblCreatedOn"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4124, 56, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the Created On row and opens the Last Modified On row.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control23() As LiteralControl
            Dim ctrl As New LiteralControl("</TD>" & vbCrLf & _
                StrDup(9, vbTab) & "</TR>" & vbCrLf & _
                StrDup(9, vbTab) & "<TR>" & vbCrLf & _
                StrDup(10, vbTab) & "<TD align=""right""><LABEL>Last Modified On:</LABEL></TD>" & vbCrLf & _
                StrDup(10, vbTab) & "<TD>" & vbCrLf & _
                StrDup(11, vbTab))
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4180, 132, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Last modified value label, empty at build time.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControllblModifiedOn() As Label
            Dim ctrl As New Label()
            Me.lblModifiedOn = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblModifiedOn"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4312, 57, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the modified row and opens the Owner row, whose value cell receives ddlUsers.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control24() As LiteralControl
            Dim ctrl As New LiteralControl("</TD>" & vbCrLf & _
                StrDup(9, vbTab) & "</TR>" & vbCrLf & _
                StrDup(9, vbTab) & "<TR>" & vbCrLf & _
                StrDup(10, vbTab) & "<TD align=""right""><LABEL>Owner:</LABEL></TD>" & vbCrLf & _
                StrDup(10, vbTab) & "<TD>" & vbCrLf & _
                StrDup(11, vbTab))
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4369, 121, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Owner list. It is built with no items, so it offers no choice until entries are bound or
        ''' added to it.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlddlUsers() As DropDownList
            Dim ctrl As New DropDownList()
            Me.ddlUsers = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ddlUsers"
            ctrl.CssClass = "ValrorixTextbox"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4490, 90, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the Owner row and opens the Document Type row.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control25() As LiteralControl
            Dim ctrl As New LiteralControl("</TD>" & vbCrLf & _
                StrDup(9, vbTab) & "</TR>" & vbCrLf & _
                StrDup(9, vbTab) & "<TR>" & vbCrLf & _
                StrDup(10, vbTab) & "<TD align=""right""><LABEL>Document Type:</LABEL></TD>" & vbCrLf & _
                StrDup(10, vbTab) & "<TD>" & vbCrLf & _
                StrDup(11, vbTab))
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4580, 129, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Document type list at 90% of its cell. Like ddlUsers, it has no items at build time.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlddlDocType() As DropDownList
            Dim ctrl As New DropDownList()
            Me.ddlDocType = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ddlDocType"
            ctrl.Width = New Unit(90, UnitType.Percentage)
            ctrl.CssClass = "ValrorixTextbox"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4709, 104, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Opens a centered row spanning both columns for the two checkboxes.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control26() As LiteralControl
            Dim ctrl As New LiteralControl("</TD>" & vbCrLf & _
                StrDup(9, vbTab) & "</TR>" & vbCrLf & _
                StrDup(9, vbTab) & "<TR>" & vbCrLf & _
                StrDup(10, vbTab) & "<TD align=""center"" colSpan=""2"">" & vbCrLf & _
                StrDup(11, vbTab))
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4813, 92, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Template checkbox, checked by default. Each checkbox is 48% wide, so the pair takes 96%
        ''' and fits side by side in the spanning cell. TextAlign Left puts the caption before the
        ''' box.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlcbTemplate() As CheckBox
            Dim ctrl As New CheckBox()
            Me.cbTemplate = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cbTemplate"
            ctrl.Text = "Template"
            ctrl.Checked = True
            ctrl.TextAlign = TextAlign.Left
            ctrl.Width = New Unit(48, UnitType.Percentage)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4905, 120, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Whitespace between the two checkboxes; HTML renders it as a single space.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control27() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(11, vbTab))
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5025, 13, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Private checkbox, unchecked by default, with the same width and caption placement as
        ''' cbTemplate.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlcbPrivate() As CheckBox
            Dim ctrl As New CheckBox()
            Me.cbPrivate = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cbPrivate"
            ctrl.Text = "Private"
            ctrl.Checked = False
            ctrl.TextAlign = TextAlign.Left
            ctrl.Width = New Unit(48, UnitType.Percentage)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5038, 119, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the checkbox row and opens the centered button row.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control28() As LiteralControl
            Dim ctrl As New LiteralControl("</TD>" & vbCrLf & _
                StrDup(9, vbTab) & "</TR>" & vbCrLf & _
                StrDup(9, vbTab) & "<TR>" & vbCrLf & _
                StrDup(10, vbTab) & "<TD align=""center"" colSpan=""2"">" & StrDup(11, vbTab) & vbCrLf & _
                StrDup(11, vbTab))
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5157, 103, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Save &amp; Edit Document button, 150 px wide to fit its longer caption. CausesValidation
        ''' keeps its default of True, so both description validators run on a click. Server code
        ''' reads the outcome through Page.IsValid.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtnSave() As Button
            Dim ctrl As New Button()
            Me.btnSave = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnSave"
            ctrl.Text = "Save & Edit Document"
            ctrl.Width = New Unit(150, UnitType.Pixel)
            ctrl.ToolTip = "Save & Edit HTML"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5260, 124, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control29() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(11, vbTab))
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5384, 13, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Save &amp; Exit button, 80 px. It validates the description just like btnSave.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtnGrid() As Button
            Dim ctrl As New Button()
            Me.btnGrid = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnGrid"
            ctrl.Text = "Save & Exit"
            ctrl.Width = New Unit(80, UnitType.Pixel)
            ctrl.ToolTip = "Save & Return to Grid"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5397, 119, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control30() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(11, vbTab))
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5516, 13, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Cancel button. CausesValidation False makes it post back without running the validators,
        ''' so it works even when the description is empty or has disallowed characters.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtnCancel() As Button
            Dim ctrl As New Button()
            Me.btnCancel = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnCancel"
            ctrl.Text = "Cancel"
            ctrl.Width = New Unit(80, UnitType.Pixel)
            ctrl.ToolTip = "Cancel & Return to Grid"
            ctrl.CausesValidation = False
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5529, 156, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the button row and the details table that __BuildControl__control16 opened.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control31() As LiteralControl
            Dim ctrl As New LiteralControl("</TD>" & vbCrLf & vbCrLf & _
                StrDup(9, vbTab) & "</TR>" & vbCrLf & _
                StrDup(8, vbTab) & "</TABLE>" & vbCrLf & _
                StrDup(7, vbTab))
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5685, 50, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Save panel, 400 px wide with an outset border, visible by default. Its children
        ''' alternate strictly: an HTML fragment, a control, another fragment, and so on, starting
        ''' and ending with a fragment. The fragments open and close the table cells around each
        ''' control, so moving or dropping one call misnests the table.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlpnlSave() As Panel
            Dim ctrl As New Panel()
            Me.pnlSave = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "pnlSave"
            ctrl.BorderStyle = BorderStyle.Outset
            ctrl.Width = New Unit(400, UnitType.Pixel)
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control16())
            parser.AddParsedSubObject(Me.__BuildControltxtbDocDesc())
            parser.AddParsedSubObject(Me.__BuildControl__control17())
            parser.AddParsedSubObject(Me.__BuildControlRegDocDesc())
            parser.AddParsedSubObject(Me.__BuildControl__control18())
            parser.AddParsedSubObject(Me.__BuildControlreqDocDesc())
            parser.AddParsedSubObject(Me.__BuildControl__control19())
            parser.AddParsedSubObject(Me.__BuildControllblWin())
            parser.AddParsedSubObject(Me.__BuildControl__control21())
            parser.AddParsedSubObject(Me.__BuildControllblWinFileName())
            parser.AddParsedSubObject(Me.__BuildControl__control22())
            parser.AddParsedSubObject(Me.__BuildControllblCreatedOn())
            parser.AddParsedSubObject(Me.__BuildControl__control23())
            parser.AddParsedSubObject(Me.__BuildControllblModifiedOn())
            parser.AddParsedSubObject(Me.__BuildControl__control24())
            parser.AddParsedSubObject(Me.__BuildControlddlUsers())
            parser.AddParsedSubObject(Me.__BuildControl__control25())
            parser.AddParsedSubObject(Me.__BuildControlddlDocType())
            parser.AddParsedSubObject(Me.__BuildControl__control26())
            parser.AddParsedSubObject(Me.__BuildControlcbTemplate())
            parser.AddParsedSubObject(Me.__BuildControl__control27())
            parser.AddParsedSubObject(Me.__BuildControlcbPrivate())
            parser.AddParsedSubObject(Me.__BuildControl__control28())
            parser.AddParsedSubObject(Me.__BuildControlbtnSave())
            parser.AddParsedSubObject(Me.__BuildControl__control29())
            parser.AddParsedSubObject(Me.__BuildControlbtnGrid())
            parser.AddParsedSubObject(Me.__BuildControl__control30())
            parser.AddParsedSubObject(Me.__BuildControlbtnCancel())
            parser.AddParsedSubObject(Me.__BuildControl__control31())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2753, 2994, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the row holding pnlSave and opens the next full-width row, whose colspan-2 cell
        ''' receives pnlPinedit.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control32() As LiteralControl
            Dim ctrl As New LiteralControl("</td>" & vbCrLf & _
                StrDup(5, vbTab) & "</tr>" & vbCrLf & _
                StrDup(5, vbTab) & "<TR width=""100%"">" & vbCrLf & _
                StrDup(6, vbTab) & "<td>&nbsp;</td>" & vbCrLf & _
                StrDup(6, vbTab) & "<TD colSpan=""2"">")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5747, 88, True})
            Return ctrl
        End Function

#End Region

#Region " Editor panel "

        ''' <summary>
        ''' Opens the editor's 600-high table and a left-aligned first cell for cbShowTools.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control33() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & _
                StrDup(8, vbTab) & "<TABLE height=""600"" cellSpacing=""0"" cellPadding=""0"" width=""100%"" border=""0"">" & vbCrLf & _
                StrDup(9, vbTab) & "<TR>" & vbCrLf & _
                StrDup(10, vbTab) & "<TD align=""left"">" & vbCrLf & _
                StrDup(11, vbTab))
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5893, 143, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Show All Tools checkbox, unchecked at first. AutoPostBack submits the form as soon as
        ''' the box changes, rather than waiting for a button, so the server sees the new Checked
        ''' value on that same postback.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlcbShowTools() As CheckBox
            Dim ctrl As New CheckBox()
            Me.cbShowTools = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cbShowTools"
            ctrl.Text = "Show All Tools"
            ctrl.CssClass = "ValroRixText"
            ctrl.Checked = False
            ctrl.AutoPostBack = True
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6036, 153, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the checkbox cell and opens a right-aligned cell, padded with two non-breaking
        ''' spaces, for lblLetterName.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control34() As LiteralControl
            Dim ctrl As New LiteralControl("</TD>" & vbCrLf & _
                StrDup(10, vbTab) & "<TD align=""right"">&nbsp;&nbsp;" & vbCrLf & _
                StrDup(11, vbTab))
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6189, 60, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Letter name label, empty at build time.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControllblLetterName() As Label
            Dim ctrl As New Label()
            Me.lblLetterName = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblLetterName"
            ctrl.CssClass = "ValroRixText"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6249, 78, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the first row and opens the row whose only cell is the server-side tdToolbar.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control35() As LiteralControl
            Dim ctrl As New LiteralControl("</TD>" & vbCrLf & _
                StrDup(9, vbTab) & "</TR>" & vbCrLf & _
                StrDup(9, vbTab) & "<TR>" & vbCrLf & _
                StrDup(10, vbTab))
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6327, 48, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Whitespace placed before ToolbarTop inside tdToolbar.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control36() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & StrDup(11, vbTab))
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6446, 13, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Begin cap of the first editor toolbar.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control40() As Toolbars.Separator
            Dim ctrl As New Toolbars.Separator()
            ctrl.ImageUrl = "design/image/style3/tbbegin.gif"
            Return ctrl
        End Function

        ''' <summary>
        ''' Image menu entries. Value holds the key (INSERTLOC, INSERTWEB or INSERTSERVER), Text is
        ''' the caption shown, and ImageUrl the icon. None of the three starts Selected.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControllst32() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst32 = ctrl
            ctrl.Text = "Insert local image"
            ctrl.Value = "INSERTLOC"
            ctrl.Selected = False
            ctrl.ImageUrl = "design/image/style3/computer.gif"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst32"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControllst33() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst33 = ctrl
            ctrl.Text = "Insert web image"
            ctrl.Value = "INSERTWEB"
            ctrl.Selected = False
            ctrl.ImageUrl = "design/image/style3/world.gif"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst33"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControllst34() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst34 = ctrl
            ctrl.Text = "Insert server image"
            ctrl.Value = "INSERTSERVER"
            ctrl.Selected = False
            ctrl.ImageUrl = "design/image/style3/server.gif"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst34"
            Return ctrl
        End Function

        ''' <summary>
        ''' Fills the image menu in the order local, web, server.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control41(ByVal __ctrl As Toolbars.ListItemCollection)
            __ctrl.Add(Me.__BuildControllst32())
            __ctrl.Add(Me.__BuildControllst33())
            __ctrl.Add(Me.__BuildControllst34())
        End Sub

        ''' <summary>
        ''' Image menu button. ImageUrl and Action are set through its Button view, and ImageUrl2 is
        ''' the selector arrow. This item carries its own Action, onImageClicked, instead of the Tag
        ''' used by plain buttons. PopupWidth 160 sizes the list of three entries.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlmnu17() As Toolbars.MenuButton
            Dim ctrl As New Toolbars.MenuButton()
            Me.mnu17 = ctrl
            ctrl.ImageUrl2 = "design/image/style3/selector.gif"
            DirectCast(ctrl, Toolbars.Button).ImageUrl = "design/image/style3/image.gif"
            ctrl.Update = True
            DirectCast(ctrl, Toolbars.Button).Action = "onImageClicked"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "mnu17"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Image"
            ctrl.PopupWidth = "160"
            Me.__BuildControl__control41(ctrl.Items)
            Return ctrl
        End Function

        ''' <summary>
        ''' Spell button, Tag SPELL.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo1007() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo1007 = ctrl
            ctrl.ImageUrl = "design/image/style3/spell.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "SPELL"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo1007"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Spell"
            Return ctrl
        End Function

        ''' <summary>
        ''' Text snippet drop-down. It is built with no items and no Action; the three buttons after
        ''' it carry the snippet commands as the Tags TMADD, TMCREATE and TMREMOVE.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlTM() As Toolbars.DropDownList
            Dim ctrl As New Toolbars.DropDownList()
            Me.TM = ctrl
            ctrl.DisplayValue = CType(1, Toolbars.DropDownList.enDisplayValue)
            ctrl.Width = "100"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "TM"
            ctrl.PopupHeight = "100"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Text Snippets"
            ctrl.PopupWidth = "120"
            Return ctrl
        End Function

        ''' <summary>
        ''' Insert-snippet button, Tag TMADD.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn16083743812() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn16083743812 = ctrl
            ctrl.ImageUrl = "design/image/style3/tm_add.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "TMADD"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn16083743812"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Insert text snippet"
            Return ctrl
        End Function

        ''' <summary>
        ''' Create-snippet button, Tag TMCREATE.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn1314468406() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn1314468406 = ctrl
            ctrl.ImageUrl = "design/image/style3/tm_create.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "TMCREATE"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn1314468406"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Create text snippet"
            Return ctrl
        End Function

        ''' <summary>
        ''' Remove-snippet button, Tag TMREMOVE.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn1303866488() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn1303866488 = ctrl
            ctrl.ImageUrl = "design/image/style3/tm_remove.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "TMREMOVE"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn1303866488"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Remove text snippet"
            Return ctrl
        End Function

        ''' <summary>
        ''' Table button. It opens editor/popup/table2.html in a popup 120 wide and 132 high, and
        ''' names onCreateTable as its own Action.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlpop1339481142() As Toolbars.PopupButton
            Dim ctrl As New Toolbars.PopupButton()
            Me.pop1339481142 = ctrl
            DirectCast(ctrl, Toolbars.Button).ImageUrl = "design/image/style3/table.gif"
            ctrl.PopupUrl = "editor/popup/table2.html"
            DirectCast(ctrl, Toolbars.Button).Action = "onCreateTable"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "pop1339481142"
            ctrl.PopupHeight = "132"
            ctrl.PopupWidth = "120"
            Return ctrl
        End Function

        ''' <summary>
        ''' Table highlight button, Tag HIGHLIGHT.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn1426388719() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn1426388719 = ctrl
            ctrl.ImageUrl = "design/image/style3/tablehigh.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "HIGHLIGHT"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn1426388719"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Table Highlight"
            Return ctrl
        End Function

        ''' <summary>
        ''' Undo button, Tag UNDO; Redo follows with Tag REDO.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo1012() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo1012 = ctrl
            ctrl.ImageUrl = "design/image/style3/undo.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "UNDO"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo1012"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Undo"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo1013() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo1013 = ctrl
            ctrl.ImageUrl = "design/image/style3/redo.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "REDO"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo1013"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Redo"
            Return ctrl
        End Function

        ''' <summary>
        ''' Time button, Tag TIME; the Date button with Tag DATE follows.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo1016() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo1016 = ctrl
            ctrl.ImageUrl = "design/image/style3/time.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "TIME"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo1016"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Time"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo1017() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo1017 = ctrl
            ctrl.ImageUrl = "design/image/style3/date.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "DATE"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo1017"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Date"
            Return ctrl
        End Function

        ''' <summary>
        ''' Clipboard group: CUT, COPY, PASTE and PASTEWORD are added in that order.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo1008() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo1008 = ctrl
            ctrl.ImageUrl = "design/image/style3/cut.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "CUT"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo1008"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Cut"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo1009() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo1009 = ctrl
            ctrl.ImageUrl = "design/image/style3/copy.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "COPY"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo1009"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Copy"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo1010() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo1010 = ctrl
            ctrl.ImageUrl = "design/image/style3/paste.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "PASTE"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo1010"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Paste"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo1011() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo1011 = ctrl
            ctrl.ImageUrl = "design/image/style3/pasteword.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "PASTEWORD"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo1011"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Paste from Word"
            Return ctrl
        End Function

        ''' <summary>
        ''' Save-local button, Tag SAVELOCAL. It is a toolbar item, separate from the server-side
        ''' save buttons of the page.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn1035280531() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn1035280531 = ctrl
            ctrl.ImageUrl = "design/image/style3/savelocal.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "SAVELOCAL"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn1035280531"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Save local"
            Return ctrl
        End Function

        ''' <summary>
        ''' Search button, Tag SEARCH, with the tooltip Search/Replace.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo1005() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo1005 = ctrl
            ctrl.ImageUrl = "design/image/style3/search.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "SEARCH"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo1005"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Search/Replace"
            Return ctrl
        End Function

        ''' <summary>
        ''' Insert group: PAGEBREAK, PARAGRAPH and RULE follow in that order.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn572235210() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn572235210 = ctrl
            ctrl.ImageUrl = "design/image/style3/pagebreak.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "PAGEBREAK"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn572235210"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Insert Pagebreak"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn768496715() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn768496715 = ctrl
            ctrl.ImageUrl = "design/image/style3/paragraph.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "PARAGRAPH"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn768496715"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Insert Paragraph"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn730445013() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn730445013 = ctrl
            ctrl.ImageUrl = "design/image/style3/rule.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "RULE"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn730445013"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Insert Rule"
            Return ctrl
        End Function

        ''' <summary>
        ''' Special character popup. It loads editor/popup/char2.html in a box 78 wide and 86 high,
        ''' with Action onCharClicked.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlpop134272115() As Toolbars.PopupButton
            Dim ctrl As New Toolbars.PopupButton()
            Me.pop134272115 = ctrl
            DirectCast(ctrl, Toolbars.Button).ImageUrl = "design/image/style3/char.gif"
            ctrl.PopupUrl = "editor/popup/char2.html"
            DirectCast(ctrl, Toolbars.Button).Action = "onCharClicked"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "pop134272115"
            ctrl.PopupHeight = "86"
            ctrl.PopupWidth = "78"
            Return ctrl
        End Function

        ''' <summary>
        ''' Editable toggle button, Tag EDITABLE, with the tooltip Set NON Editable.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn649866887() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn649866887 = ctrl
            ctrl.ImageUrl = "design/image/style3/edit.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "EDITABLE"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn649866887"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Set NON Editable"
            Return ctrl
        End Function

        ''' <summary>
        ''' Help button, Tag HELP; the tbend separator added after it closes the first toolbar.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo1018() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo1018 = ctrl
            ctrl.ImageUrl = "design/image/style3/help.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "HELP"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo1018"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Help"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control42() As Toolbars.Separator
            Dim ctrl As New Toolbars.Separator()
            ctrl.ImageUrl = "design/image/style3/tbend.gif"
            Return ctrl
        End Function

        ''' <summary>
        ''' Left-to-right order of the first editor toolbar: 26 entries, including the begin and end
        ''' caps. The Add order alone sets the display order.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control39(ByVal __ctrl As Toolbars.ToolbarObjectCollection)
            __ctrl.Add(Me.__BuildControl__control40())
            __ctrl.Add(Me.__BuildControlmnu17())
            __ctrl.Add(Me.__BuildControltbo1007())
            __ctrl.Add(Me.__BuildControlTM())
            __ctrl.Add(Me.__BuildControlbtn16083743812())
            __ctrl.Add(Me.__BuildControlbtn1314468406())
            __ctrl.Add(Me.__BuildControlbtn1303866488())
            __ctrl.Add(Me.__BuildControlpop1339481142())
            __ctrl.Add(Me.__BuildControlbtn1426388719())
            __ctrl.Add(Me.__BuildControltbo1012())
            __ctrl.Add(Me.__BuildControltbo1013())
            __ctrl.Add(Me.__BuildControltbo1016())
            __ctrl.Add(Me.__BuildControltbo1017())
            __ctrl.Add(Me.__BuildControltbo1008())
            __ctrl.Add(Me.__BuildControltbo1009())
            __ctrl.Add(Me.__BuildControltbo1010())
            __ctrl.Add(Me.__BuildControltbo1011())
            __ctrl.Add(Me.__BuildControlbtn1035280531())
            __ctrl.Add(Me.__BuildControltbo1005())
            __ctrl.Add(Me.__BuildControlbtn572235210())
            __ctrl.Add(Me.__BuildControlbtn768496715())
            __ctrl.Add(Me.__BuildControlbtn730445013())
            __ctrl.Add(Me.__BuildControlpop134272115())
            __ctrl.Add(Me.__BuildControlbtn649866887())
            __ctrl.Add(Me.__BuildControltbo1018())
            __ctrl.Add(Me.__BuildControl__control42())
        End Sub

        ''' <summary>
        ''' First of the three toolbars inside ToolbarTop. Its Action onToolbarButtonClick is the
        ''' same as that of the other two.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control38() As Toolbars.Toolbar
            Dim ctrl As New Toolbars.Toolbar()
            ctrl.Action = "onToolbarButtonClick"
            Me.__BuildControl__control39(ctrl.Items)
            Return ctrl
        End Function

        ''' <summary>
        ''' Begin cap of the second toolbar, which inserts form elements.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control45() As Toolbars.Separator
            Dim ctrl As New Toolbars.Separator()
            ctrl.ImageUrl = "design/image/style3/tbbegin.gif"
            Return ctrl
        End Function

        ''' <summary>
        ''' Form element buttons follow in this order: FORM, LABEL, BUTTON, INPUT, CHECK, OPTION,
        ''' COMBO, LISTBOX, AREA, HIDDEN, DIV, IFRAME and POSITION, each with its own image.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn1009037523() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn1009037523 = ctrl
            ctrl.ImageUrl = "design/image/style3/form.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "FORM"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn1009037523"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Insert Form"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn1608374381() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn1608374381 = ctrl
            ctrl.ImageUrl = "design/image/style3/label.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "LABEL"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn1608374381"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Insert Label"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn1547169697() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn1547169697 = ctrl
            ctrl.ImageUrl = "design/image/style3/button.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "BUTTON"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn1547169697"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Insert Button"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn1946951753() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn1946951753 = ctrl
            ctrl.ImageUrl = "design/image/style3/input.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "INPUT"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn1946951753"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Insert Input"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn16083743813() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn16083743813 = ctrl
            ctrl.ImageUrl = "design/image/style3/checkbox.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "CHECK"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn16083743813"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Insert Checkbox"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn991050889() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn991050889 = ctrl
            ctrl.ImageUrl = "design/image/style3/radio.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "OPTION"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn991050889"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Insert Radio"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn1594976373() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn1594976373 = ctrl
            ctrl.ImageUrl = "design/image/style3/combobox.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "COMBO"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn1594976373"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Insert Combo"
            Return ctrl
        End Function

        ''' <summary>
        ''' The LISTBOX button is the only form element button here set without a ToolTip.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn1763477635() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn1763477635 = ctrl
            ctrl.ImageUrl = "design/image/style3/listbox.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "LISTBOX"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn1763477635"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn1748108179() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn1748108179 = ctrl
            ctrl.ImageUrl = "design/image/style3/textarea.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "AREA"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn1748108179"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Insert Textarea"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn935538992() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn935538992 = ctrl
            ctrl.ImageUrl = "design/image/style3/hidden.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "HIDDEN"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn935538992"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Insert Hidden Field"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn213460005() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn213460005 = ctrl
            ctrl.ImageUrl = "design/image/style3/div.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "DIV"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn213460005"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Insert Container"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn568461419() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn568461419 = ctrl
            ctrl.ImageUrl = "design/image/style3/iframe.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "IFRAME"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn568461419"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Insert IFRAME"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn1083903260() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn1083903260 = ctrl
            ctrl.ImageUrl = "design/image/style3/position.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "POSITION"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn1083903260"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Absolute Position"
            Return ctrl
        End Function

        ''' <summary>
        ''' Cleaner menu entries: RMSTYLE, RMFORMAT, RMEMPTY and RMWORD. Remove style/class is the
        ''' only one that starts Selected.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControllst273301603() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst273301603 = ctrl
            ctrl.Text = "Remove style/class"
            ctrl.Value = "RMSTYLE"
            ctrl.Selected = True
            ctrl.ImageUrl = "design/image/style3/removestyle.gif"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst273301603"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControllst888719145() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst888719145 = ctrl
            ctrl.Text = "Remove formatting"
            ctrl.Value = "RMFORMAT"
            ctrl.Selected = False
            ctrl.ImageUrl = "design/image/style3/removeformat.gif"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst888719145"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControllst1306144477() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst1306144477 = ctrl
            ctrl.Text = "Remove empty tags"
            ctrl.Value = "RMEMPTY"
            ctrl.Selected = False
            ctrl.ImageUrl = "design/image/style3/removetag.gif"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst1306144477"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControllst958402109() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst958402109 = ctrl
            ctrl.Text = "Remove Word specific"
            ctrl.Value = "RMWORD"
            ctrl.Selected = False
            ctrl.ImageUrl = "design/image/style3/removeword.gif"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst958402109"
            Return ctrl
        End Function

        ''' <summary>
        ''' Fills the cleaner menu with its four entries.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control46(ByVal __ctrl As Toolbars.ListItemCollection)
            __ctrl.Add(Me.__BuildControllst273301603())
            __ctrl.Add(Me.__BuildControllst888719145())
            __ctrl.Add(Me.__BuildControllst1306144477())
            __ctrl.Add(Me.__BuildControllst958402109())
        End Sub

        ''' <summary>
        ''' Cleaner menu button with its own Action, onCleanerClicked. PopupWidth 170 fits the
        ''' longest caption.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlmnu1305071256() As Toolbars.MenuButton
            Dim ctrl As New Toolbars.MenuButton()
            Me.mnu1305071256 = ctrl
            ctrl.ImageUrl2 = "design/image/style3/selector.gif"
            ctrl.Update = True
            DirectCast(ctrl, Toolbars.Button).Action = "onCleanerClicked"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "mnu1305071256"
            ctrl.PopupWidth = "170"
            Me.__BuildControl__control46(ctrl.Items)
            Return ctrl
        End Function

        ''' <summary>
        ''' Tag RETURN here is the same string used by tboReturn in the header. The two belong to
        ''' different pinToolbar controls, whose toolbars have different Action names.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn716385891() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn716385891 = ctrl
            ctrl.ImageUrl = "design/image/style3/bron.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "RETURN"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn716385891"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "RETURN mode"
            Return ctrl
        End Function

        ''' <summary>
        ''' Select all button, Tag SELECTALL.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn675570998() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn675570998 = ctrl
            ctrl.ImageUrl = "design/image/style3/selectall.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "SELECTALL"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn675570998"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Select All"
            Return ctrl
        End Function

        ''' <summary>
        ''' Spacer 2 wide with no background, placed between Select All and the zoom list.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control47() As Toolbars.Distance
            Dim ctrl As New Toolbars.Distance()
            ctrl.UseBackground = False
            ctrl.Width = "2"
            Return ctrl
        End Function

        ''' <summary>
        ''' Zoom entries: Text and Value are the same percentage string, from 10% to 200%.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControllst66793794() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst66793794 = ctrl
            ctrl.Text = "10%"
            ctrl.Value = "10%"
            ctrl.Selected = False
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst66793794"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControllst926546780() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst926546780 = ctrl
            ctrl.Text = "50%"
            ctrl.Value = "50%"
            ctrl.Selected = False
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst926546780"
            Return ctrl
        End Function

        ''' <summary>
        ''' 100% is the only zoom entry marked Selected.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControllst965799081() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst965799081 = ctrl
            ctrl.Text = "100%"
            ctrl.Value = "100%"
            ctrl.Selected = True
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst965799081"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControllst721463637() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst721463637 = ctrl
            ctrl.Text = "150%"
            ctrl.Value = "150%"
            ctrl.Selected = False
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst721463637"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControllst1502712021() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst1502712021 = ctrl
            ctrl.Text = "200%"
            ctrl.Value = "200%"
            ctrl.Selected = False
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst1502712021"
            Return ctrl
        End Function

        ''' <summary>
        ''' Adds the zoom steps in ascending order: 10, 50, 100, 150, 200.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control48(ByVal __ctrl As Toolbars.ListItemCollection)
            __ctrl.Add(Me.__BuildControllst66793794())
            __ctrl.Add(Me.__BuildControllst926546780())
            __ctrl.Add(Me.__BuildControllst965799081())
            __ctrl.Add(Me.__BuildControllst721463637())
            __ctrl.Add(Me.__BuildControllst1502712021())
        End Sub

        ''' <summary>
        ''' Zoom drop-down, 45 wide, with Action onZoomClicked. DisplayValue is cast from 1, the
        ''' same value used for STYLE and TM.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlcmb806826516() As Toolbars.DropDownList
            Dim ctrl As New Toolbars.DropDownList()
            Me.cmb806826516 = ctrl
            ctrl.DisplayValue = CType(1, Toolbars.DropDownList.enDisplayValue)
            ctrl.Width = "45"
            ctrl.Action = "onZoomClicked"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "cmb806826516"
            ctrl.PopupHeight = "120"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Zoom"
            ctrl.PopupWidth = "40"
            Me.__BuildControl__control48(ctrl.Items)
            Return ctrl
        End Function

        ''' <summary>
        ''' Link button, Tag LINK; Anchor and Marquee buttons follow.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo1014() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo1014 = ctrl
            ctrl.ImageUrl = "design/image/style3/link.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "LINK"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo1014"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Link"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo1015() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo1015 = ctrl
            ctrl.ImageUrl = "design/image/style3/anchor.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "ANCHOR"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo1015"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Anchor"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlbtn581056848() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.btn581056848 = ctrl
            ctrl.ImageUrl = "design/image/style3/marquee.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "MARQUEE"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "btn581056848"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Insert Marquee"
            Return ctrl
        End Function

        ''' <summary>
        ''' Text color button. ImageUrl and ToolTip belong to its main part, while ImageUrl2 and
        ''' Tooltip2 belong to the selector arrow. Its own Action is onChangeTextColor.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlcol38() As Toolbars.ColorButton
            Dim ctrl As New Toolbars.ColorButton()
            Me.col38 = ctrl
            ctrl.ImageUrl2 = "design/image/style3/selector.gif"
            DirectCast(ctrl, Toolbars.Button).ImageUrl = "design/image/style3/color.gif"
            DirectCast(ctrl, Toolbars.Button).Action = "onChangeTextColor"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "col38"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Choose color"
            ctrl.Tooltip2 = "Select color"
            Return ctrl
        End Function

        ''' <summary>
        ''' Background color button, the same as col38 except for its image, Id and Action
        ''' onChangeBackgroundColor.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlcol39() As Toolbars.ColorButton
            Dim ctrl As New Toolbars.ColorButton()
            Me.col39 = ctrl
            ctrl.ImageUrl2 = "design/image/style3/selector.gif"
            DirectCast(ctrl, Toolbars.Button).ImageUrl = "design/image/style3/backcolor.gif"
            DirectCast(ctrl, Toolbars.Button).Action = "onChangeBackgroundColor"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "col39"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Choose color"
            ctrl.Tooltip2 = "Select color"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control49() As Toolbars.Separator
            Dim ctrl As New Toolbars.Separator()
            ctrl.ImageUrl = "design/image/style3/tbend.gif"
            Return ctrl
        End Function

        ''' <summary>
        ''' Left-to-right order of the second editor toolbar: 25 entries, including the caps and the
        ''' spacer.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control44(ByVal __ctrl As Toolbars.ToolbarObjectCollection)
            __ctrl.Add(Me.__BuildControl__control45())
            __ctrl.Add(Me.__BuildControlbtn1009037523())
            __ctrl.Add(Me.__BuildControlbtn1608374381())
            __ctrl.Add(Me.__BuildControlbtn1547169697())
            __ctrl.Add(Me.__BuildControlbtn1946951753())
            __ctrl.Add(Me.__BuildControlbtn16083743813())
            __ctrl.Add(Me.__BuildControlbtn991050889())
            __ctrl.Add(Me.__BuildControlbtn1594976373())
            __ctrl.Add(Me.__BuildControlbtn1763477635())
            __ctrl.Add(Me.__BuildControlbtn1748108179())
            __ctrl.Add(Me.__BuildControlbtn935538992())
            __ctrl.Add(Me.__BuildControlbtn213460005())
            __ctrl.Add(Me.__BuildControlbtn568461419())
            __ctrl.Add(Me.__BuildControlbtn1083903260())
            __ctrl.Add(Me.__BuildControlmnu1305071256())
            __ctrl.Add(Me.__BuildControlbtn716385891())
            __ctrl.Add(Me.__BuildControlbtn675570998())
            __ctrl.Add(Me.__BuildControl__control47())
            __ctrl.Add(Me.__BuildControlcmb806826516())
            __ctrl.Add(Me.__BuildControltbo1014())
            __ctrl.Add(Me.__BuildControltbo1015())
            __ctrl.Add(Me.__BuildControlbtn581056848())
            __ctrl.Add(Me.__BuildControlcol38())
            __ctrl.Add(Me.__BuildControlcol39())
            __ctrl.Add(Me.__BuildControl__control49())
        End Sub

        ''' <summary>
        ''' Second toolbar inside ToolbarTop, with the same Action as the first.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control43() As Toolbars.Toolbar
            Dim ctrl As New Toolbars.Toolbar()
            ctrl.Action = "onToolbarButtonClick"
            Me.__BuildControl__control44(ctrl.Items)
            Return ctrl
        End Function

        ''' <summary>
        ''' Begin cap of the third toolbar, which handles text formatting.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control52() As Toolbars.Separator
            Dim ctrl As New Toolbars.Separator()
            ctrl.ImageUrl = "design/image/style3/tbbegin.gif"
            Return ctrl
        End Function

        ''' <summary>
        ''' Standard is the only style entry and starts Selected.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControllst1() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst1 = ctrl
            ctrl.Text = "Standard"
            ctrl.Value = "Standard"
            ctrl.Selected = True
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control53(ByVal __ctrl As Toolbars.ListItemCollection)
            __ctrl.Add(Me.__BuildControllst1())
        End Sub

        ''' <summary>
        ''' Style list, 100 wide, with its one entry and Action onStyleComboChanged.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlSTYLE() As Toolbars.DropDownList
            Dim ctrl As New Toolbars.DropDownList()
            Me.STYLE = ctrl
            ctrl.DisplayValue = CType(1, Toolbars.DropDownList.enDisplayValue)
            ctrl.Width = "100"
            ctrl.Action = "onStyleComboChanged"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "STYLE"
            ctrl.PopupHeight = "100"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Styles"
            ctrl.PopupWidth = "120"
            Me.__BuildControl__control53(ctrl.Items)
            Return ctrl
        End Function

        ''' <summary>
        ''' Format entries. Text is an HTML sample of the block, Value the opening tag to apply
        ''' (such as &lt;h1&gt;), and Tag the plain name. Normal breaks the pattern: its Value is
        ''' NORMAL rather than a tag.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControllst663834352() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst663834352 = ctrl
            ctrl.Text = "Normal"
            ctrl.Value = "NORMAL"
            ctrl.Selected = True
            DirectCast(ctrl, Toolbars.ListItemObject).Tag = "Normal"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst663834352"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControllst3() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst3 = ctrl
            ctrl.Text = "<h1>Heading 1</h1>"
            ctrl.Value = "<h1>"
            ctrl.Selected = False
            DirectCast(ctrl, Toolbars.ListItemObject).Tag = "Heading 1"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst3"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControllst4() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst4 = ctrl
            ctrl.Text = "<h2>Heading 2</h2>"
            ctrl.Value = "<h2>"
            ctrl.Selected = False
            DirectCast(ctrl, Toolbars.ListItemObject).Tag = "Heading 2"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst4"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControllst5() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst5 = ctrl
            ctrl.Text = "<h3>Heading 3</h3>"
            ctrl.Value = "<h3>"
            ctrl.Selected = False
            DirectCast(ctrl, Toolbars.ListItemObject).Tag = "Heading 3"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst5"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControllst6() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst6 = ctrl
            ctrl.Text = "<h4>Heading 4</h4>"
            ctrl.Value = "<h4>"
            ctrl.Selected = False
            DirectCast(ctrl, Toolbars.ListItemObject).Tag = "Heading 4"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst6"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControllst7() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst7 = ctrl
            ctrl.Text = "<h5>Heading 5</h5>"
            ctrl.Value = "<h5>"
            ctrl.Selected = False
            DirectCast(ctrl, Toolbars.ListItemObject).Tag = "Heading 5"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst7"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControllst8() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst8 = ctrl
            ctrl.Text = "<h6>Heading 6</h6>"
            ctrl.Value = "<h6>"
            ctrl.Selected = False
            DirectCast(ctrl, Toolbars.ListItemObject).Tag = "Heading 6"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst8"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControllst1498896576() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst1498896576 = ctrl
            ctrl.Text = "<address>Address</address>"
            ctrl.Value = "<address>"
            ctrl.Selected = False
            DirectCast(ctrl, Toolbars.ListItemObject).Tag = "Address"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst1498896576"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControllst512970238() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst512970238 = ctrl
            ctrl.Text = "<dir>Directory List</dir>"
            ctrl.Value = "<dir>"
            ctrl.Selected = False
            DirectCast(ctrl, Toolbars.ListItemObject).Tag = "Directory List"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst512970238"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControllst2101664657() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst2101664657 = ctrl
            ctrl.Text = "<pre>Formatted</pre>"
            ctrl.Value = "<pre>"
            ctrl.Selected = False
            DirectCast(ctrl, Toolbars.ListItemObject).Tag = "Formatted"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst2101664657"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControllst5280983() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst5280983 = ctrl
            ctrl.Text = "<menu>Menu List</menu>"
            ctrl.Value = "<menu>"
            ctrl.Selected = False
            DirectCast(ctrl, Toolbars.ListItemObject).Tag = "Menu List"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst5280983"
            Return ctrl
        End Function

        ''' <summary>
        ''' Adds the eleven format entries: Normal, six headings, then Address, Directory List,
        ''' Formatted and Menu List.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control54(ByVal __ctrl As Toolbars.ListItemCollection)
            __ctrl.Add(Me.__BuildControllst663834352())
            __ctrl.Add(Me.__BuildControllst3())
            __ctrl.Add(Me.__BuildControllst4())
            __ctrl.Add(Me.__BuildControllst5())
            __ctrl.Add(Me.__BuildControllst6())
            __ctrl.Add(Me.__BuildControllst7())
            __ctrl.Add(Me.__BuildControllst8())
            __ctrl.Add(Me.__BuildControllst1498896576())
            __ctrl.Add(Me.__BuildControllst512970238())
            __ctrl.Add(Me.__BuildControllst2101664657())
            __ctrl.Add(Me.__BuildControllst5280983())
        End Sub

        ''' <summary>
        ''' Format list, 80 wide, with a 200-wide popup so the HTML samples fit. Its DisplayValue is
        ''' cast from 2, whereas STYLE and the zoom list use 1.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlFORMAT() As Toolbars.DropDownList
            Dim ctrl As New Toolbars.DropDownList()
            Me.FORMAT = ctrl
            ctrl.DisplayValue = CType(2, Toolbars.DropDownList.enDisplayValue)
            ctrl.Width = "80"
            ctrl.Action = "onFormatComboChanged"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "FORMAT"
            ctrl.PopupHeight = "120"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Format"
            ctrl.PopupWidth = "200"
            Me.__BuildControl__control54(ctrl.Items)
            Return ctrl
        End Function

        ''' <summary>
        ''' Font entries. Text shows the name in its own face and marks it unselectable, and Value
        ''' is the face name. Arial starts Selected.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlL1() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.L1 = ctrl
            ctrl.Text = "<FONT unselectable='ON'  face='Arial'>Arial</font>"
            ctrl.Value = "Arial"
            ctrl.Selected = True
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "L1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlL2() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.L2 = ctrl
            ctrl.Text = "<FONT  unselectable='ON'  face='Courier'>Courier</font>"
            ctrl.Value = "Courier"
            ctrl.Selected = False
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "L2"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlL3() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.L3 = ctrl
            ctrl.Text = "<FONT  unselectable='ON'  face='Courier New'>Courier New</font>"
            ctrl.Value = "Courier New"
            ctrl.Selected = False
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "L3"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlL4() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.L4 = ctrl
            ctrl.Text = "<FONT  unselectable='ON'  face='Tahoma'>Tahoma</font>"
            ctrl.Value = "Tahoma"
            ctrl.Selected = False
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "L4"
            Return ctrl
        End Function

        ''' <summary>
        ''' Times New Roman differs: its Text shows Times New Roman but its Value is Times, so
        ''' choosing it yields Times.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlL5() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.L5 = ctrl
            ctrl.Text = "<FONT  unselectable='ON'  face='Times New Roman'>Times New Roman</font>"
            ctrl.Value = "Times"
            ctrl.Selected = False
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "L5"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control55(ByVal __ctrl As Toolbars.ListItemCollection)
            __ctrl.Add(Me.__BuildControlL1())
            __ctrl.Add(Me.__BuildControlL2())
            __ctrl.Add(Me.__BuildControlL3())
            __ctrl.Add(Me.__BuildControlL4())
            __ctrl.Add(Me.__BuildControlL5())
        End Sub

        ''' <summary>
        ''' Font list, 114 wide, with Action onFontComboChanged. Its DisplayValue is cast from 0.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlFONT() As Toolbars.DropDownList
            Dim ctrl As New Toolbars.DropDownList()
            Me.FONT = ctrl
            ctrl.DisplayValue = CType(0, Toolbars.DropDownList.enDisplayValue)
            ctrl.Width = "114"
            ctrl.Action = "onFontComboChanged"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "FONT"
            ctrl.PopupHeight = "80"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Font"
            ctrl.PopupWidth = "120"
            Me.__BuildControl__control55(ctrl.Items)
            Return ctrl
        End Function

        ''' <summary>
        ''' Font size entries. Value is the HTML size attribute, 1 to 7; Tag and the visible text
        ''' give the displayed size. For example, picking the entry shown as 24 gives Value 5.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControllst9() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst9 = ctrl
            ctrl.Text = "<FONT unselectable='ON'  size=1>10</FONT>"
            ctrl.Value = "1"
            ctrl.Selected = True
            DirectCast(ctrl, Toolbars.ListItemObject).Tag = "10"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst9"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControllst10() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst10 = ctrl
            ctrl.Text = "<FONT unselectable='ON'  size=2>12</FONT>"
            ctrl.Value = "2"
            ctrl.Selected = False
            DirectCast(ctrl, Toolbars.ListItemObject).Tag = "12"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst10"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControllst11() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst11 = ctrl
            ctrl.Text = "<FONT unselectable='ON'  size=3>16</FONT>"
            ctrl.Value = "3"
            ctrl.Selected = False
            DirectCast(ctrl, Toolbars.ListItemObject).Tag = "16"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst11"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControllst12() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst12 = ctrl
            ctrl.Text = "<FONT unselectable='ON'  size=4>18</FONT>"
            ctrl.Value = "4"
            ctrl.Selected = False
            DirectCast(ctrl, Toolbars.ListItemObject).Tag = "18"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst12"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControllst13() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst13 = ctrl
            ctrl.Text = "<FONT unselectable='ON'  size=5>24</FONT>"
            ctrl.Value = "5"
            ctrl.Selected = False
            DirectCast(ctrl, Toolbars.ListItemObject).Tag = "24"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst13"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControllst14() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst14 = ctrl
            ctrl.Text = "<FONT unselectable='ON'  size=6>32</FONT>"
            ctrl.Value = "6"
            ctrl.Selected = False
            DirectCast(ctrl, Toolbars.ListItemObject).Tag = "32"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst14"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControllst15() As Toolbars.ListItem
            Dim ctrl As New Toolbars.ListItem()
            Me.lst15 = ctrl
            ctrl.Text = "<FONT unselectable='ON'  size=7>48</FONT>"
            ctrl.Value = "7"
            ctrl.Selected = False
            DirectCast(ctrl, Toolbars.ListItemObject).Tag = "48"
            DirectCast(ctrl, Toolbars.ListItemObject).Id = "lst15"
            Return ctrl
        End Function

        ''' <summary>
        ''' Adds the sizes in ascending order, from 10 (Value 1) to 48 (Value 7).
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control56(ByVal __ctrl As Toolbars.ListItemCollection)
            __ctrl.Add(Me.__BuildControllst9())
            __ctrl.Add(Me.__BuildControllst10())
            __ctrl.Add(Me.__BuildControllst11())
            __ctrl.Add(Me.__BuildControllst12())
            __ctrl.Add(Me.__BuildControllst13())
            __ctrl.Add(Me.__BuildControllst14())
            __ctrl.Add(Me.__BuildControllst15())
        End Sub

        ''' <summary>
        ''' Font size list, 35 wide, with Action onFontSizeComboChanged and DisplayValue cast from
        ''' 2, like FORMAT.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlFONTSIZE() As Toolbars.DropDownList
            Dim ctrl As New Toolbars.DropDownList()
            Me.FONTSIZE = ctrl
            ctrl.DisplayValue = CType(2, Toolbars.DropDownList.enDisplayValue)
            ctrl.Width = "35"
            ctrl.Action = "onFontSizeComboChanged"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "FONTSIZE"
            ctrl.PopupHeight = "100"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Fontsize"
            ctrl.PopupWidth = "80"
            Me.__BuildControl__control56(ctrl.Items)
            Return ctrl
        End Function

        ''' <summary>
        ''' Bold button, Tag BOLD; Italic and Underline follow with Tags ITALIC and UNDERLINE.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo2000() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo2000 = ctrl
            ctrl.ImageUrl = "design/image/style3/bold.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "BOLD"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo2000"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Bold"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo2001() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo2001 = ctrl
            ctrl.ImageUrl = "design/image/style3/italic.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "ITALIC"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo2001"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Italic"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo2002() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo2002 = ctrl
            ctrl.ImageUrl = "design/image/style3/underline.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "UNDERLINE"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo2002"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Underline"
            Return ctrl
        End Function

        ''' <summary>
        ''' Alignment buttons JUSTIFYLEFT, JUSTIFYCENTER, JUSTIFYRIGHT and JUSTIFYFULL. These four,
        ''' and the list and indent buttons after them, have no ToolTip.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo2005() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo2005 = ctrl
            ctrl.ImageUrl = "design/image/style3/left.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "JUSTIFYLEFT"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo2005"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo2006() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo2006 = ctrl
            ctrl.ImageUrl = "design/image/style3/center.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "JUSTIFYCENTER"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo2006"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo2007() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo2007 = ctrl
            ctrl.ImageUrl = "design/image/style3/right.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "JUSTIFYRIGHT"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo2007"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo2008() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo2008 = ctrl
            ctrl.ImageUrl = "design/image/style3/block.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "JUSTIFYFULL"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo2008"
            Return ctrl
        End Function

        ''' <summary>
        ''' Ordered list button, Tag INSERTORDEREDLIST; the unordered list button follows.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo2009() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo2009 = ctrl
            ctrl.ImageUrl = "design/image/style3/orderedlist.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "INSERTORDEREDLIST"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo2009"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo2010() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo2010 = ctrl
            ctrl.ImageUrl = "design/image/style3/unorderedlist.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "INSERTUNORDEREDLIST"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo2010"
            Return ctrl
        End Function

        ''' <summary>
        ''' Indent button, Tag INDENT; Outdent follows.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo2011() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo2011 = ctrl
            ctrl.ImageUrl = "design/image/style3/indent.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "INDENT"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo2011"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo2012() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo2012 = ctrl
            ctrl.ImageUrl = "design/image/style3/outdent.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "OUTDENT"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo2012"
            Return ctrl
        End Function

        ''' <summary>
        ''' Superscript and subscript are added last in the toolbar, even though their Ids tbo2003
        ''' and tbo2004 come before the alignment Ids; the position follows the Add order, not the
        ''' Id.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo2003() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo2003 = ctrl
            ctrl.ImageUrl = "design/image/style3/superscript.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "SUPERSCRIPT"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo2003"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Superscript"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControltbo2004() As Toolbars.Button
            Dim ctrl As New Toolbars.Button()
            Me.tbo2004 = ctrl
            ctrl.ImageUrl = "design/image/style3/subscript.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "SUBSCRIPT"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "tbo2004"
            DirectCast(ctrl, Toolbars.ToolbarObject).ToolTip = "Subscript"
            Return ctrl
        End Function

        ''' <summary>
        ''' Item order of the third toolbar: begin cap, the four drop-downs STYLE, FORMAT, FONT and
        ''' FONTSIZE, then 13 buttons.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control51(ByVal __ctrl As Toolbars.ToolbarObjectCollection)
            __ctrl.Add(Me.__BuildControl__control52())
            __ctrl.Add(Me.__BuildControlSTYLE())
            __ctrl.Add(Me.__BuildControlFORMAT())
            __ctrl.Add(Me.__BuildControlFONT())
            __ctrl.Add(Me.__BuildControlFONTSIZE())
            __ctrl.Add(Me.__BuildControltbo2000())
            __ctrl.Add(Me.__BuildControltbo2001())
            __ctrl.Add(Me.__BuildControltbo2002())
            __ctrl.Add(Me.__BuildControltbo2005())
            __ctrl.Add(Me.__BuildControltbo2006())
            __ctrl.Add(Me.__BuildControltbo2007())
            __ctrl.Add(Me.__BuildControltbo2008())
            __ctrl.Add(Me.__BuildControltbo2009())
            __ctrl.Add(Me.__BuildControltbo2010())
            __ctrl.Add(Me.__BuildControltbo2011())
            __ctrl.Add(Me.__BuildControltbo2012())
            __ctrl.Add(Me.__BuildControltbo2003())
            __ctrl.Add(Me.__BuildControltbo2004())
        End Sub

        ''' <summary>
        ''' Third toolbar inside ToolbarTop, with the same Action as the other two.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control50() As Toolbars.Toolbar
            Dim ctrl As New Toolbars.Toolbar()
            ctrl.Action = "onToolbarButtonClick"
            Me.__BuildControl__control51(ctrl.Items)
            Return ctrl
        End Function

        ''' <summary>
        ''' Stacks the three editor toolbars in the order they were built: general, form elements,
        ''' formatting.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control37(ByVal __ctrl As Toolbars.ToolbarCollection)
            __ctrl.Add(Me.__BuildControl__control38())
            __ctrl.Add(Me.__BuildControl__control43())
            __ctrl.Add(Me.__BuildControl__control50())
        End Sub

        ''' <summary>
        ''' Top editor pinToolbar, sized 100% by 100% so it fills tdToolbar. Its Items receive the
        ''' three toolbars through __BuildControl__control37.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlToolbarTop() As Toolbars.pinToolbar
            Dim ctrl As New Toolbars.pinToolbar()
            Me.ToolbarTop = ctrl
            DirectCast(ctrl, Control).ApplyStyleSheetSkin(Me)
            DirectCast(ctrl, Control).ID = "ToolbarTop"
            DirectCast(ctrl, WebControl).Width = New Unit(100, UnitType.Percentage)
            DirectCast(ctrl, WebControl).Height = New Unit(100, UnitType.Percentage)
            Me.__BuildControl__control37(ctrl.Items)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6459, 15885, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Server-side table cell built from HtmlTableCell with the tag TD, so code can reach it as
        ''' tdToolbar. It spans two columns, is 80 high and top-aligned, and holds a whitespace
        ''' literal followed by ToolbarTop. The TR around it is opened by __BuildControl__control35
        ''' and closed by __BuildControl__control57.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControltdToolbar() As HtmlTableCell
            Dim ctrl As New HtmlTableCell("TD")
            Me.tdToolbar = ctrl
            ctrl.ID = "tdToolbar"
            ctrl.VAlign = "top"
            ctrl.ColSpan = 2
            ctrl.Height = "80"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control36())
            parser.AddParsedSubObject(Me.__BuildControlToolbarTop())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6375, 15974, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the toolbar row and opens a 550 px row, spanning both columns, for the editor.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control57() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & _
                StrDup(9, vbTab) & "</TR>" & vbCrLf & _
                StrDup(9, vbTab) & "<TR>" & vbCrLf & _
                StrDup(10, vbTab) & "<TD style=""HEIGHT: 550px"" vAlign=""top"" colSpan=""2"">" & vbCrLf & _
                StrDup(11, vbTab))
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 22349, 107, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Editor control filling the 550 px cell at 100% width and height. TextMode,
        ''' ToolbarConfiguration, DisplayStyle and HtmlMode are set by casting integers to the
        ''' editor's own enum types. DialogFilterDocument lists the allowed extensions, separated by
        ''' semicolons: txt and html. ImageDir is images. DebugMode is off.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControleditor() As Solberix.Components.Web.pinEdit.pinEdit
            Dim ctrl As New Solberix.Components.Web.pinEdit.pinEdit()
            Me.editor = ctrl
            DirectCast(ctrl, Control).ApplyStyleSheetSkin(Me)
            DirectCast(ctrl, Control).ID = "editor"
            DirectCast(ctrl, WebControl).Width = New Unit(100, UnitType.Percentage)
            ctrl.TextMode = CType(5, Solberix.Components.Web.pinEdit.pinEdit.enTextMode)
            DirectCast(ctrl, WebControl).Height = New Unit(100, UnitType.Percentage)
            ctrl.LicenseKey = "YOUR_PINEDIT_LICENSE_KEY"
            ctrl.DocumentDir = " "
            ctrl.DialogFilterDocument = "txt;html;"
            ctrl.ToolbarConfiguration = CType(2, Solberix.Components.Web.pinEdit.pinEdit.enToolbarConfiguration)
            ctrl.ImageDir = "images"
            ctrl.SpellLicenseKey = "YOUR_PINEDIT_SPELL_LICENSE_KEY"
            ctrl.DisplayStyle = CType(2, Solberix.Components.Web.pinEdit.pinEdit.enStyle)
            ctrl.HtmlMode = CType(1, Solberix.Components.Web.pinEdit.pinEdit.enHtmlMode)
            ctrl.DebugMode = False
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 22456, 412, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the editor row and opens a 32 px row for ToolbarBottom.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control58() As LiteralControl
            Dim ctrl As New LiteralControl("</TD>" & vbCrLf & _
                StrDup(9, vbTab) & "</TR>" & vbCrLf & _
                StrDup(9, vbTab) & "<TR>" & vbCrLf & _
                StrDup(10, vbTab) & "<TD style=""HEIGHT: 32px"" vAlign=""top"" colSpan=""2"">" & vbCrLf & _
                StrDup(11, vbTab))
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 22868, 111, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control62() As Toolbars.Separator
            Dim ctrl As New Toolbars.Separator()
            ctrl.ImageUrl = "design/image/style3/tbbegin.gif"
            Return ctrl
        End Function

        ''' <summary>
        ''' Edit check button, Tag EDIT. It starts Selected and names its own Action,
        ''' onToolbarButtonClickBottom, because the bottom toolbar has none. It shares Group BOTTOM
        ''' with the Html button.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlchk512199673() As Toolbars.CheckButton
            Dim ctrl As New Toolbars.CheckButton()
            Me.chk512199673 = ctrl
            DirectCast(ctrl, Toolbars.Button).Text = "Edit"
            ctrl.Selected = True
            DirectCast(ctrl, Toolbars.Button).ImageUrl = "design/image/style3/edit.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "EDIT"
            DirectCast(ctrl, Toolbars.Button).Action = "onToolbarButtonClickBottom"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "chk512199673"
            ctrl.Group = "BOTTOM"
            Return ctrl
        End Function

        ''' <summary>
        ''' Html check button, Tag HTML, in the same BOTTOM group and not selected at build time.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlchk1274242189() As Toolbars.CheckButton
            Dim ctrl As New Toolbars.CheckButton()
            Me.chk1274242189 = ctrl
            DirectCast(ctrl, Toolbars.Button).Text = "Html"
            DirectCast(ctrl, Toolbars.Button).ImageUrl = "design/image/style3/html.gif"
            DirectCast(ctrl, Toolbars.ToolbarObject).Tag = "HTML"
            DirectCast(ctrl, Toolbars.Button).Action = "onToolbarButtonClickBottom"
            DirectCast(ctrl, Toolbars.ToolbarObject).Id = "chk1274242189"
            ctrl.Group = "BOTTOM"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control63() As Toolbars.Separator
            Dim ctrl As New Toolbars.Separator()
            ctrl.ImageUrl = "design/image/style3/tbend.gif"
            Return ctrl
        End Function

        ''' <summary>
        ''' Bottom toolbar items in order: begin cap, Edit, Html, end cap.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control61(ByVal __ctrl As Toolbars.ToolbarObjectCollection)
            __ctrl.Add(Me.__BuildControl__control62())
            __ctrl.Add(Me.__BuildControlchk512199673())
            __ctrl.Add(Me.__BuildControlchk1274242189())
            __ctrl.Add(Me.__BuildControl__control63())
        End Sub

        ''' <summary>
        ''' Bottom toolbar. It has no Action of its own; each check button carries
        ''' onToolbarButtonClickBottom instead.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control60() As Toolbars.Toolbar
            Dim ctrl As New Toolbars.Toolbar()
            Me.__BuildControl__control61(ctrl.Items)
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control59(ByVal __ctrl As Toolbars.ToolbarCollection)
            __ctrl.Add(Me.__BuildControl__control60())
        End Sub

        ''' <summary>
        ''' Bottom pinToolbar filling its 32 px cell, with DisplayStyle cast from 3 of its enStyle.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlToolbarBottom() As Toolbars.pinToolbar
            Dim ctrl As New Toolbars.pinToolbar()
            Me.ToolbarBottom = ctrl
            DirectCast(ctrl, Control).ApplyStyleSheetSkin(Me)
            DirectCast(ctrl, Control).ID = "ToolbarBottom"
            DirectCast(ctrl, WebControl).Width = New Unit(100, UnitType.Percentage)
            DirectCast(ctrl, WebControl).Height = New Unit(100, UnitType.Percentage)
            ctrl.DisplayStyle = CType(3, Toolbars.pinToolbar.enStyle)
            Me.__BuildControl__control59(ctrl.Items)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 22979, 771, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the bottom toolbar row and the editor table that __BuildControl__control33
        ''' opened.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control64() As LiteralControl
            Dim ctrl As New LiteralControl("</TD>" & vbCrLf & _
                StrDup(9, vbTab) & "</TR>" & vbCrLf & _
                StrDup(8, vbTab) & "</TABLE>" & vbCrLf & _
                StrDup(7, vbTab))
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 23750, 48, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Editor panel, hidden at build time. Unless code sets Visible to True, none of its
        ''' subtree reaches the HTML, so by default the page shows pnlSave without the editor. Its
        ''' children alternate fragments with cbShowTools, lblLetterName, tdToolbar, editor and
        ''' ToolbarBottom to form the editor table.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlpnlPinedit() As Panel
            Dim ctrl As New Panel()
            Me.pnlPinedit = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "pnlPinedit"
            ctrl.Visible = False
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control33())
            parser.AddParsedSubObject(Me.__BuildControlcbShowTools())
            parser.AddParsedSubObject(Me.__BuildControl__control34())
            parser.AddParsedSubObject(Me.__BuildControllblLetterName())
            parser.AddParsedSubObject(Me.__BuildControl__control35())
            parser.AddParsedSubObject(Me.__BuildControltdToolbar())
            parser.AddParsedSubObject(Me.__BuildControl__control57())
            parser.AddParsedSubObject(Me.__BuildControleditor())
            parser.AddParsedSubObject(Me.__BuildControl__control58())
            parser.AddParsedSubObject(Me.__BuildControlToolbarBottom())
            parser.AddParsedSubObject(Me.__BuildControl__control64())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5835, 17975, False})
            Return ctrl
        End Function

#End Region

#Region " Bottom buttons "

        ''' <summary>
        ''' Closes the editor row and opens a centered, full-width row for the two page-level
        ''' buttons.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control65() As LiteralControl
            Dim ctrl As New LiteralControl("</TD>" & vbCrLf & _
                StrDup(5, vbTab) & "</TR>" & vbCrLf & _
                StrDup(5, vbTab) & "<TR width=""100%""> " & vbCrLf & _
                StrDup(6, vbTab) & "<td align=""center"" colSpan=""2"">" & vbCrLf & _
                StrDup(6, vbTab) & " ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 23810, 90, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Page-level Save button, 80 px. It sits outside both panels, so it renders whichever
        ''' panel is shown, and it keeps CausesValidation True.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlBtnSaveDocument() As Button
            Dim ctrl As New Button()
            Me.BtnSaveDocument = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "BtnSaveDocument"
            ctrl.Text = "Save"
            ctrl.Width = New Unit(80, UnitType.Pixel)
            ctrl.ToolTip = "Save HTML"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 23900, 104, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Non-breaking spaces keep a gap between the Save and Return buttons.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control66() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & vbTab & vbTab & "                  &nbsp;&nbsp;&nbsp;")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 24004, 40, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Page-level Return button, 80 px. It also leaves CausesValidation at its default of True.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControlBtnReturnDocument() As Button
            Dim ctrl As New Button()
            Me.BtnReturnDocument = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "BtnReturnDocument"
            ctrl.Text = "Return"
            ctrl.Width = New Unit(80, UnitType.Pixel)
            ctrl.ToolTip = "Return"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 24044, 106, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the last cell, row and table and the div elements, ending the markup of
        ''' ContentPlaceHolder1.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Function __BuildControl__control67() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & _
                StrDup(6, vbTab) & "</td>" & vbCrLf & _
                StrDup(23, vbTab) & vbCrLf & _
                StrDup(5, vbTab) & "   </TR>" & vbCrLf & vbCrLf & _
                StrDup(4, vbTab) & "</TABLE>" & vbCrLf & _
                StrDup(3, vbTab) & "</div>" & vbCrLf & _
                "</div>" & vbCrLf)
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 24150, 90, True})
            Return ctrl
        End Function

#End Region

#Region " Page tree "

        ''' <summary>
        ''' Template builder for ContentPlaceHolder1. Its 17 calls lay out the body: the header
        ''' fragments with lblUser and Pintoolbar1, the title, the errors label, pnlSave, pnlPinedit
        ''' and the two bottom buttons, each bracketed by HTML fragments. Each call builds fresh
        ''' controls, so every instantiation gets its own tree.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Sub __BuildControlContent2(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control3())
            parser.AddParsedSubObject(Me.__BuildControllblUser())
            parser.AddParsedSubObject(Me.__BuildControl__control4())
            parser.AddParsedSubObject(Me.__BuildControlPintoolbar1())
            parser.AddParsedSubObject(Me.__BuildControl__control11())
            parser.AddParsedSubObject(Me.__BuildControllblTitle())
            parser.AddParsedSubObject(Me.__BuildControl__control13())
            parser.AddParsedSubObject(Me.__BuildControllblErrors())
            parser.AddParsedSubObject(Me.__BuildControl__control15())
            parser.AddParsedSubObject(Me.__BuildControlpnlSave())
            parser.AddParsedSubObject(Me.__BuildControl__control32())
            parser.AddParsedSubObject(Me.__BuildControlpnlPinedit())
            parser.AddParsedSubObject(Me.__BuildControl__control65())
            parser.AddParsedSubObject(Me.__BuildControlBtnSaveDocument())
            parser.AddParsedSubObject(Me.__BuildControl__control66())
            parser.AddParsedSubObject(Me.__BuildControlBtnReturnDocument())
            parser.AddParsedSubObject(Me.__BuildControl__control67())
        End Sub

        ''' <summary>
        ''' Runs during FrameworkInitialize. MasterPageFile is set here because ASP.NET rejects
        ''' changes after PreInit. The templates are registered by placeholder ID and built later,
        ''' when the master page instantiates them. Results.master must contain placeholders named
        ''' head and ContentPlaceHolder1, or the page fails with an error.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Private Sub __BuildControlTree(ByVal __ctrl As swdocument_aspx)
            __ctrl.MasterPageFile = "~/Results.master"
            ' Runs InitializeCulture, which SWDocument can override, before any content template
            ' is registered.
            Me.InitializeCulture()
            Me.AddContentTemplate("head", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent1)))
            Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent2)))
            Dim parser As IParserAccessor = __ctrl
            ' Only whitespace literals sit directly under the page; all visible content arrives
            ' through the two templates.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        ''' <summary>
        ''' Called by ASP.NET at the start of building the page. The base call comes first; then the
        ''' shared string resource is attached, the control tree is built, and the shared file
        ''' dependencies prepared in the constructor are added for this request.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' __stringResource was set to Nothing in the constructor; every fragment in this class
            ' holds its text inline.
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
        End Sub

        <DebuggerNonUserCode()> _
        Public Overrides Function GetTypeHashCode() As Integer
            Return 240635954
        End Function

        ''' <summary>
        ''' Request entry point. It only delegates to the base page, which runs the full page life
        ''' cycle, including FrameworkInitialize.
        ''' </summary>
        <DebuggerNonUserCode()> _
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

#End Region

    End Class

End Namespace
