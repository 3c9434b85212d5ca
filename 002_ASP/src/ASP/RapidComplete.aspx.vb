' Builds the RapidComplete page as a tree of server controls and literal HTML, and fills the
' control fields of the RapidComplete base class. A request enters through ProcessRequest, which
' hands it to the base page. The base page calls FrameworkInitialize, which runs
' __BuildControlTree. That method calls the __BuildControl functions, and each returns one
' configured control for its parent to append in screen order. Three panels start hidden, so none
' of their content renders until their Visible is set to True. The only shared state is a one-time
' dependency list and a reflected trace method; each builder reports its control to that method,
' which does nothing when the helper cannot be loaded.
Imports System.Reflection
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    ''' <summary>
    ''' Page class tied to RapidComplete.aspx. It declares no event handlers of its own; beyond
    ''' building controls it only sets request-wide options and registers file dependencies.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()> _
    Public Class rapidcomplete_aspx
        Inherits Global.RapidComplete

        ''' <summary>
        ''' Shared across instances. The first constructor that finds it False computes the
        ''' dependency list, so later instances reuse that list.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Wrapped form of the markup path and the code path. The constructor fills it once, and
        ''' FrameworkInitialize passes it to AddWrappedFileDependencies on every request.
        ''' </summary>
        Private Shared __fileDependencies As Object
        ''' <summary>
        ''' Resolved once, when the class is first used. It stays Nothing if the helper type cannot
        ''' be found, and then every __PageInspector_SetTraceData call becomes a no-op.
        ''' </summary>
        Private Shared __PageInspector_SetTraceDataMethod As MethodInfo = __PageInspector_LoadHelper("SetTraceData")

        ''' <summary>
        ''' Runs for every request, because each request gets a new page instance; only the
        ''' dependency list is guarded so that it is built once.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/RapidComplete.aspx"
            If Not __initialized Then
                ' In Visual Basic the bound 1 gives a two-element array, indexes 0 and 1, one for
                ' each file below.
                Dim dependencies(1) As String
                dependencies(0) = "~/RapidComplete.aspx"
                dependencies(1) = "~/RapidComplete.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is measured in seconds, so 30000000 allows about 347 days (30000000 /
            ' 86400) before the request is cut off. Because it is set in the constructor, it
            ' applies to every request for this page.
            Me.Server.ScriptTimeout = 30000000
            Me.TransactionMode = 3
        End Sub

        ''' <summary>
        ''' Returning False stops the framework from binding methods such as Page_Load by name, so
        ''' any page event handling has to be attached explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' First child of the page. Everything up to the opening body tag is fixed text with no
        ''' server state, written out as is.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control2() As LiteralControl
            ' Static document head. It links the ValroRix.css stylesheet that defines the rforwtext
            ' and rforwtextbox classes used by every control, and its script block is empty.
            Dim ctrl As New LiteralControl(vbCrLf & vbCrLf & _
                "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">" & vbCrLf & _
                "<html>" & vbCrLf & _
                "<head>" & vbCrLf & _
                " <title id=""title"">Activity Completion</title>" & vbCrLf & _
                " <meta content=""Microsoft Visual Studio .NET 7.1"" name=""GENERATOR"">" & vbCrLf & _
                " <meta content=""Visual Basic .NET 7.1"" name=""CODE_LANGUAGE"">" & vbCrLf & _
                " <meta content=""JavaScript"" name=""vs_defaultClientScript"">" & vbCrLf & _
                " <meta content=""http://schemas.microsoft.com/intellisense/ie5"" name=""vs_targetSchema"">" & vbCrLf & _
                " <link title=""ElriVia"" href=""ValroRix.css"" type=""text/css"" rel=""stylesheet"">" & vbCrLf & vbCrLf & _
                " <script language=""javascript"" type=""text/javascript"">" & vbCrLf & vbCrLf & _
                " </script>" & vbCrLf & vbCrLf & _
                "</head>" & vbCrLf & _
                "<body>" & vbCrLf & _
                " ")
            ' Passes the control to the optional trace helper. The trailing values go through
            ' unchanged; the last one is True for every literal in this class and False for every
            ' server control.
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 130, 587, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Looks the type up by its assembly-qualified name with throwOnError and ignoreCase both
        ''' False, so a missing assembly or type yields Nothing instead of an exception. GetMethod
        ''' then looks for a public method with the given name on the type.
        ''' </summary>
        Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As MethodInfo
            Dim helperType As Type = Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
            If helperType IsNot Nothing Then
                Return helperType.GetMethod(helperName)
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Invokes the helper as a shared method, with no target instance, and the array becomes
        ''' its argument list. When the helper was not found nothing happens, so building the page
        ''' never depends on it.
        ''' </summary>
        Private Sub __PageInspector_SetTraceData(ByVal parameters As Object())
            If __PageInspector_SetTraceDataMethod IsNot Nothing Then
                __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        ''' <summary>
        ''' Opens the full-width outer table and its first centred cell, which holds pnlRecur.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control3() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & _
                "  <table cellspacing=""2"" cellpadding=""2"" width=""100%"" border=""0"">" & vbCrLf & _
                "   <tr>" & vbCrLf & _
                "    <td align=""center"">" & vbCrLf & _
                "     ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 763, 108, True})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control4() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "      ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 940, 8, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Bold prompt inside pnlRecur. Label writes its Text without HTML-encoding, so the
        ''' &lt;br&gt; in it renders as a real line break.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControllblRecur() As Label
            Dim ctrl As New Label()
            ' The instance is stored in the inherited field before it is configured, so code in
            ' RapidComplete works with the same object that is placed in the tree.
            Me.lblRecur = ctrl
            ' The page's style sheet theme skin is applied first, so the property values set after
            ' it take precedence over the skin.
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblRecur"
            ctrl.Text = "Do you want to edit all<br>members of this Recurrence?"
            ctrl.CssClass = "rforwtext"
            ctrl.Font.Bold = True
            ctrl.Width = New Unit(100.0R, UnitType.Percentage)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 948, 173, False})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control5() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "      <br />" & vbCrLf & "      ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1121, 22, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' The first of three 50-pixel buttons on one line. As a standard submit button it posts
        ''' the form back when clicked.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlbtnYes() As Button
            Dim ctrl As New Button()
            Me.btnYes = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnYes"
            ctrl.Text = "Yes"
            ctrl.Width = New Unit(50.0R, UnitType.Pixel)
            ctrl.CssClass = "rforwtext"
            ctrl.ToolTip = "Change the completed status of all members of this Recurrence."
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1143, 176, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Puts a non-breaking space between Yes and No; control7 does the same between No and
        ''' Cancel.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control6() As LiteralControl
            Dim ctrl As New LiteralControl("&nbsp;" & vbCrLf & "      ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1319, 14, True})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlbtnNo() As Button
            Dim ctrl As New Button()
            Me.btnNo = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnNo"
            ctrl.Text = "No"
            ctrl.Width = New Unit(50.0R, UnitType.Pixel)
            ctrl.CssClass = "rforwtext"
            ctrl.ToolTip = "Change the completed status of the selected Activity and remove it from the Recurrence."
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1333, 199, False})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control7() As LiteralControl
            Dim ctrl As New LiteralControl("&nbsp;" & vbCrLf & "      ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1532, 14, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Its tooltip text matches btnBillCancel's, so both cancel buttons present the same
        ''' action, one from each panel.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlbtnRecurCancel() As Button
            Dim ctrl As New Button()
            Me.btnRecurCancel = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnRecurCancel"
            ctrl.Text = "Cancel"
            ctrl.CssClass = "rforwtext"
            ctrl.Width = New Unit(50.0R, UnitType.Pixel)
            ctrl.ToolTip = "Cancel this change and return to the WAM."
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1546, 166, False})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control8() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "     ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1712, 7, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Starts hidden, so neither the prompt nor the three buttons render until Visible becomes
        ''' True. The panel is given full width so that the centred buttons line up under the
        ''' prompt.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlpnlRecur() As Panel
            Dim ctrl As New Panel()
            Me.pnlRecur = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "pnlRecur"
            ctrl.Visible = False
            ctrl.Width = New Unit(100.0R, UnitType.Percentage)
            ' Children are added through IParserAccessor.AddParsedSubObject, the same route markup
            ' parsing uses. Literal text and controls join the Controls collection in call order,
            ' so reordering these calls reorders the output.
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(Me.__BuildControl__control4())
            parser.AddParsedSubObject(Me.__BuildControllblRecur())
            parser.AddParsedSubObject(Me.__BuildControl__control5())
            parser.AddParsedSubObject(Me.__BuildControlbtnYes())
            parser.AddParsedSubObject(Me.__BuildControl__control6())
            parser.AddParsedSubObject(Me.__BuildControlbtnNo())
            parser.AddParsedSubObject(Me.__BuildControl__control7())
            parser.AddParsedSubObject(Me.__BuildControlbtnRecurCancel())
            parser.AddParsedSubObject(Me.__BuildControl__control8())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 871, 860, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the recurrence row and opens a second, top-aligned centred cell that holds
        ''' pnlBillable.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control9() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & _
                "    </td>" & vbCrLf & _
                "   </tr>" & vbCrLf & _
                "   <tr valign=""top"">" & vbCrLf & _
                "    <td align=""center"" valign=""top"">" & vbCrLf & _
                "     ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1731, 88, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Opens the inner table. Its first row spans all three columns for the heading, and most
        ''' later rows use a label cell, an input cell and a validator-message cell.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control10() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & _
                "      <table cellpadding=""0"" cellspacing=""2"" border=""0"">" & vbCrLf & _
                "       <tr valign=""top"">" & vbCrLf & _
                "        <td colspan=""3"" valign=""top"">" & vbCrLf & _
                "         ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1905, 134, True})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControllblBillable() As Label
            Dim ctrl As New Label()
            Me.lblBillable = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblBillable"
            ctrl.Text = "Please confirm billing information:"
            ctrl.CssClass = "rforwtext"
            ctrl.Font.Bold = True
            ctrl.Width = New Unit(100.0R, UnitType.Percentage)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2039, 160, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the heading cell and starts the Billable row. The caption for the checkbox comes
        ''' from this cell, because chkbBillable itself has no Text.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control11() As LiteralControl
            Dim ctrl As New LiteralControl("<br />" & vbCrLf & _
                "        </td>" & vbCrLf & _
                "       </tr>" & vbCrLf & _
                "       <tr>" & vbCrLf & _
                "        <td class=""rforwtext"" align=""left"">" & vbCrLf & _
                "         Billable</td>" & vbCrLf & _
                "        <td class=""rforwtext"">" & vbCrLf & _
                "         ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2199, 160, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' AutoPostBack submits the form as soon as the box is ticked or cleared, so the server
        ''' sees the new state before Confirm is pressed.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlchkbBillable() As CheckBox
            Dim ctrl As New CheckBox()
            Me.chkbBillable = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "chkbBillable"
            ctrl.AutoPostBack = True
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2359, 82, False})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control12() As LiteralControl
            Dim ctrl As New LiteralControl("</td>" & vbCrLf & _
                "       </tr>" & vbCrLf & _
                "       <tr>" & vbCrLf & _
                "        <td class=""rforwtext"" align=""left"">" & vbCrLf & _
                "         Hours</td>" & vbCrLf & _
                "        <td>" & vbCrLf & _
                "         ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2441, 123, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' MaxLength is written out as the input's maxlength attribute. The browser stops typing at
        ''' ten characters, but the server does not enforce that limit.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControltxtbBilledHours() As TextBox
            Dim ctrl As New TextBox()
            Me.txtbBilledHours = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtbBilledHours"
            ctrl.CssClass = "rforwtextbox"
            ctrl.Width = New Unit(80.0R, UnitType.Pixel)
            ctrl.MaxLength = 10
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2564, 126, False})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control13() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & _
                "        </td>" & vbCrLf & _
                "        <td class=""rforwtext"">" & vbCrLf & _
                "         ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2690, 58, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Fails when the box is empty or holds only white space, because the trimmed value matches
        ''' the default empty InitialValue. Dynamic display reserves no space until the message
        ''' appears, and since Text is unset the ErrorMessage itself is shown in the third column.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlreqtxtBilledHours() As RequiredFieldValidator
            Dim ctrl As New RequiredFieldValidator()
            Me.reqtxtBilledHours = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "reqtxtBilledHours"
            ctrl.ControlToValidate = "txtbBilledHours"
            ctrl.ErrorMessage = "Please enter billable hours."
            ctrl.Display = ValidatorDisplay.Dynamic
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2748, 204, False})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control14() As LiteralControl
            Dim ctrl As New LiteralControl("</td>" & vbCrLf & _
                "       </tr>" & vbCrLf & _
                "       <tr>" & vbCrLf & _
                "        <td class=""rforwtext"" align=""left"">" & vbCrLf & _
                "         Bill To</td>" & vbCrLf & _
                "        <td>" & vbCrLf & _
                "         ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2952, 125, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Unlike the hours box it has no explicit width, so its size comes from the rforwtextbox
        ''' class or the browser default. Input is capped at 20 characters on the client side only.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControltxtbBillCode() As TextBox
            Dim ctrl As New TextBox()
            Me.txtbBillCode = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtbBillCode"
            ctrl.CssClass = "rforwtextbox"
            ctrl.MaxLength = 20
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3077, 99, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' The "..." button is plain HTML, not a server control, so it does not submit the form by
        ''' itself. Its onclick reaches the bill-code input as Form1.txtbBillCode. That reference
        ''' holds only while both IDs stay unchanged, because neither HtmlForm nor Panel prefixes
        ''' child IDs. The &amp;amp; in the attribute becomes &amp; when the browser reads it.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control15() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & _
                "         <input type=""button"" name=""SWB929"" style=""font-family: MS Sans Serif; font-size: 8pt;" & vbCrLf & _
                "          width: 15px;"" value=""..."" onclick=""openLookupDialog(Form1.txtbBillCode, 'TableNumber=57&amp;Col_ID=929', 'dialogHeight: 600px; dialogWidth: 500px;', 0);""/>" & vbCrLf & _
                "        </td>" & vbCrLf & _
                "        <td class=""rforwtext"">" & vbCrLf & _
                "         ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3176, 321, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Applies the same empty-or-blank rule as the hours check, this time to the Bill To code.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlreqtxtbBillCode() As RequiredFieldValidator
            Dim ctrl As New RequiredFieldValidator()
            Me.reqtxtbBillCode = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "reqtxtbBillCode"
            ctrl.ControlToValidate = "txtbBillCode"
            ctrl.Display = ValidatorDisplay.Dynamic
            ctrl.ErrorMessage = "Please specify a Bill To code."
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3497, 201, False})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control16() As LiteralControl
            Dim ctrl As New LiteralControl("</td>" & vbCrLf & _
                "       </tr>" & vbCrLf & _
                "       <tr>" & vbCrLf & _
                "        <td class=""rforwtext"" align=""left"" colspan=""2"">" & vbCrLf & _
                "         ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3698, 100, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' The caption is drawn to the right of the box. AutoPostBack posts the page on every
        ''' change, just like chkbBillable.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlchkbOverridePrice() As CheckBox
            Dim ctrl As New CheckBox()
            Me.chkbOverridePrice = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "chkbOverridePrice"
            ctrl.Text = "Override Price"
            ctrl.TextAlign = TextAlign.Right
            ctrl.AutoPostBack = True
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3798, 138, False})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control17() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "         ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3936, 11, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Starts at "0.00" so the field holds a well-formed amount before anyone edits it. It
        ''' shares the 10-character client-side cap and the 80-pixel width of the hours box.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControltxtbOverrideprice() As TextBox
            Dim ctrl As New TextBox()
            Me.txtbOverrideprice = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtbOverrideprice"
            ctrl.MaxLength = 10
            ctrl.CssClass = "rforwtextbox"
            ctrl.Width = New Unit(80.0R, UnitType.Pixel)
            ctrl.Text = "0.00"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3947, 140, False})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control18() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & _
                "        </td>" & vbCrLf & _
                "        <td class=""rforwtext"">" & vbCrLf & _
                "         ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4087, 58, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Currency comparison. The text must parse as a currency value in the request culture and
        ''' lie between 0 and 99999 inclusive: 150.25 passes, while -1 and 100000 fail. A
        ''' RangeValidator skips empty input, so a blank value passes this check.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlrngOverridePrice() As RangeValidator
            Dim ctrl As New RangeValidator()
            Me.rngOverridePrice = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "rngOverridePrice"
            ctrl.ControlToValidate = "txtbOverridePrice"
            ctrl.ErrorMessage = "Please enter a valid dollar amount."
            ctrl.Display = ValidatorDisplay.Dynamic
            ctrl.Type = ValidationDataType.Currency
            ctrl.MinimumValue = "0"
            ctrl.MaximumValue = "99999"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4145, 261, False})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control19() As LiteralControl
            Dim ctrl As New LiteralControl("</td>" & vbCrLf & _
                "       </tr>" & vbCrLf & _
                "       <tr>" & vbCrLf & _
                "        <td align=""center"" colspan=""3"">" & vbCrLf & _
                "         <br />" & vbCrLf & _
                "         ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4406, 101, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' CausesValidation defaults to True, so a click runs the page's validators first. Click is
        ''' still raised on the server, and only Page.IsValid reports the outcome.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlbtnSave() As Button
            Dim ctrl As New Button()
            Me.btnSave = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnSave"
            ctrl.Text = "Confirm"
            ctrl.CssClass = "rforwtext"
            ctrl.Width = New Unit(50.0R, UnitType.Pixel)
            ctrl.ToolTip = "Use these values to Complete the Activity."
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4507, 164, False})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control20() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "         ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4671, 11, True})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlbtnBillCancel() As Button
            Dim ctrl As New Button()
            Me.btnBillCancel = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnBillCancel"
            ctrl.Text = "Cancel"
            ctrl.CssClass = "rforwtext"
            ctrl.Width = New Unit(50.0R, UnitType.Pixel)
            ctrl.ToolTip = "Cancel this change and return to the WAM."
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4682, 168, False})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control21() As LiteralControl
            Dim ctrl As New LiteralControl("</td>" & vbCrLf & _
                "       </tr>" & vbCrLf & _
                "      </table>" & vbCrLf & _
                "     ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4850, 42, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Hidden at start, like pnlRecur, and stretched to full height and width. Its children
        ''' build the inner table row by row, so each literal must stay between the controls it
        ''' wraps or the table markup breaks.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlpnlBillable() As Panel
            Dim ctrl As New Panel()
            Me.pnlBillable = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "pnlBillable"
            ctrl.Visible = False
            ctrl.Height = New Unit(100.0R, UnitType.Percentage)
            ctrl.Width = New Unit(100.0R, UnitType.Percentage)
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(Me.__BuildControl__control10())
            parser.AddParsedSubObject(Me.__BuildControllblBillable())
            parser.AddParsedSubObject(Me.__BuildControl__control11())
            parser.AddParsedSubObject(Me.__BuildControlchkbBillable())
            parser.AddParsedSubObject(Me.__BuildControl__control12())
            parser.AddParsedSubObject(Me.__BuildControltxtbBilledHours())
            parser.AddParsedSubObject(Me.__BuildControl__control13())
            parser.AddParsedSubObject(Me.__BuildControlreqtxtBilledHours())
            parser.AddParsedSubObject(Me.__BuildControl__control14())
            parser.AddParsedSubObject(Me.__BuildControltxtbBillCode())
            parser.AddParsedSubObject(Me.__BuildControl__control15())
            parser.AddParsedSubObject(Me.__BuildControlreqtxtbBillCode())
            parser.AddParsedSubObject(Me.__BuildControl__control16())
            parser.AddParsedSubObject(Me.__BuildControlchkbOverridePrice())
            parser.AddParsedSubObject(Me.__BuildControl__control17())
            parser.AddParsedSubObject(Me.__BuildControltxtbOverrideprice())
            parser.AddParsedSubObject(Me.__BuildControl__control18())
            parser.AddParsedSubObject(Me.__BuildControlrngOverridePrice())
            parser.AddParsedSubObject(Me.__BuildControl__control19())
            parser.AddParsedSubObject(Me.__BuildControlbtnSave())
            parser.AddParsedSubObject(Me.__BuildControl__control20())
            parser.AddParsedSubObject(Me.__BuildControlbtnBillCancel())
            parser.AddParsedSubObject(Me.__BuildControl__control21())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1819, 3085, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the billing row and opens the last row of the outer table, which holds the
        ''' completion notice.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control22() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & _
                "    </td>" & vbCrLf & _
                "   </tr>" & vbCrLf & _
                "   <tr>" & vbCrLf & _
                "    <td align=""center"">" & vbCrLf & _
                "     ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4904, 62, True})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control23() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "      ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5026, 8, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' No Text is assigned here, so the label renders empty unless its text is set at run time.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControllblCompleted() As Label
            Dim ctrl As New Label()
            Me.lblCompleted = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblCompleted"
            ctrl.CssClass = "rforwtext"
            ctrl.Font.Bold = True
            ctrl.Width = New Unit(100.0R, UnitType.Percentage)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5034, 115, False})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control24() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "      <br />" & vbCrLf & "      ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5149, 22, True})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlbtnClose() As Button
            Dim ctrl As New Button()
            Me.btnClose = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnClose"
            ctrl.Text = "Close"
            ctrl.CssClass = "rforwtext"
            ctrl.Width = New Unit(50.0R, UnitType.Pixel)
            ctrl.ToolTip = "Return to the WAM."
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5171, 136, False})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control25() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "     ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5307, 7, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Hidden at start. Unlike the other two panels it has no width or height set, so it is
        ''' sized by its content.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlpnlCompleted() As Panel
            Dim ctrl As New Panel()
            Me.pnlCompleted = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "pnlCompleted"
            ctrl.Visible = False
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(Me.__BuildControl__control23())
            parser.AddParsedSubObject(Me.__BuildControllblCompleted())
            parser.AddParsedSubObject(Me.__BuildControl__control24())
            parser.AddParsedSubObject(Me.__BuildControlbtnClose())
            parser.AddParsedSubObject(Me.__BuildControl__control25())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4966, 360, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the outer table. The hidden field follows it, still inside the form.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control26() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & _
                "    </td>" & vbCrLf & _
                "   </tr>" & vbCrLf & _
                "  </table>" & vbCrLf & _
                "  ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5326, 37, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' The browser sends this field back with every post, so its Value survives postbacks. On a
        ''' fresh request it starts at "-1".
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlhiddenRecurID() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hiddenRecurID = ctrl
            ctrl.ID = "hiddenRecurID"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.Value = "-1"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5363, 68, False})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control27() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & " ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5431, 3, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' The single server form. Buttons, checkboxes and validators only work inside it. Method
        ''' "post" sends the fields, the view state and the hidden value in the request body. Its
        ''' children are the outer table, the three panels separated by row literals, and then the
        ''' hidden field.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlForm1() As HtmlForm
            Dim ctrl As New HtmlForm()
            Me.Form1 = ctrl
            ctrl.ID = "Form1"
            ctrl.Method = "post"
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(Me.__BuildControl__control3())
            parser.AddParsedSubObject(Me.__BuildControlpnlRecur())
            parser.AddParsedSubObject(Me.__BuildControl__control9())
            parser.AddParsedSubObject(Me.__BuildControlpnlBillable())
            parser.AddParsedSubObject(Me.__BuildControl__control22())
            parser.AddParsedSubObject(Me.__BuildControlpnlCompleted())
            parser.AddParsedSubObject(Me.__BuildControl__control26())
            parser.AddParsedSubObject(Me.__BuildControlhiddenRecurID())
            parser.AddParsedSubObject(Me.__BuildControl__control27())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 717, 4724, False})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control28() As LiteralControl
            ' Closes the body and html tags opened by control2, which is why it must be the last
            ' child added to the page.
            Dim ctrl As New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5441, 20, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' InitializeCulture runs before any control is created, so the request culture is already
        ''' set when the tree is built. The head text, the form and the closing tags are then added
        ''' directly to the page and render in that order.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControlTree(ByVal __ctrl As rapidcomplete_aspx)
            Me.InitializeCulture()
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            parser.AddParsedSubObject(Me.__BuildControl__control2())
            parser.AddParsedSubObject(Me.__BuildControlForm1())
            parser.AddParsedSubObject(Me.__BuildControl__control28())
        End Sub

        ''' <summary>
        ''' The base page calls this early, before the Init event. The base call comes first;
        ''' building the tree next means every inherited control field is assigned before page
        ''' events run. The two file dependencies are registered after that. ValidateInput turns on
        ''' request validation, so reading form, query string or cookie values that look like markup
        ''' throws HttpRequestValidationException.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            Me.Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed value that the framework uses for this page type when it handles view
        ''' state.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Overrides Function GetTypeHashCode() As Integer
            Return -318405417
        End Function

        ''' <summary>
        ''' Entry point for each request. It only forwards to the base page, which runs the page
        ''' lifecycle, including the call to FrameworkInitialize.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
