' Builds the control tree of an email configuration page at ~/EmailList.aspx that renders inside
' the ~/Results.master master page. FrameworkInitialize calls __BuildControlTree, which sets the
' master page and registers two content templates. The master page later runs those templates:
' __BuildControlContent1 fills "head" and __BuildControlContent2 fills "ContentPlaceHolder1".
' Inside each template, static HTML literals alternate with labels, text boxes, buttons, a toolbar
' and a validation summary in markup order, and each builder stores its control in the page member
' of the same name before returning it. Each builder that reports to the trace helper goes through
' __PageInspector_SetTraceData, which does nothing when the helper type could not be loaded.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class emaillist_aspx
        Inherits Global.EmailSupport


        ''' <summary>
        ''' Shared by all instances. It becomes True after the first constructor has built the
        ''' dependency list, and later instances then reuse __fileDependencies.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Wrapped form of the four page and master file paths. It is built once by the constructor
        ''' and attached to every instance in FrameworkInitialize.
        ''' </summary>
        Private Shared __fileDependencies As Object
        ''' <summary>
        ''' Resolved once when the type is first used. It is Nothing when the helper type or its
        ''' method cannot be found, and that turns every trace call into a no-op.
        ''' </summary>
        Private Shared __PageInspector_SetTraceDataMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("SetTraceData")

        ''' <summary>
        ''' Runs for every request, because each request gets a new page instance. Only the first
        ''' instance builds the shared dependency list.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            ' Sets the app-relative path so that relative URLs and "~/" paths in the controls
            ' below resolve against this page's location.
            Me.AppRelativeVirtualPath = "~/EmailList.aspx"
            If Not __initialized Then
                ' In VB the array bound is the upper index, so New String(3) holds four slots,
                ' indexes 0 through 3, one for each file below.
                Dim dependencies As String() = New String(3) {}
                dependencies(0) = "~/EmailList.aspx"
                dependencies(1) = "~/EmailList.aspx.vb"
                dependencies(2) = "~/Results.master"
                dependencies(3) = "~/Results.master.vb"
                ' GetWrappedFileDependencies converts the virtual paths into the object that
                ' AddWrappedFileDependencies accepts in FrameworkInitialize.
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is measured in seconds, so 30000000 comes to about 347 days (30000000
            ' / 86400 ≈ 347.2). The value is assigned again on every construction.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off name-based wiring of handlers such as Page_Load. Handlers for
        ''' this page must therefore be attached explicitly, for example with Handles clauses.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Builds the only content of the "head" placeholder, which is a single line break.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf)
            ' Ties the literal to this page so it belongs to the same template control as the rest
            ' of the tree.
            literal.TemplateControl = Me
            ' Passes the literal and fixed values to the trace helper. Nothing happens when the
            ' helper was not found.
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 401, 2, True})
            Return literal
        End Function

        ''' <summary>
        ''' Type.GetType with throwOnError False returns Nothing instead of throwing when the
        ''' assembly or type is missing. The page therefore runs unchanged without the helper, and
        ''' the last False makes the type lookup case-sensitive.
        ''' </summary>
        Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As System.Reflection.MethodInfo
            Dim helperType As System.Type = System.Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
            If helperType IsNot Nothing Then
                ' GetMethod looks only for a public method with exactly this name. If none exists,
                ' the shared field ends up Nothing.
                Return helperType.GetMethod(helperName)
            Else
                Return Nothing
            End If
        End Function

        Private Sub __PageInspector_SetTraceData(ByVal parameters As Object())
            If __PageInspector_SetTraceDataMethod IsNot Nothing Then
                ' The target is Nothing because the helper method is static. The array items
                ' become its arguments in order.
                __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        ''' <summary>
        ''' Template body for "head". The container passed in is created by the master page, and the
        ''' literal is added through IParserAccessor just as a child parsed from markup would be.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlContent1(ByVal __ctrl As Control)
            Dim literal As LiteralControl = Me.__BuildControl__control2()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(literal)
        End Sub

        ''' <summary>
        ''' Opening markup of the main content area. The string ends inside an open td, so whatever
        ''' __BuildControlContent2 adds next is rendered inside that right-aligned cell.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As LiteralControl
            ' The first script stores the body's scroll width in a ScreenWidth cookie each time
            ' the page loads. The second defines calendarPicker, which opens DatePicker.aspx in a
            ' 250 by 190 resizable popup and passes the field name in the query string.
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & vbTab & "<div>" & vbCrLf & vbCrLf &
                vbTab & vbTab & "<script language=""JavaScript"">" & vbCrLf &
                vbTab & vbTab & vbTab & "<!--" & vbTab & vbTab & vbTab & "Begin" & vbCrLf &
                vbTab & vbTab & vbTab & "document.cookie = ""ScreenWidth="" + document.body.scrollWidth" & vbCrLf &
                vbTab & vbTab & vbTab & "End -->" & vbTab & vbCrLf &
                vbTab & vbTab & "</script>" & vbCrLf & vbCrLf &
                vbTab & vbTab & "<script>" & vbCrLf &
                vbTab & vbTab & vbTab & "function calendarPicker(strField) {" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "window.open('DatePicker.aspx?field=' + strField, 'calendarPopup', 'width=250,height=190,resizable=yes');" & vbCrLf &
                vbTab & vbTab & vbTab & "}" & vbCrLf &
                vbTab & vbTab & "</script>" & vbCrLf & vbCrLf &
                vbTab & vbTab & "<table cellspacing=""0"" cellpadding=""0"" width=""100%"" border=""0"">" & vbCrLf &
                vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<td align=""left"" height=""20"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<td valign=""top"" align=""right"" width=""50%"" colspan=""2"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab)
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 504, 546, True})
            Return literal
        End Function

        ''' <summary>
        ''' Builds lblUser in a smaller italic font. It has no initial text, so it renders empty
        ''' unless Text is set after the tree is built.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllblUser() As Label
            Dim label As Label = New Label()
            lblUser = label
            label.TemplateControl = Me
            ' The skin from the page's style sheet theme is applied before the explicit property
            ' assignments below, so those assignments override any skin values for the same
            ' properties.
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblUser"
            label.Font.Size = FontUnit.Smaller
            label.Font.Italic = True
            Me.__PageInspector_SetTraceData(New Object() {label, Nothing, 1050, 90, False})
            Return label
        End Function

        ''' <summary>
        ''' Closes the lblUser cell and table, then opens a new full-width table whose four-column
        ''' cell holds the top toolbar.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & "</table>" & vbCrLf &
                vbTab & vbTab & "<table cellspacing=""0"" cellpadding=""0"" width=""100%"" border=""0"">" & vbCrLf &
                vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<td colspan=""4"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab)
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 1140, 138, True})
            Return literal
        End Function

        ''' <summary>
        ''' Separator placed first in the toolbar. Its image path is relative to the page.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As Solberix.Components.Web.pinToolbar.Separator
            Dim separator As Solberix.Components.Web.pinToolbar.Separator = New Solberix.Components.Web.pinToolbar.Separator()
            separator.ImageUrl = "design/image/style3/tbbegin.gif"
            Return separator
        End Function

        ''' <summary>
        ''' Builds the toolbar's return button and stores it in tboReturnContact. It is a toolbar
        ''' item, not a page control, so it gets no TemplateControl, skin or server ID; Id is a
        ''' plain property of the item.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltboReturnContact() As Solberix.Components.Web.pinToolbar.Button
            Dim toolbarButton As Solberix.Components.Web.pinToolbar.Button = New Solberix.Components.Web.pinToolbar.Button()
            tboReturnContact = toolbarButton
            toolbarButton.ImageUrl = "../images/Exit.gif"
            ' The text is an empty font element, so the button effectively shows only its image
            ' and tooltip.
            toolbarButton.Text = "<font style=""font-family: MS Sans Serif; font-size: 10pt;""></font>"
            toolbarButton.Tag = "RETURN"
            toolbarButton.Id = "tboReturnContact"
            toolbarButton.ToolTip = "Return"
            Return toolbarButton
        End Function

        ''' <summary>
        ''' Fills an inner toolbar's item collection in display order, with the separator first and
        ''' then the return button.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control7(ByVal __ctrl As Solberix.Components.Web.pinToolbar.ToolbarObjectCollection)
            Dim separator As Solberix.Components.Web.pinToolbar.Separator = Me.__BuildControl__control8()
            __ctrl.Add(separator)
            Dim toolbarButton As Solberix.Components.Web.pinToolbar.Button = Me.__BuildControltboReturnContact()
            __ctrl.Add(toolbarButton)
        End Sub

        ''' <summary>
        ''' Builds the single inner toolbar and fills its items before returning it. Action is set
        ''' to the name onToolbarButtonClick.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As Solberix.Components.Web.pinToolbar.Toolbar
            Dim toolbar As Solberix.Components.Web.pinToolbar.Toolbar = New Solberix.Components.Web.pinToolbar.Toolbar()
            toolbar.Action = "onToolbarButtonClick"
            Me.__BuildControl__control7(toolbar.Items)
            Return toolbar
        End Function

        ''' <summary>
        ''' Puts the one inner toolbar into the outer control's toolbar collection.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control5(ByVal __ctrl As Solberix.Components.Web.pinToolbar.ToolbarCollection)
            Dim toolbar As Solberix.Components.Web.pinToolbar.Toolbar = Me.__BuildControl__control6()
            __ctrl.Add(toolbar)
        End Sub

        ''' <summary>
        ''' Builds ToolbarTop, the outer toolbar control. The nesting is pinToolbar, then its Items,
        ''' then a Toolbar, then that toolbar's Items holding the separator and the return button.
        ''' Only this outer object is a page control with an ID, a skin and a TemplateControl.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlToolbarTop() As Solberix.Components.Web.pinToolbar.pinToolbar
            Dim topToolbar As Solberix.Components.Web.pinToolbar.pinToolbar = New Solberix.Components.Web.pinToolbar.pinToolbar()
            ToolbarTop = topToolbar
            topToolbar.TemplateControl = Me
            topToolbar.ApplyStyleSheetSkin(Me)
            topToolbar.ID = "ToolbarTop"
            ' The control is 40 pixels high and spans the full width of its cell.
            topToolbar.Height = New Unit(40.0R, UnitType.Pixel)
            topToolbar.Width = New Unit(100.0R, UnitType.Percentage)
            Me.__BuildControl__control5(topToolbar.Items)
            Me.__PageInspector_SetTraceData(New Object() {topToolbar, Nothing, 1278, 444, False})
            Return topToolbar
        End Function

        ''' <summary>
        ''' Closes the toolbar table and opens Table1, which is centered at half the page width. It
        ''' leaves a two-column cell open for lblTitle.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & "</table>" & vbCrLf &
                vbTab & vbTab & "<br />" & vbCrLf &
                vbTab & vbTab & "<table id=""Table1"" cellspacing=""0"" cellpadding=""0"" width=""50%"" align=""center"" border=""0"">" & vbCrLf &
                vbTab & vbTab & vbTab & "<tbody>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td valign=""top"" align=""left"" width=""50%"" colspan=""2"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 1722, 227, True})
            Return literal
        End Function

        ''' <summary>
        ''' Static title text. It is added to lblTitle as a parsed child, and a Label with a lone
        ''' literal child takes that literal's text as its Text.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl("Email Module")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2025, 12, True})
            Return literal
        End Function

        ''' <summary>
        ''' Builds lblTitle in a larger bold font, with "Email Module" as its content.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllblTitle() As Label
            Dim label As Label = New Label()
            lblTitle = label
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblTitle"
            label.Font.Size = FontUnit.Larger
            label.Font.Bold = True
            Dim content As LiteralControl = Me.__BuildControl__control10()
            Dim parser As IParserAccessor = label
            parser.AddParsedSubObject(content)
            Me.__PageInspector_SetTraceData(New Object() {label, Nothing, 1949, 100, False})
            Return label
        End Function

        ''' <summary>
        ''' Closes the title row and opens a nested four-column form table with a bold "Email
        ''' Configuration:" heading. It leaves the first cell of the first field row open.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td colspan=""4"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<table class=""rforwtext"" cellspacing=""2"" cellpadding=""1"" width=""100%"" align=""center"" border=""0"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td valign=""middle"" align=""left"" colspan=""4"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<label style=""font-weight: bold"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Email Configuration:</label><br>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td style=""height: 15px"" nowrap align=""right"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2049, 440, True})
            Return literal
        End Function

        ''' <summary>
        ''' Caption text for lblSMTP.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl("SMTP Server")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2549, 11, True})
            Return literal
        End Function

        ''' <summary>
        ''' Builds the caption label for the SMTP server field. It is rendered in the right-aligned
        ''' first column.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllblSMTP() As Label
            Dim label As Label = New Label()
            lblSMTP = label
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblSMTP"
            label.CssClass = "ValroRixText"
            Dim content As LiteralControl = Me.__BuildControl__control12()
            Dim parser As IParserAccessor = label
            parser.AddParsedSubObject(content)
            Me.__PageInspector_SetTraceData(New Object() {label, Nothing, 2489, 83, False})
            Return label
        End Function

        ''' <summary>
        ''' Closes the caption cell and opens the input cell beside it. Each field row follows the
        ''' pattern caption, input, caption, input across the four columns.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td style=""height: 15px"" nowrap>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2572, 68, True})
            Return literal
        End Function

        ''' <summary>
        ''' Builds txtbSMTP, which is 250 pixels wide. Its TabIndex of 1 makes it the first stop in
        ''' the form's tab order. The full order is 1 SMTP, 3 user name, 5 password, 6 confirm, 9
        ''' Cancel, 10 Save; the numbers in between are unused.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtbSMTP() As TextBox
            Dim textBox As TextBox = New TextBox()
            txtbSMTP = textBox
            textBox.TemplateControl = Me
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "txtbSMTP"
            textBox.TabIndex = 1
            textBox.Width = New Unit(250.0R, UnitType.Pixel)
            textBox.TextMode = TextBoxMode.SingleLine
            textBox.CssClass = "ValroRixTextBox"
            Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 2640, 129, False})
            Return textBox
        End Function

        ''' <summary>
        ''' Moves to the third column of the first row, where the user name caption sits
        ''' right-aligned.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td nowrap align=""right"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2769, 61, True})
            Return literal
        End Function

        ''' <summary>
        ''' Caption text for Label2.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl("User Name")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2889, 9, True})
            Return literal
        End Function

        ''' <summary>
        ''' Builds Label2, the caption for txtbUserName. It uses the same CSS class as the other
        ''' captions.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlLabel2() As Label
            Dim label As Label = New Label()
            Label2 = label
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "Label2"
            label.CssClass = "ValroRixText"
            Dim content As LiteralControl = Me.__BuildControl__control15()
            Dim parser As IParserAccessor = label
            parser.AddParsedSubObject(content)
            Me.__PageInspector_SetTraceData(New Object() {label, Nothing, 2830, 80, False})
            Return label
        End Function

        ''' <summary>
        ''' Opens the fourth column of the first row for the user name box.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td nowrap>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2910, 47, True})
            Return literal
        End Function

        ''' <summary>
        ''' Builds txtbUserName, a 100-pixel single-line box with tab stop 3.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtbUserName() As TextBox
            Dim textBox As TextBox = New TextBox()
            txtbUserName = textBox
            textBox.TemplateControl = Me
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "txtbUserName"
            textBox.TabIndex = 3
            textBox.Width = New Unit(100.0R, UnitType.Pixel)
            textBox.TextMode = TextBoxMode.SingleLine
            textBox.CssClass = "ValroRixTextBox"
            Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 2957, 131, False})
            Return textBox
        End Function

        ''' <summary>
        ''' Ends the first field row and opens the caption cell of the second row, which holds the
        ''' password pair.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td nowrap align=""right"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3088, 88, True})
            Return literal
        End Function

        ''' <summary>
        ''' Caption text for Label3.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl("Password")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3235, 8, True})
            Return literal
        End Function

        ''' <summary>
        ''' Builds Label3, the caption for txtbPassword.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlLabel3() As Label
            Dim label As Label = New Label()
            Label3 = label
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "Label3"
            label.CssClass = "ValroRixText"
            Dim content As LiteralControl = Me.__BuildControl__control18()
            Dim parser As IParserAccessor = label
            parser.AddParsedSubObject(content)
            Me.__PageInspector_SetTraceData(New Object() {label, Nothing, 3176, 79, False})
            Return label
        End Function

        ''' <summary>
        ''' Opens the input cell for the password box.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td nowrap>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3255, 47, True})
            Return literal
        End Function

        ''' <summary>
        ''' Builds txtbPassword. In Password mode the box renders as a password input and does not
        ''' write its Text back into the page, so a typed value is not shown again after a postback.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtbPassword() As TextBox
            Dim textBox As TextBox = New TextBox()
            txtbPassword = textBox
            textBox.TemplateControl = Me
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "txtbPassword"
            textBox.TabIndex = 5
            textBox.TextMode = TextBoxMode.Password
            textBox.CssClass = "ValroRixTextBox"
            Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 3302, 117, False})
            Return textBox
        End Function

        ''' <summary>
        ''' Opens the third column of the second row for the confirmation caption.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td nowrap align=""right"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3419, 61, True})
            Return literal
        End Function

        ''' <summary>
        ''' Caption text for Label10.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl("Confirm Password")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3540, 16, True})
            Return literal
        End Function

        ''' <summary>
        ''' Builds Label10, the caption for txtbConfirm.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlLabel10() As Label
            Dim label As Label = New Label()
            Label10 = label
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "Label10"
            label.CssClass = "ValroRixText"
            Dim content As LiteralControl = Me.__BuildControl__control21()
            Dim parser As IParserAccessor = label
            parser.AddParsedSubObject(content)
            Me.__PageInspector_SetTraceData(New Object() {label, Nothing, 3480, 88, False})
            Return label
        End Function

        ''' <summary>
        ''' Opens the last input cell of the second row.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td nowrap>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3568, 47, True})
            Return literal
        End Function

        ''' <summary>
        ''' Builds txtbConfirm, a second password-mode box with tab stop 6. Like txtbPassword, it
        ''' comes back empty after each round trip.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtbConfirm() As TextBox
            Dim textBox As TextBox = New TextBox()
            txtbConfirm = textBox
            textBox.TemplateControl = Me
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "txtbConfirm"
            textBox.TabIndex = 6
            textBox.TextMode = TextBoxMode.Password
            textBox.CssClass = "ValroRixTextBox"
            Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 3615, 116, False})
            Return textBox
        End Function

        ''' <summary>
        ''' Ends the field rows and opens a centered four-column cell for the two buttons, with a
        ''' line break above them.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""center"" colspan=""4"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3731, 109, True})
            Return literal
        End Function

        ''' <summary>
        ''' Builds btnGrid, labeled Save. CausesValidation keeps its default of True, so clicking it
        ''' runs page validation, and vsFilters lists the messages that result.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnGrid() As Button
            Dim pageButton As Button = New Button()
            btnGrid = pageButton
            pageButton.TemplateControl = Me
            pageButton.ApplyStyleSheetSkin(Me)
            pageButton.ID = "btnGrid"
            pageButton.TabIndex = 10
            pageButton.Width = New Unit(50.0R, UnitType.Pixel)
            pageButton.ToolTip = "Save"
            pageButton.Text = "Save"
            Me.__PageInspector_SetTraceData(New Object() {pageButton, Nothing, 3840, 105, False})
            Return pageButton
        End Function

        ''' <summary>
        ''' Whitespace between the two buttons, so they render side by side with a gap.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3945, 11, True})
            Return literal
        End Function

        ''' <summary>
        ''' Builds btnCancel. It renders after Save but has the lower tab stop, 9, so keyboard focus
        ''' reaches it first.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnCancel() As Button
            Dim pageButton As Button = New Button()
            btnCancel = pageButton
            pageButton.TemplateControl = Me
            pageButton.ApplyStyleSheetSkin(Me)
            pageButton.ID = "btnCancel"
            pageButton.TabIndex = 9
            pageButton.Width = New Unit(50.0R, UnitType.Pixel)
            pageButton.ToolTip = "Cancel"
            pageButton.Text = "Cancel"
            ' Posts back without running validators, so the user can cancel even when fields hold
            ' invalid values.
            pageButton.CausesValidation = False
            Me.__PageInspector_SetTraceData(New Object() {pageButton, Nothing, 3956, 135, False})
            Return pageButton
        End Function

        ''' <summary>
        ''' Closes the form table and its cell, then opens a two-column row whose leading
        ''' non-breaking space sits before lblErrors.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</table>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td colspan=""2"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4091, 123, True})
            Return literal
        End Function

        ''' <summary>
        ''' Placeholder text for lblErrors. It is visible only if the label is shown without new
        ''' text being set.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl("Errors will appear here")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4324, 23, True})
            Return literal
        End Function

        ''' <summary>
        ''' Builds lblErrors in a small bold red font. Visible False means the label renders no
        ''' markup at all, so it must be made visible before it can show anything.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllblErrors() As Label
            Dim label As Label = New Label()
            lblErrors = label
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblErrors"
            label.Font.Size = FontUnit.Smaller
            label.Font.Bold = True
            label.ForeColor = System.Drawing.Color.Red
            label.Visible = False
            Dim content As LiteralControl = Me.__BuildControl__control26()
            Dim parser As IParserAccessor = label
            parser.AddParsedSubObject(content)
            Me.__PageInspector_SetTraceData(New Object() {label, Nothing, 4214, 145, False})
            Return label
        End Function

        ''' <summary>
        ''' Closes the error row and opens a four-column cell for the validation summary.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td colspan=""4"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4359, 64, True})
            Return literal
        End Function

        ''' <summary>
        ''' Builds vsFilters. It collects the error messages of failed validators under the header
        ''' "Invalid Values:".
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlvsFilters() As ValidationSummary
            Dim summary As ValidationSummary = New ValidationSummary()
            vsFilters = summary
            summary.TemplateControl = Me
            summary.ApplyStyleSheetSkin(Me)
            summary.ID = "vsFilters"
            summary.CssClass = "ValroRixText"
            ' List mode renders one message per line without bullets. ShowMessageBox also raises a
            ' browser alert when client-side validation fails, in addition to the inline list.
            summary.DisplayMode = ValidationSummaryDisplayMode.List
            summary.ShowMessageBox = True
            summary.HeaderText = "Invalid Values:"
            Me.__PageInspector_SetTraceData(New Object() {summary, Nothing, 4423, 168, False})
            Return summary
        End Function

        ''' <summary>
        ''' Closes the remaining tags (cell, row, tbody, Table1 and the outer div), balancing what
        ''' __BuildControl__control3 and __BuildControl__control9 opened.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & "</tbody>" & vbCrLf &
                vbTab & vbTab & "</table>" & vbCrLf &
                vbTab & "</div>" & vbCrLf)
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4591, 59, True})
            Return literal
        End Function

        ''' <summary>
        ''' Template body for "ContentPlaceHolder1". Children render in the order they are added.
        ''' Each literal here ends inside a cell that the next control fills, so moving or dropping
        ''' a single call breaks the HTML nesting.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlContent2(ByVal __ctrl As Control)
            Dim header As LiteralControl = Me.__BuildControl__control3()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(header)
            parser.AddParsedSubObject(Me.__BuildControllblUser())
            parser.AddParsedSubObject(Me.__BuildControl__control4())
            parser.AddParsedSubObject(Me.__BuildControlToolbarTop())
            parser.AddParsedSubObject(Me.__BuildControl__control9())
            parser.AddParsedSubObject(Me.__BuildControllblTitle())
            parser.AddParsedSubObject(Me.__BuildControl__control11())
            parser.AddParsedSubObject(Me.__BuildControllblSMTP())
            parser.AddParsedSubObject(Me.__BuildControl__control13())
            parser.AddParsedSubObject(Me.__BuildControltxtbSMTP())
            parser.AddParsedSubObject(Me.__BuildControl__control14())
            parser.AddParsedSubObject(Me.__BuildControlLabel2())
            parser.AddParsedSubObject(Me.__BuildControl__control16())
            parser.AddParsedSubObject(Me.__BuildControltxtbUserName())
            parser.AddParsedSubObject(Me.__BuildControl__control17())
            parser.AddParsedSubObject(Me.__BuildControlLabel3())
            parser.AddParsedSubObject(Me.__BuildControl__control19())
            parser.AddParsedSubObject(Me.__BuildControltxtbPassword())
            parser.AddParsedSubObject(Me.__BuildControl__control20())
            parser.AddParsedSubObject(Me.__BuildControlLabel10())
            parser.AddParsedSubObject(Me.__BuildControl__control22())
            parser.AddParsedSubObject(Me.__BuildControltxtbConfirm())
            parser.AddParsedSubObject(Me.__BuildControl__control23())
            parser.AddParsedSubObject(Me.__BuildControlbtnGrid())
            parser.AddParsedSubObject(Me.__BuildControl__control24())
            parser.AddParsedSubObject(Me.__BuildControlbtnCancel())
            parser.AddParsedSubObject(Me.__BuildControl__control25())
            parser.AddParsedSubObject(Me.__BuildControllblErrors())
            parser.AddParsedSubObject(Me.__BuildControl__control27())
            parser.AddParsedSubObject(Me.__BuildControlvsFilters())
            parser.AddParsedSubObject(Me.__BuildControl__control28())
        End Sub

        ''' <summary>
        ''' Sets MasterPageFile here because it can only be changed before the master page is
        ''' loaded, and FrameworkInitialize runs earlier than that. InitializeCulture runs before
        ''' any template is registered, so the culture is settled before content is built.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As emaillist_aspx)
            __ctrl.MasterPageFile = "~/Results.master"
            Me.InitializeCulture()
            ' Each key must match a ContentPlaceHolder ID in the master page. The builder method
            ' runs only when the master page instantiates that template, not at this point.
            Me.AddContentTemplate("head", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent1)))
            Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent2)))
            Dim parser As IParserAccessor = __ctrl
            ' Two whitespace literals that sit directly under the page, outside both content
            ' templates.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        ''' <summary>
        ''' Runs once per instance, early in the request. The order matters: the base setup runs
        ''' first, then the tree is built with the master page and templates, then the shared file
        ''' dependencies are attached.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' From here on, reading form, query string or cookie values checks them for
            ' potentially dangerous content and throws HttpRequestValidationException if any is
            ' found.
            Me.Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed value in place of the base implementation. It is the same for every
        ''' instance of this page type.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 2077725580
        End Function

        ''' <summary>
        ''' Passes the request straight to the base Page pipeline, which runs FrameworkInitialize
        ''' and the page life cycle.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
