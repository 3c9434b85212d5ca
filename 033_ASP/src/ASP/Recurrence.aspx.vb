' Builds the Recurrence page, a form for setting when an activity repeats, and places it into
' placeholders of Results.master. The constructor fixes the page path and fills a Shared list of
' file dependencies once per application domain. FrameworkInitialize then sets the master page,
' stores two content templates, registers the dependencies and switches on request validation.
' When the master page instantiates the templates, __BuildControlContent2 calls one builder per
' literal or control in render order, and each builder stores its control in a field of the base
' Recurrence class so that code there can read and change it. The form has a toolbar with a Return
' button, a range section, a pattern section with four choices beside four panels, and Generate
' and Remove buttons.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports PinBar = Solberix.Components.Web.pinToolbar

Namespace ASP
    ''' <summary>
    ''' The class lives in namespace ASP and inherits Recurrence from the global namespace. The
    ''' Global. prefix keeps that base name from resolving to anything declared inside ASP, and the
    ''' fields assigned in the builders below belong to that base.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class recurrence_aspx
        Inherits Global.Recurrence

        ''' <summary>
        ''' Shared fields hold one value for every instance in the application domain, not one per
        ''' request.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Typed as Object because it only holds whatever GetWrappedFileDependencies returns and
        ''' hands it back unchanged to AddWrappedFileDependencies in FrameworkInitialize. No other
        ''' code in this class reads or changes it.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' Each request builds a new instance, so this runs once per request and always before
        ''' FrameworkInitialize, which depends on the Shared list filled here on the first run.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Sub New()
            ' This path fixes where the page sits in the site. Relative URLs that the page
            ' resolves for itself are taken from the folder of ~/Recurrence.aspx.
            Me.AppRelativeVirtualPath = "~/Recurrence.aspx"
            ' The dependency list is built on the first construction in the application domain
            ' only. Every later instance reuses it through the Shared fields.
            If Not __initialized Then
                ' A VB array with upper bound 3 has four slots, 0 to 3, one for each file listed.
                Dim dependencies(3) As String
                dependencies(0) = "~/Recurrence.aspx"
                dependencies(1) = "~/Recurrence.aspx.vb"
                ' The master page and its code file are listed because this page's content is
                ' merged into Results.master, so a change there also changes what this page
                ' renders.
                dependencies(2) = "~/Results.master"
                dependencies(3) = "~/Results.master.vb"
                ' These four files are the page's file dependencies. A change to any of them lets
                ' ASP.NET treat the built page as out of date.
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                ' Set only after the list is stored, so every later construction in the same
                ' application domain skips the block and reuses the existing list.
                __initialized = True
            End If
            ' ScriptTimeout is in seconds. 30000000 s is about 347 days (30000000 / 86400), so in
            ' effect requests to this page are not cut off by the script timeout. ASP.NET applies
            ' this timeout only when debug compilation is off. Each request gets a new page
            ' instance, so this line runs on every request.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False means Page_Load and the other Page_ event methods are not bound by name.
        ''' A handler in the base class runs only if it is attached explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                ' Nothing in this class is named Page_Load, so the False value matters only for
                ' handlers in the base class.
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As LiteralControl
            ' A single line break. This is the whole content of the "head" placeholder, so the
            ' page adds nothing of its own to the master's head section.
            Dim literal As New LiteralControl(vbCrLf)
            ' TemplateControl ties the literal to this page rather than to the master, so anything
            ' it resolves is taken relative to this page's folder.
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent1(container As Control)
            ' AddParsedSubObject adds each child in call order, and that order is the order in
            ' which the children render.
            Dim parser As IParserAccessor = container
            ' One child only, so the head template renders exactly one CRLF and nothing else.
            parser.AddParsedSubObject(__BuildControl__control2())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As LiteralControl
            ' Opens the outer div and the header table. The table closes in
            ' __BuildControl__control10; the div closes only in __BuildControl__control77.
            Dim literal As New LiteralControl(vbCrLf & vbCrLf & vbTab & "<div>" & vbCrLf & vbCrLf &
                "  <table cellspacing=""0"" cellpadding=""0"" width=""100%"" border=""0"" >" & vbCrLf &
                "   <tr>" & vbCrLf &
                "     <td align=""left"" height=""20"" >" & vbCrLf &
                "     </td>" & vbCrLf &
                "   </tr>" & vbCrLf &
                "    <tr>" & vbCrLf &
                "      <td valign=""top"" align=""right"" width=""50%"" colspan=""2"">         " & vbCrLf &
                "          ")
            ' Every page-level literal sets TemplateControl to the page before it is returned, so
            ' all of them resolve against this page alike.
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblUser() As Label
            Dim ctrl As New Label()
            ' The field is set before the properties below. The field on the base class and the
            ' control tree share this one instance.
            lblUser = ctrl
            ctrl.TemplateControl = Me
            ' The style sheet theme is applied before the properties below are set, so those
            ' explicit values override any skin values for this control.
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblUser"
            ' Smaller is relative to the parent element's size, not a fixed point size, so the
            ' label shrinks or grows with whatever font the surrounding cell inherits.
            ctrl.Font.Size = FontUnit.Smaller
            ' No text is set here, so lblUser renders empty until its Text is filled in before
            ' render.
            ctrl.Font.Italic = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As LiteralControl
            ' Ends the right-aligned cell that holds lblUser and starts a new row whose
            ' four-column cell receives the toolbar built next.
            Dim literal As New LiteralControl("</td>" & vbCrLf &
                "      </tr>" & vbCrLf &
                vbTab & "  <tr>" & vbCrLf &
                StrDup(5, vbTab) & "<td colSpan=""4"">")
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As PinBar.Separator
            ' Only ImageUrl is set. No ID, skin or TemplateControl is applied, because the
            ' separator is never added to a control tree here, only to the toolbar's item list.
            Dim separator As New PinBar.Separator()
            ' A relative path without ~, so where the browser looks for the image depends on how
            ' the toolbar writes it out, not on ResolveUrl.
            separator.ImageUrl = "design/image/style3/tbbegin.gif"
            Return separator
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltboReturn() As PinBar.Button
            Dim ctrl As New PinBar.Button()
            ' Stored before any property is set, so the base-class field and the toolbar item are
            ' the same object from this point on.
            tboReturn = ctrl
            ' The caption is an HTML font element rather than plain words. The doubled quotes are
            ' VB escapes for the attribute quotes.
            ctrl.Text = "<font style=""font-family: MS Sans Serif; font-size: 10pt; "">Return</font>"
            ' Tag, Id and ToolTip belong to the ToolbarObject base type, hence the casts. RETURN
            ' is the only tag in this toolbar; the two separators carry none.
            DirectCast(ctrl, PinBar.ToolbarObject).Tag = "RETURN"
            ' This Id belongs to ToolbarObject and is separate from Control.ID; it is given the
            ' same text as the field name.
            DirectCast(ctrl, PinBar.ToolbarObject).Id = "tboReturn"
            ' The tooltip says nothing is saved, so whatever handles the RETURN tag should leave
            ' the form's values unsaved.
            DirectCast(ctrl, PinBar.ToolbarObject).ToolTip = "Return to the Activity screen without saving changes."
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As PinBar.Separator
            Dim separator As New PinBar.Separator()
            separator.ImageUrl = "design/image/style3/tbend.gif"
            Return separator
        End Function

        ''' <summary>
        ''' The order is the begin image, then the Return button, then the end image, so the button
        ''' sits between the two caps.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control7(items As PinBar.ToolbarObjectCollection)
            items.Add(DirectCast(__BuildControl__control8(), PinBar.ToolbarObject))
            items.Add(DirectCast(__BuildControltboReturn(), PinBar.ToolbarObject))
            items.Add(DirectCast(__BuildControl__control9(), PinBar.ToolbarObject))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As PinBar.Toolbar
            ' The bar is a plain item, with no ID, skin or TemplateControl set; it is reached only
            ' through ToolbarTop.Items.
            Dim bar As New PinBar.Toolbar()
            ' Action holds the handler name onToolbarButtonClick as a plain string. Renaming that
            ' handler means changing this string too.
            bar.Action = "onToolbarButtonClick"
            ' The bar's own items are filled before the bar is returned, so the bar is complete
            ' when __BuildControl__control5 adds it to ToolbarTop.
            __BuildControl__control7(bar.Items)
            Return bar
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control5(items As PinBar.ToolbarCollection)
            ' ToolbarTop gets exactly one bar, holding three items: begin cap, Return button, end
            ' cap.
            items.Add(__BuildControl__control6())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlToolbarTop() As PinBar.pinToolbar
            Dim ctrl As New PinBar.pinToolbar()
            ToolbarTop = ctrl
            ' The casts to Control and WebControl select members from those base types; the same
            ' instance is stored in ToolbarTop above.
            DirectCast(ctrl, Control).TemplateControl = Me
            ' The skin is applied before ID, Width and Height are set, so those explicit values
            ' win over any skin values for this toolbar.
            DirectCast(ctrl, Control).ApplyStyleSheetSkin(Me)
            DirectCast(ctrl, Control).ID = "ToolbarTop"
            ' Full width with a fixed height of 40 px.
            DirectCast(ctrl, WebControl).Width = New Unit(100, UnitType.Percentage)
            ' Width is 100 percent of the four-column cell opened in __BuildControl__control4, and
            ' the height stays fixed at 40 px whatever the width.
            DirectCast(ctrl, WebControl).Height = New Unit(40, UnitType.Pixel)
            ' Items are added last, after size and ID, so the collection is filled on a toolbar
            ' that is already sized.
            __BuildControl__control5(ctrl.Items)
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As LiteralControl
            ' Closes the header table and opens the 99% TABLE that holds the rest of the form.
            ' That table stays open until __BuildControl__control77.
            Dim literal As New LiteralControl("</td>" & vbCrLf &
                StrDup(4, vbTab) & "</tr>" & vbCrLf &
                StrDup(3, vbTab) & "</table>" & vbCrLf &
                StrDup(3, vbTab) & "<TABLE width=""99%"" align=""center"">" & vbCrLf &
                StrDup(4, vbTab) & "<TBODY>" & vbCrLf &
                StrDup(5, vbTab) & "<tr>" & vbCrLf &
                StrDup(6, vbTab) & "<td>&nbsp;</td>" & vbCrLf &
                StrDup(5, vbTab) & "</tr>" & StrDup(5, vbTab) & vbCrLf &
                StrDup(5, vbTab) & "<TR>" & vbCrLf &
                StrDup(6, vbTab) & "<TD colSpan=""2""><FONT size=""1"">&nbsp;</FONT></TD>" & vbCrLf &
                StrDup(5, vbTab) & "</TR>" & vbCrLf &
                StrDup(5, vbTab) & "<TR>" & vbCrLf &
                StrDup(6, vbTab) & "<TD align=""left"" colSpan=""2"">")
            ' The open TD at the end receives lblErrors, the next child in __BuildControlContent2.
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As LiteralControl
            ' The default text shown inside lblErrors. No TemplateControl is set on this literal;
            ' it lives inside the label.
            Return New LiteralControl("Errors")
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblErrors() As Label
            Dim ctrl As New Label()
            ' Stored in the base-class field so code there can show the label and change its text
            ' when something goes wrong.
            lblErrors = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblErrors"
            ctrl.Font.Bold = True
            ' Starts hidden. An invisible Label renders nothing, so "Errors" shows only once
            ' Visible is set True or the text is replaced and shown.
            ctrl.Visible = False
            ' Red bold text marks the row as an error message once the label is made visible.
            ctrl.ForeColor = System.Drawing.Color.Red
            Dim parser As IParserAccessor = ctrl
            ' The word is added as a child control rather than through Text. Setting Text later
            ' replaces this child, so the label then shows the new text alone.
            parser.AddParsedSubObject(__BuildControl__control11())
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As LiteralControl
            ' Ends the errors row and opens a two-column cell that holds the Range of Recurrence
            ' heading.
            Dim literal As New LiteralControl("</TD>" & vbCrLf &
                StrDup(5, vbTab) & "</TR>" & vbCrLf &
                StrDup(5, vbTab) & "<TR>" & vbCrLf &
                StrDup(6, vbTab) & "<TD colSpan=""2"">")
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As LiteralControl
            Return New LiteralControl("Range of Recurrence")
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblRange() As Label
            Dim ctrl As New Label()
            lblRange = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblRange"
            ctrl.Font.Bold = True
            ' XSmall is a named size the browser maps to its own scale, and Arial is the only font
            ' in the list, so there is no fallback family.
            ctrl.Font.Size = FontUnit.XSmall
            ctrl.Font.Names = New String() {"Arial"}
            Dim parser As IParserAccessor = ctrl
            ' As with lblErrors, the caption is a child literal, so any later Text assignment
            ' replaces it.
            parser.AddParsedSubObject(__BuildControl__control13())
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As LiteralControl
            ' Opens the bordered range table and the inner Table6. Both close in
            ' __BuildControl__control24.
            Dim literal As New LiteralControl(vbCrLf &
                StrDup(7, vbTab) & "<TABLE class=""ValroRixText"" style=""WIDTH: 552px; HEIGHT: 116px"" cellSpacing=""1"" cellPadding=""1""" & vbCrLf &
                StrDup(8, vbTab) & "border=""1"">" & vbCrLf &
                StrDup(8, vbTab) & "<TBODY>" & vbCrLf &
                StrDup(9, vbTab) & "<TR>" & vbCrLf &
                StrDup(10, vbTab) & "<TD>" & vbCrLf &
                StrDup(11, vbTab) & "<TABLE class=""ValroRixText"" id=""Table6"" cellSpacing=""3"" cellPadding=""3"" align=""center"" border=""0"">" & vbCrLf &
                StrDup(12, vbTab) & "<TBODY>" & vbCrLf &
                StrDup(13, vbTab) & "<TR>" & vbCrLf &
                StrDup(14, vbTab) & "<TD>&nbsp;")
            ' The open TD after &nbsp; receives the start date label and picker, followed by the
            ' time and duration controls in the same cell.
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As LiteralControl
            Return New LiteralControl("Start Date:")
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblStartDate() As Label
            Dim ctrl As New Label()
            lblStartDate = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblStartDate"
            ' Only a CSS class styles this label; no font is set in code, so its look comes from
            ' the style sheet.
            ctrl.CssClass = "ValroRixText"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control15())
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As LiteralControl
            ' Whitespace only, which HTML collapses to a single space between the label and the
            ' date picker.
            Dim literal As New LiteralControl(vbCrLf & Space(60))
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldtmStartDate() As Telerik.Web.UI.RadDatePicker
            Dim ctrl As New Telerik.Web.UI.RadDatePicker()
            ' Stored in the base-class field so the chosen start date can be read there; no date
            ' is set here, so the picker starts empty unless code sets one.
            dtmStartDate = ctrl
            DirectCast(ctrl, Control).TemplateControl = Me
            DirectCast(ctrl, Control).ApplyStyleSheetSkin(Me)
            DirectCast(ctrl, Control).ID = "dtmStartDate"
            ' The font is set through RadWebControl, at 8 pt Arial, the same as dtmEndBy.
            DirectCast(ctrl, Telerik.Web.UI.RadWebControl).Font.Size = New FontUnit(New Unit(8, UnitType.Point))
            DirectCast(ctrl, Telerik.Web.UI.RadWebControl).Font.Names = New String() {"Arial"}
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As LiteralControl
            ' The two non-breaking spaces keep a visible gap before Start Time, since the plain
            ' whitespace around them collapses.
            Dim literal As New LiteralControl(vbCrLf & Space(64) & "&nbsp;&nbsp;" & vbCrLf & StrDup(15, vbTab))
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As LiteralControl
            Return New LiteralControl("Start Time:")
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblStartTime() As Label
            Dim ctrl As New Label()
            lblStartTime = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblStartTime"
            ctrl.CssClass = "ValroRixText"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control18())
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtStartTime() As TextBox
            Dim ctrl As New TextBox()
            ' Stored in the base-class field. The box has no default text and no validator here,
            ' so posted text may be empty or not a time.
            txtStartTime = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtStartTime"
            ' 72 px is a fixed width; the duration list follows in the same cell after two
            ' non-breaking spaces.
            ctrl.Width = New Unit(72, UnitType.Pixel)
            ctrl.CssClass = "ValroRixTextBox"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As LiteralControl
            ' Two non-breaking spaces separate the time box from the duration list in the same
            ' cell.
            Dim literal As New LiteralControl("&nbsp;&nbsp;" & vbCrLf & StrDup(15, vbTab))
            literal.TemplateControl = Me
            Return literal
        End Function

        ''' <summary>
        ''' No items are added to this list here. It renders with no options unless it is filled
        ''' before render.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlcboDuration() As DropDownList
            Dim ctrl As New DropDownList()
            cboDuration = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cboDuration"
            ctrl.CssClass = "ValroRixTextBox"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As LiteralControl
            ' Ends the first row of Table6 and opens the row that holds the All Day check box.
            Dim literal As New LiteralControl("</TD>" & vbCrLf &
                StrDup(13, vbTab) & "</TR>" & vbCrLf &
                StrDup(13, vbTab) & "<TR>" & vbCrLf &
                StrDup(14, vbTab) & "<TD>")
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlchkAllDay() As CheckBox
            Dim ctrl As New CheckBox()
            chkAllDay = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "chkAllDay"
            ' The CSS class sets the look of the caption text that the CheckBox writes beside its
            ' box.
            ctrl.CssClass = "ValroRixText"
            ' No Checked value is set, so the box starts clear and AutoPostBack is off, so ticking
            ' it does not post the form.
            ctrl.Text = "All Day Activity"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As LiteralControl
            ' Ends the All Day row and opens the row that holds both end options side by side.
            Dim literal As New LiteralControl("</TD>" & vbCrLf &
                StrDup(13, vbTab) & "</TR>" & vbCrLf &
                StrDup(13, vbTab) & "<TR>" & vbCrLf &
                StrDup(14, vbTab) & "<TD>")
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControloptEndAfter() As RadioButton
            Dim ctrl As New RadioButton()
            optEndAfter = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "optEndAfter"
            ' Neither end option sets Checked, so on first display neither is selected until code
            ' or the user picks one.
            ctrl.CssClass = "ValroRixText"
            ctrl.Text = "End After:"
            ' optEndAfter and optEndBy share END, so only one end rule can be checked at a time.
            ' Unlike the pattern buttons, neither posts back when changed.
            ctrl.GroupName = "END"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlintRangeOccurences() As TextBox
            Dim ctrl As New TextBox()
            intRangeOccurences = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "intRangeOccurences"
            ' 32 px is narrow, sized for a short count; the same width is used for every interval
            ' box in the panels.
            ctrl.Width = New Unit(32, UnitType.Pixel)
            ctrl.CssClass = "ValroRixTextBox"
            ' The default count is 10. This is a plain TextBox with no validator attached here, so
            ' the posted text can be empty or not a number and must be checked where it is read.
            ctrl.Text = "10"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As LiteralControl
            Return New LiteralControl("Occurences")
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblOccurences() As Label
            Dim ctrl As New Label()
            lblOccurences = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblOccurences"
            ' The label only captions the count box; it has no AssociatedControlID, so clicking it
            ' does not focus the box.
            ctrl.CssClass = "ValroRixText"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control22())
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As LiteralControl
            ' Eight non-breaking spaces keep a fixed gap between the count caption and the End By
            ' option in the same cell.
            Dim literal As New LiteralControl("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf & StrDup(15, vbTab))
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControloptEndBy() As RadioButton
            Dim ctrl As New RadioButton()
            optEndBy = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "optEndBy"
            ctrl.CssClass = "ValroRixText"
            ctrl.Text = "End By:"
            ' The same GroupName as optEndAfter is what makes the pair exclusive; a different name
            ' here would let both be checked at once.
            ctrl.GroupName = "END"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldtmEndBy() As Telerik.Web.UI.RadDatePicker
            Dim ctrl As New Telerik.Web.UI.RadDatePicker()
            ' Stored in the base-class field so the end date can be read there; it is styled the
            ' same as dtmStartDate.
            dtmEndBy = ctrl
            DirectCast(ctrl, Control).TemplateControl = Me
            DirectCast(ctrl, Control).ApplyStyleSheetSkin(Me)
            DirectCast(ctrl, Control).ID = "dtmEndBy"
            DirectCast(ctrl, Telerik.Web.UI.RadWebControl).Font.Size = New FontUnit(New Unit(8, UnitType.Point))
            DirectCast(ctrl, Telerik.Web.UI.RadWebControl).Font.Names = New String() {"Arial"}
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As LiteralControl
            ' Closes Table6 and the bordered range table in reverse order of opening, then adds a
            ' small spacer row and opens the cell for the pattern heading.
            Dim literal As New LiteralControl("</TD>" & vbCrLf &
                StrDup(13, vbTab) & "</TR>" & vbCrLf &
                StrDup(12, vbTab) & "</TBODY>" & vbCrLf &
                StrDup(11, vbTab) & "</TABLE>" & vbCrLf &
                StrDup(10, vbTab) & "</TD>" & vbCrLf &
                StrDup(9, vbTab) & "</TR>" & vbCrLf &
                StrDup(8, vbTab) & "</TBODY>" & vbCrLf &
                StrDup(7, vbTab) & "</TABLE>" & vbCrLf &
                StrDup(6, vbTab) & "</TD>" & vbCrLf &
                StrDup(5, vbTab) & "</TR>" & vbCrLf &
                StrDup(5, vbTab) & "<TR>" & vbCrLf &
                StrDup(6, vbTab) & "<TD align=""left"" colSpan=""2""><FONT size=""1"">&nbsp;</FONT></TD>" & vbCrLf &
                StrDup(5, vbTab) & "</TR>" & vbCrLf &
                StrDup(5, vbTab) & "<TR>" & vbCrLf &
                StrDup(6, vbTab) & "<TD align=""left"" colSpan=""2"">")
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As LiteralControl
            ' Heading text for the pattern section, shown inside lblPattern.
            Return New LiteralControl("Recurrence Pattern")
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblPattern() As Label
            Dim ctrl As New Label()
            lblPattern = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblPattern"
            ctrl.Font.Bold = True
            ctrl.Font.Size = FontUnit.XSmall
            ' Same bold, XSmall Arial as lblRange, so both section headings look alike.
            ctrl.Font.Names = New String() {"Arial"}
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control25())
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As LiteralControl
            ' Opens the bordered pattern table Table2 and its inner table. Both close in
            ' __BuildControl__control76.
            Dim literal As New LiteralControl(vbCrLf &
                StrDup(7, vbTab) & "<TABLE class=""ValroRixText"" id=""Table2"" style=""WIDTH: 552px"" cellSpacing=""1"" cellPadding=""1""" & vbCrLf &
                StrDup(8, vbTab) & "border=""1"">" & vbCrLf &
                StrDup(8, vbTab) & "<TR>" & vbCrLf &
                StrDup(9, vbTab) & "<TD>" & vbCrLf &
                StrDup(10, vbTab) & "<table cellSpacing=""3"" cellPadding=""3"" align=""center"" border=""0"">" & vbCrLf &
                StrDup(11, vbTab) & "<tr>" & vbCrLf &
                StrDup(12, vbTab) & "<td style=""WIDTH: 100px"">")
            ' The open td, fixed at 100 px wide, receives optDaily; the other pattern buttons get
            ' cells of the same width in later rows.
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControloptDaily() As RadioButton
            Dim ctrl As New RadioButton()
            ' Stored in the base-class field so code there can see which pattern is picked and
            ' react on the postback.
            optDaily = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "optDaily"
            ctrl.CssClass = "ValroRixText"
            ctrl.Text = "Daily"
            ' optDaily, optWeekly, optMonthly and optYearly share the group PICK, so only one
            ' pattern can be checked at a time. AutoPostBack makes any change of pattern post the
            ' form at once.
            ctrl.GroupName = "PICK"
            ctrl.AutoPostBack = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As LiteralControl
            ' This cell has rowSpan 4, so it spans the Daily, Weekly, Monthly and Yearly rows. All
            ' four pattern panels sit in this one cell, beside the four pattern radio buttons.
            Dim literal As New LiteralControl("</td>" & vbCrLf &
                StrDup(12, vbTab) & "<td vAlign=""top"" align=""left"" rowSpan=""4"">")
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As LiteralControl
            ' Opens the Daily panel's own table. Inside the panels, literals and controls are
            ' built without setting TemplateControl; only the panels themselves set it.
            Return New LiteralControl(vbCrLf &
                StrDup(14, vbTab) & "<TABLE cellSpacing=""2"" cellPadding=""0"" width=""391"" border=""0"">" & vbCrLf &
                StrDup(15, vbTab) & "<TR>" & vbCrLf &
                StrDup(16, vbTab) & "<TD>" & vbCrLf &
                StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControloptEveryDay() As RadioButton
            Dim ctrl As New RadioButton()
            ' Stored in the base-class field. No Checked value is set, so neither daily option
            ' starts selected.
            optEveryDay = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "optEveryDay"
            ctrl.CssClass = "ValroRixText"
            ctrl.Text = "Every"
            ' DAILY is a separate group from PICK. Choosing Every or Every Weekday does not clear
            ' the pattern choice, and the pattern choice does not clear this one.
            ctrl.GroupName = "DAILY"
            ' Choosing between Every and Every Weekday posts the form, so code there can react
            ' before the user goes on.
            ctrl.AutoPostBack = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As LiteralControl
            ' A non-breaking space keeps the Every caption and the day count box apart on one
            ' line.
            Return New LiteralControl("&nbsp;" & vbCrLf & StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlintDailyDays() As TextBox
            Dim ctrl As New TextBox()
            ' Stored in the base-class field so the interval can be read there; it holds the
            ' number of days between occurrences when Every is chosen.
            intDailyDays = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "intDailyDays"
            ctrl.Width = New Unit(32, UnitType.Pixel)
            ctrl.CssClass = "ValroRixTextBox"
            ' The default interval is 1 day. Like the other count boxes, this is free text, so
            ' empty or non-numeric input is possible.
            ctrl.Text = "1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As LiteralControl
            Return New LiteralControl("&nbsp;" & vbCrLf & StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As LiteralControl
            ' Caption text for lblDays, placed after the interval box so the row reads Every, a
            ' number, then Day(s).
            Return New LiteralControl("Day(s)")
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblDays() As Label
            Dim ctrl As New Label()
            lblDays = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblDays"
            ctrl.CssClass = "ValroRixText"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control31())
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As LiteralControl
            ' Ends the Every row and opens the row for Every Weekday.
            Return New LiteralControl("</TD>" & vbCrLf &
                StrDup(15, vbTab) & "</TR>" & vbCrLf &
                StrDup(15, vbTab) & "<TR>" & vbCrLf &
                StrDup(16, vbTab) & "<TD>" & vbCrLf &
                StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControloptEveryWeekday() As RadioButton
            Dim ctrl As New RadioButton()
            optEveryWeekday = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "optEveryWeekday"
            ctrl.CssClass = "ValroRixText"
            ctrl.Text = "Every Weekday"
            ' The second member of DAILY; checking it clears optEveryDay in the browser, and
            ' AutoPostBack then posts the form.
            ctrl.GroupName = "DAILY"
            ctrl.AutoPostBack = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As LiteralControl
            ' Closes the Daily panel's table; the panel's closing tag follows from the Panel
            ' itself.
            Return New LiteralControl("</TD>" & vbCrLf &
                StrDup(15, vbTab) & "</TR>" & vbCrLf &
                StrDup(14, vbTab) & "</TABLE>" & vbCrLf &
                StrDup(13, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlfraDaily() As Panel
            Dim ctrl As New Panel()
            fraDaily = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ' A Panel renders as a div around its children, so each pattern's table sits in its
            ' own div, and hiding the panel hides everything inside it.
            ctrl.ID = "fraDaily"
            Dim parser As IParserAccessor = ctrl
            ' Children go in render order: opening table markup, the controls with the literals
            ' between them, then the closing markup, so the table tags balance within the panel.
            parser.AddParsedSubObject(__BuildControl__control28())
            parser.AddParsedSubObject(__BuildControloptEveryDay())
            parser.AddParsedSubObject(__BuildControl__control29())
            parser.AddParsedSubObject(__BuildControlintDailyDays())
            parser.AddParsedSubObject(__BuildControl__control30())
            parser.AddParsedSubObject(__BuildControllblDays())
            parser.AddParsedSubObject(__BuildControl__control32())
            parser.AddParsedSubObject(__BuildControloptEveryWeekday())
            parser.AddParsedSubObject(__BuildControl__control33())
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control34() As LiteralControl
            ' Table3 is the Weekly table. The first row's cell spans four columns for the interval
            ' line, and the rows below give one cell per weekday check box.
            Return New LiteralControl(vbCrLf &
                StrDup(14, vbTab) & "<TABLE id=""Table3"" cellSpacing=""2"" cellPadding=""0"" width=""391"" border=""0"">" & vbCrLf &
                StrDup(15, vbTab) & "<TR>" & vbCrLf &
                StrDup(16, vbTab) & "<TD colSpan=""4"">" & vbCrLf &
                StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control35() As LiteralControl
            Return New LiteralControl("Recur Every")
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblRecur() As Label
            Dim ctrl As New Label()
            ' Stored in the base-class field. The caption is a child literal, so a later Text
            ' assignment replaces it.
            lblRecur = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblRecur"
            ctrl.CssClass = "ValroRixText"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control35())
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control36() As LiteralControl
            Return New LiteralControl("&nbsp;" & vbCrLf & StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlintWkWeeks() As TextBox
            Dim ctrl As New TextBox()
            ' Stored in the base-class field; the default of 1 means every week until the user
            ' changes it.
            intWkWeeks = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "intWkWeeks"
            ctrl.Width = New Unit(32, UnitType.Pixel)
            ctrl.CssClass = "ValroRixTextBox"
            ctrl.Text = "1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control37() As LiteralControl
            Return New LiteralControl("&nbsp;" & vbCrLf & StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control38() As LiteralControl
            ' Caption text for lblWeeks, following the week interval box.
            Return New LiteralControl("Week(s)")
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblWeeks() As Label
            Dim ctrl As New Label()
            lblWeeks = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblWeeks"
            ctrl.CssClass = "ValroRixText"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control38())
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control39() As LiteralControl
            ' Ends the interval row and opens the first weekday row.
            Return New LiteralControl("</TD>" & vbCrLf &
                StrDup(15, vbTab) & "</TR>" & vbCrLf &
                StrDup(15, vbTab) & "<TR>" & vbCrLf &
                StrDup(16, vbTab) & "<TD>" & vbCrLf &
                StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlchkMonday() As CheckBox
            Dim ctrl As New CheckBox()
            chkMonday = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "chkMonday"
            ctrl.CssClass = "ValroRixText"
            ' The day check boxes share no group, so any number of days, including none, can be
            ' ticked together; none posts back when changed.
            ctrl.Text = "Monday"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control40() As LiteralControl
            ' Closes Monday's cell and opens Tuesday's in the same row.
            Return New LiteralControl("</TD>" & vbCrLf &
                StrDup(16, vbTab) & "<TD>" & vbCrLf &
                StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlchkTuesday() As CheckBox
            Dim ctrl As New CheckBox()
            chkTuesday = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "chkTuesday"
            ctrl.CssClass = "ValroRixText"
            ctrl.Text = "Tuesday"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control41() As LiteralControl
            Return New LiteralControl("&nbsp;" & vbCrLf &
                StrDup(16, vbTab) & "</TD>" & vbCrLf &
                StrDup(16, vbTab) & "<TD>" & vbCrLf &
                StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlchkWednesday() As CheckBox
            Dim ctrl As New CheckBox()
            chkWednesday = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "chkWednesday"
            ctrl.CssClass = "ValroRixText"
            ctrl.Text = "Wednesday"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control42() As LiteralControl
            Return New LiteralControl("&nbsp;" & vbCrLf &
                StrDup(16, vbTab) & "</TD>" & vbCrLf &
                StrDup(16, vbTab) & "<TD>" & vbCrLf &
                StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlchkThursday() As CheckBox
            Dim ctrl As New CheckBox()
            chkThursday = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "chkThursday"
            ctrl.CssClass = "ValroRixText"
            ctrl.Text = "Thursday"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control43() As LiteralControl
            ' Thursday is the fourth cell, which fills the row under the four-column interval
            ' cell; Friday starts the next row.
            Return New LiteralControl("&nbsp;&nbsp;&nbsp;</TD>" & vbCrLf &
                StrDup(15, vbTab) & "</TR>" & vbCrLf &
                StrDup(15, vbTab) & "<TR>" & vbCrLf &
                StrDup(16, vbTab) & "<TD>" & vbCrLf &
                StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlchkFriday() As CheckBox
            Dim ctrl As New CheckBox()
            chkFriday = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "chkFriday"
            ctrl.CssClass = "ValroRixText"
            ctrl.Text = "Friday"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control44() As LiteralControl
            Return New LiteralControl("&nbsp;" & vbCrLf &
                StrDup(16, vbTab) & "</TD>" & vbCrLf &
                StrDup(16, vbTab) & "<TD>" & vbCrLf &
                StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlchkSaturday() As CheckBox
            Dim ctrl As New CheckBox()
            chkSaturday = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "chkSaturday"
            ctrl.CssClass = "ValroRixText"
            ctrl.Text = "Saturday"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control45() As LiteralControl
            Return New LiteralControl("&nbsp;" & vbCrLf &
                StrDup(16, vbTab) & "</TD>" & vbCrLf &
                StrDup(16, vbTab) & "<TD>" & vbCrLf &
                StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlchkSunday() As CheckBox
            Dim ctrl As New CheckBox()
            chkSunday = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "chkSunday"
            ctrl.CssClass = "ValroRixText"
            ctrl.Text = "Sunday"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control46() As LiteralControl
            ' The empty fourth cell pads the Friday to Sunday row to the same four columns as the
            ' Monday to Thursday row.
            Return New LiteralControl("&nbsp;&nbsp;</TD>" & vbCrLf &
                StrDup(16, vbTab) & "<TD></TD>" & vbCrLf &
                StrDup(15, vbTab) & "</TR>" & vbCrLf &
                StrDup(14, vbTab) & "</TABLE>" & vbCrLf &
                StrDup(13, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlfraWeekly() As Panel
            Dim ctrl As New Panel()
            fraWeekly = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "fraWeekly"
            ' The panel is fixed at 344 px while its inner table asks for 391, so the table is
            ' wider than the div around it.
            ctrl.Width = New Unit(344, UnitType.Pixel)
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control34())
            parser.AddParsedSubObject(__BuildControllblRecur())
            parser.AddParsedSubObject(__BuildControl__control36())
            parser.AddParsedSubObject(__BuildControlintWkWeeks())
            parser.AddParsedSubObject(__BuildControl__control37())
            parser.AddParsedSubObject(__BuildControllblWeeks())
            parser.AddParsedSubObject(__BuildControl__control39())
            parser.AddParsedSubObject(__BuildControlchkMonday())
            parser.AddParsedSubObject(__BuildControl__control40())
            parser.AddParsedSubObject(__BuildControlchkTuesday())
            parser.AddParsedSubObject(__BuildControl__control41())
            parser.AddParsedSubObject(__BuildControlchkWednesday())
            parser.AddParsedSubObject(__BuildControl__control42())
            parser.AddParsedSubObject(__BuildControlchkThursday())
            parser.AddParsedSubObject(__BuildControl__control43())
            parser.AddParsedSubObject(__BuildControlchkFriday())
            parser.AddParsedSubObject(__BuildControl__control44())
            parser.AddParsedSubObject(__BuildControlchkSaturday())
            parser.AddParsedSubObject(__BuildControl__control45())
            parser.AddParsedSubObject(__BuildControlchkSunday())
            parser.AddParsedSubObject(__BuildControl__control46())
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control47() As LiteralControl
            Return New LiteralControl(vbCrLf &
                StrDup(14, vbTab) & "<TABLE cellSpacing=""2"" cellPadding=""0"" width=""391"" border=""0"">" & vbCrLf &
                StrDup(15, vbTab) & "<TR>" & vbCrLf &
                StrDup(16, vbTab) & "<TD>" & vbCrLf &
                StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControloptMonthlyDay() As RadioButton
            Dim ctrl As New RadioButton()
            ' Stored in the base-class field; the Day option means a fixed day of the month, given
            ' by intMthDays.
            optMonthlyDay = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "optMonthlyDay"
            ctrl.CssClass = "ValroRixText"
            ctrl.Text = "Day"
            ' MONTHLY pairs this button with optMonthlyFirst only. The monthly choice stays
            ' independent of the pattern group and of the daily and yearly groups.
            ctrl.GroupName = "MONTHLY"
            ctrl.AutoPostBack = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control48() As LiteralControl
            Return New LiteralControl("&nbsp;" & vbCrLf & StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlintMthDays() As TextBox
            Dim ctrl As New TextBox()
            intMthDays = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "intMthDays"
            ctrl.Width = New Unit(32, UnitType.Pixel)
            ctrl.CssClass = "ValroRixTextBox"
            ' Default day 1 of the month; free text like the other count boxes, so any value may
            ' be posted.
            ctrl.Text = "1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control49() As LiteralControl
            Return New LiteralControl("&nbsp;" & vbCrLf & StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control50() As LiteralControl
            ' Caption text for Label1, between the day number and the month interval.
            Return New LiteralControl("of Every")
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLabel1() As Label
            Dim ctrl As New Label()
            Label1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Label1"
            ctrl.CssClass = "ValroRixText"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control50())
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control51() As LiteralControl
            Return New LiteralControl("&nbsp;" & vbCrLf & StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlintMthMonths() As TextBox
            Dim ctrl As New TextBox()
            intMthMonths = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "intMthMonths"
            ctrl.Width = New Unit(32, UnitType.Pixel)
            ctrl.CssClass = "ValroRixTextBox"
            ' Default interval 1, meaning every month; read together with intMthDays when the Day
            ' option is chosen.
            ctrl.Text = "1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control52() As LiteralControl
            Return New LiteralControl("&nbsp;" & vbCrLf & StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control53() As LiteralControl
            Return New LiteralControl("Month(s)")
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLabel2() As Label
            Dim ctrl As New Label()
            Label2 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Label2"
            ctrl.CssClass = "ValroRixText"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control53())
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control54() As LiteralControl
            ' Ends the Day row and opens the row for the "The ... of Every" option.
            Return New LiteralControl("</TD>" & vbCrLf &
                StrDup(15, vbTab) & "</TR>" & vbCrLf &
                StrDup(15, vbTab) & "<TR>" & vbCrLf &
                StrDup(16, vbTab) & "<TD>" & vbCrLf &
                StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControloptMonthlyFirst() As RadioButton
            Dim ctrl As New RadioButton()
            optMonthlyFirst = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "optMonthlyFirst"
            ctrl.CssClass = "ValroRixText"
            ctrl.Text = "The"
            ' The second member of MONTHLY; checking it clears optMonthlyDay in the browser and
            ' posts the form.
            ctrl.GroupName = "MONTHLY"
            ctrl.AutoPostBack = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control55() As LiteralControl
            Return New LiteralControl("&nbsp;" & vbCrLf & StrDup(17, vbTab))
        End Function

        ''' <summary>
        ''' Like cboDuration, this list starts with no items. The same holds for cboMthOccOn and the
        ''' yearly lists.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlcboMthOcc() As DropDownList
            Dim ctrl As New DropDownList()
            cboMthOcc = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cboMthOcc"
            ctrl.CssClass = "ValroRixTextBox"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control56() As LiteralControl
            ' Whitespace only, so the two lists sit side by side in the same cell.
            Return New LiteralControl(vbCrLf & StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlcboMthOccOn() As DropDownList
            Dim ctrl As New DropDownList()
            ' Stored in the base-class field; read together with cboMthOcc, and it starts empty
            ' like that list.
            cboMthOccOn = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cboMthOccOn"
            ctrl.CssClass = "ValroRixTextBox"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control57() As LiteralControl
            Return New LiteralControl("&nbsp;" & vbCrLf & StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control58() As LiteralControl
            Return New LiteralControl("of Every")
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLabel4() As Label
            Dim ctrl As New Label()
            Label4 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Label4"
            ctrl.CssClass = "ValroRixText"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control58())
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control59() As LiteralControl
            Return New LiteralControl("&nbsp;" & vbCrLf & StrDup(17, vbTab))
        End Function

        ''' <summary>
        ''' The "The ... of Every" option has its own month interval box, separate from
        ''' intMthMonths, so each monthly option keeps its own value.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlintMthMonths2() As TextBox
            Dim ctrl As New TextBox()
            intMthMonths2 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "intMthMonths2"
            ctrl.Width = New Unit(32, UnitType.Pixel)
            ctrl.CssClass = "ValroRixTextBox"
            ' Default 1; a separate box from intMthMonths, so the value for each monthly option is
            ' kept apart.
            ctrl.Text = "1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control60() As LiteralControl
            Return New LiteralControl("&nbsp;" & vbCrLf & StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control61() As LiteralControl
            Return New LiteralControl("Month(s)")
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLabel3() As Label
            Dim ctrl As New Label()
            Label3 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Label3"
            ctrl.CssClass = "ValroRixText"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control61())
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control62() As LiteralControl
            ' Closes the Monthly panel's table; the panel's div closes after it.
            Return New LiteralControl("</TD>" & vbCrLf &
                StrDup(15, vbTab) & "</TR>" & vbCrLf &
                StrDup(14, vbTab) & "</TABLE>" & vbCrLf &
                StrDup(13, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlfraMonthly() As Panel
            Dim ctrl As New Panel()
            fraMonthly = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "fraMonthly"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control47())
            ' Order runs Day option, day box, "of Every", month box, "Month(s)", then the second
            ' row; moving one call changes the order of the words on screen.
            parser.AddParsedSubObject(__BuildControloptMonthlyDay())
            parser.AddParsedSubObject(__BuildControl__control48())
            parser.AddParsedSubObject(__BuildControlintMthDays())
            parser.AddParsedSubObject(__BuildControl__control49())
            parser.AddParsedSubObject(__BuildControlLabel1())
            parser.AddParsedSubObject(__BuildControl__control51())
            parser.AddParsedSubObject(__BuildControlintMthMonths())
            parser.AddParsedSubObject(__BuildControl__control52())
            parser.AddParsedSubObject(__BuildControlLabel2())
            parser.AddParsedSubObject(__BuildControl__control54())
            parser.AddParsedSubObject(__BuildControloptMonthlyFirst())
            parser.AddParsedSubObject(__BuildControl__control55())
            parser.AddParsedSubObject(__BuildControlcboMthOcc())
            parser.AddParsedSubObject(__BuildControl__control56())
            parser.AddParsedSubObject(__BuildControlcboMthOccOn())
            parser.AddParsedSubObject(__BuildControl__control57())
            parser.AddParsedSubObject(__BuildControlLabel4())
            parser.AddParsedSubObject(__BuildControl__control59())
            parser.AddParsedSubObject(__BuildControlintMthMonths2())
            parser.AddParsedSubObject(__BuildControl__control60())
            parser.AddParsedSubObject(__BuildControlLabel3())
            parser.AddParsedSubObject(__BuildControl__control62())
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control63() As LiteralControl
            Return New LiteralControl(vbCrLf &
                StrDup(14, vbTab) & "<TABLE cellSpacing=""2"" cellPadding=""0"" width=""391"" border=""0"">" & vbCrLf &
                StrDup(15, vbTab) & "<TR>" & vbCrLf &
                StrDup(16, vbTab) & "<TD>" & vbCrLf &
                StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControloptYearlyEvery() As RadioButton
            Dim ctrl As New RadioButton()
            ' Stored in the base-class field; with this option the year pattern is a month from
            ' cboYrMonth and a day number from intYrDay.
            optYearlyEvery = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "optYearlyEvery"
            ctrl.CssClass = "ValroRixText"
            ' The caption ends with a space, and the month list follows after only whitespace.
            ctrl.Text = "Every "
            ' YEARLY pairs this button with optYearlyFirst only. Like the other panel groups, it
            ' does not clash with PICK.
            ctrl.GroupName = "YEARLY"
            ctrl.AutoPostBack = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control64() As LiteralControl
            Return New LiteralControl(vbCrLf & StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlcboYrMonth() As DropDownList
            Dim ctrl As New DropDownList()
            ' Stored in the base-class field; it starts with no items and must be filled before
            ' render to offer a month.
            cboYrMonth = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cboYrMonth"
            ctrl.CssClass = "ValroRixTextBox"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control65() As LiteralControl
            Return New LiteralControl("&nbsp;" & vbCrLf & StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlintYrDay() As TextBox
            Dim ctrl As New TextBox()
            intYrDay = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "intYrDay"
            ctrl.Width = New Unit(32, UnitType.Pixel)
            ctrl.CssClass = "ValroRixTextBox"
            ' Default day 1; free text like the other boxes, so it may be posted empty or out of
            ' range.
            ctrl.Text = "1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control66() As LiteralControl
            ' Ends the Every row and opens the row for the second yearly option.
            Return New LiteralControl("</TD>" & vbCrLf &
                StrDup(15, vbTab) & "</TR>" & vbCrLf &
                StrDup(15, vbTab) & "<TR>" & vbCrLf &
                StrDup(16, vbTab) & "<TD>" & vbCrLf &
                StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControloptYearlyFirst() As RadioButton
            Dim ctrl As New RadioButton()
            optYearlyFirst = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "optYearlyFirst"
            ctrl.CssClass = "ValroRixText"
            ctrl.Text = "The"
            ctrl.GroupName = "YEARLY"
            ctrl.AutoPostBack = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control67() As LiteralControl
            ' Two non-breaking spaces keep the caption The apart from the first list.
            Return New LiteralControl("&nbsp;&nbsp;" & vbCrLf & StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlcboYrOcc() As DropDownList
            Dim ctrl As New DropDownList()
            ' Stored in the base-class field; it and cboYrOccOn start empty and are read together
            ' when the second yearly option is chosen.
            cboYrOcc = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cboYrOcc"
            ctrl.CssClass = "ValroRixTextBox"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control68() As LiteralControl
            Return New LiteralControl("&nbsp;" & vbCrLf & StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlcboYrOccOn() As DropDownList
            Dim ctrl As New DropDownList()
            cboYrOccOn = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cboYrOccOn"
            ctrl.CssClass = "ValroRixTextBox"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control69() As LiteralControl
            Return New LiteralControl("&nbsp;" & vbCrLf & StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control70() As LiteralControl
            ' Caption text for Label5, placed between the two lists and the month list.
            Return New LiteralControl("of")
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLabel5() As Label
            Dim ctrl As New Label()
            Label5 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Label5"
            ctrl.CssClass = "ValroRixText"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control70())
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control71() As LiteralControl
            Return New LiteralControl("&nbsp;" & vbCrLf & StrDup(17, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlcboYrOccMonth() As DropDownList
            Dim ctrl As New DropDownList()
            ' Stored in the base-class field; it starts with no items and holds the month for the
            ' second yearly option.
            cboYrOccMonth = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cboYrOccMonth"
            ctrl.CssClass = "ValroRixTextBox"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control72() As LiteralControl
            ' Closes the Yearly panel's table; the panel's div closes after it.
            Return New LiteralControl("</TD>" & vbCrLf &
                StrDup(15, vbTab) & "</TR>" & vbCrLf &
                StrDup(14, vbTab) & "</TABLE>" & vbCrLf &
                StrDup(13, vbTab))
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlfraYearly() As Panel
            Dim ctrl As New Panel()
            fraYearly = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "fraYearly"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control63())
            parser.AddParsedSubObject(__BuildControloptYearlyEvery())
            parser.AddParsedSubObject(__BuildControl__control64())
            ' The yearly panel alternates controls and literals, so each literal sits between the
            ' two controls it separates on screen.
            parser.AddParsedSubObject(__BuildControlcboYrMonth())
            parser.AddParsedSubObject(__BuildControl__control65())
            parser.AddParsedSubObject(__BuildControlintYrDay())
            parser.AddParsedSubObject(__BuildControl__control66())
            parser.AddParsedSubObject(__BuildControloptYearlyFirst())
            parser.AddParsedSubObject(__BuildControl__control67())
            parser.AddParsedSubObject(__BuildControlcboYrOcc())
            parser.AddParsedSubObject(__BuildControl__control68())
            parser.AddParsedSubObject(__BuildControlcboYrOccOn())
            parser.AddParsedSubObject(__BuildControl__control69())
            parser.AddParsedSubObject(__BuildControlLabel5())
            parser.AddParsedSubObject(__BuildControl__control71())
            parser.AddParsedSubObject(__BuildControlcboYrOccMonth())
            parser.AddParsedSubObject(__BuildControl__control72())
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the row that holds the spanned cell and starts the Weekly row. This row and the
        ''' two after it each have one cell, because the panel cell already covers their second
        ''' column.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control73() As LiteralControl
            Dim literal As New LiteralControl("</td>" & vbCrLf &
                StrDup(11, vbTab) & "</tr>" & vbCrLf &
                StrDup(11, vbTab) & "<tr>" & vbCrLf &
                StrDup(12, vbTab) & "<td style=""WIDTH: 100px"">")
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControloptWeekly() As RadioButton
            Dim ctrl As New RadioButton()
            ' Stored in the base-class field. It shares PICK with optDaily, optMonthly and
            ' optYearly, so picking it clears whichever was checked before.
            optWeekly = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "optWeekly"
            ctrl.CssClass = "ValroRixText"
            ctrl.Text = "Weekly"
            ctrl.GroupName = "PICK"
            ctrl.AutoPostBack = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control74() As LiteralControl
            ' Ends the Weekly row and opens the Monthly row; like the Weekly row it has one cell,
            ' since the panel cell spans all four rows.
            Dim literal As New LiteralControl("</td>" & vbCrLf &
                StrDup(11, vbTab) & "</tr>" & vbCrLf &
                StrDup(11, vbTab) & "<tr>" & vbCrLf &
                StrDup(12, vbTab) & "<td style=""WIDTH: 100px"">")
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControloptMonthly() As RadioButton
            Dim ctrl As New RadioButton()
            ' Stored in the base-class field; in the same PICK group, and AutoPostBack posts the
            ' form on change.
            optMonthly = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "optMonthly"
            ctrl.CssClass = "ValroRixText"
            ctrl.Text = "Monthly"
            ctrl.GroupName = "PICK"
            ctrl.AutoPostBack = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control75() As LiteralControl
            ' Ends the Monthly row and opens the Yearly row, the last of the four rows the panel
            ' cell spans.
            Dim literal As New LiteralControl("</td>" & vbCrLf &
                StrDup(11, vbTab) & "</tr>" & vbCrLf &
                StrDup(11, vbTab) & "<tr>" & vbCrLf &
                StrDup(12, vbTab) & "<td style=""WIDTH: 100px"">")
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControloptYearly() As RadioButton
            Dim ctrl As New RadioButton()
            ' Stored in the base-class field; the last PICK member. No pattern starts checked,
            ' since no button sets Checked.
            optYearly = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "optYearly"
            ctrl.CssClass = "ValroRixText"
            ctrl.Text = "Yearly"
            ctrl.GroupName = "PICK"
            ctrl.AutoPostBack = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control76() As LiteralControl
            ' Closes both pattern tables, then opens the row and table that hold the Generate and
            ' Remove buttons.
            Dim literal As New LiteralControl("</td>" & vbCrLf &
                StrDup(11, vbTab) & "</tr>" & vbCrLf &
                StrDup(10, vbTab) & "</table>" & vbCrLf &
                StrDup(9, vbTab) & "</TD>" & vbCrLf &
                StrDup(8, vbTab) & "</TR>" & vbCrLf &
                StrDup(7, vbTab) & "</TABLE>" & vbCrLf &
                StrDup(6, vbTab) & "</TD>" & vbCrLf &
                StrDup(5, vbTab) & "</TR>" & vbCrLf &
                StrDup(5, vbTab) & "<tr>" & vbCrLf &
                StrDup(6, vbTab) & "<td>" & vbCrLf &
                StrDup(7, vbTab) & "<table width=""552"">" & vbCrLf &
                StrDup(8, vbTab) & "<tr>" & vbCrLf &
                StrDup(9, vbTab) & "<td align=center>")
            ' The open centred td receives both buttons in turn, so Generate and Remove render
            ' side by side in one cell.
            literal.TemplateControl = Me
            Return literal
        End Function

        ''' <summary>
        ''' No Click handler is attached to this button in this class.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnGenerate() As Button
            Dim ctrl As New Button()
            btnGenerate = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnGenerate"
            ' A Button submits the form when clicked; what happens then is up to code outside this
            ' class.
            ctrl.Text = "Generate"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnRemove() As Button
            Dim ctrl As New Button()
            ' Stored in the base-class field; like Generate, no Click handler is attached here and
            ' no caption other than Remove is set.
            btnRemove = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnRemove"
            ctrl.Text = "Remove"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control77() As LiteralControl
            ' Closes every tag still open, ending with the div opened in __BuildControl__control3.
            Dim literal As New LiteralControl("</td>" & vbCrLf &
                StrDup(8, vbTab) & "</tr>" & vbCrLf &
                StrDup(7, vbTab) & "</table>" & vbCrLf &
                StrDup(6, vbTab) & "</td>" & vbCrLf &
                StrDup(5, vbTab) & "</tr>" & vbCrLf &
                StrDup(4, vbTab) & "</TBODY>" & vbCrLf &
                StrDup(3, vbTab) & "</TABLE>" & vbCrLf &
                StrDup(3, vbTab) & "</div>" & vbCrLf &
                StrDup(3, vbTab))
            ' After this literal only whitespace remains, so the content placeholder ends
            ' balanced.
            literal.TemplateControl = Me
            Return literal
        End Function

        ''' <summary>
        ''' Calls run in render order. Many literals open tags that a later literal closes, so
        ''' adding, moving or removing a control or literal out of step breaks the table nesting.
        ''' The div opened by the first literal closes only in the last one.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent2(container As Control)
            ' The container is the control the master page creates for this template; each call
            ' below appends one child to it.
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(__BuildControl__control3())
            parser.AddParsedSubObject(__BuildControllblUser())
            parser.AddParsedSubObject(__BuildControl__control4())
            ' The toolbar sits in the four-column cell that __BuildControl__control4 opened, after
            ' the row with lblUser.
            parser.AddParsedSubObject(__BuildControlToolbarTop())
            parser.AddParsedSubObject(__BuildControl__control10())
            ' lblErrors goes in its own row, above the range heading.
            parser.AddParsedSubObject(__BuildControllblErrors())
            parser.AddParsedSubObject(__BuildControl__control12())
            parser.AddParsedSubObject(__BuildControllblRange())
            parser.AddParsedSubObject(__BuildControl__control14())
            parser.AddParsedSubObject(__BuildControllblStartDate())
            parser.AddParsedSubObject(__BuildControl__control16())
            ' The start date picker sits in the same cell as the Start Date label, the time box
            ' and the duration list.
            parser.AddParsedSubObject(__BuildControldtmStartDate())
            parser.AddParsedSubObject(__BuildControl__control17())
            parser.AddParsedSubObject(__BuildControllblStartTime())
            parser.AddParsedSubObject(__BuildControltxtStartTime())
            parser.AddParsedSubObject(__BuildControl__control19())
            parser.AddParsedSubObject(__BuildControlcboDuration())
            parser.AddParsedSubObject(__BuildControl__control20())
            parser.AddParsedSubObject(__BuildControlchkAllDay())
            parser.AddParsedSubObject(__BuildControl__control21())
            ' Both end options and their fields share one cell, in the order End After, count,
            ' caption, gap, End By, date.
            parser.AddParsedSubObject(__BuildControloptEndAfter())
            parser.AddParsedSubObject(__BuildControlintRangeOccurences())
            parser.AddParsedSubObject(__BuildControllblOccurences())
            parser.AddParsedSubObject(__BuildControl__control23())
            parser.AddParsedSubObject(__BuildControloptEndBy())
            parser.AddParsedSubObject(__BuildControldtmEndBy())
            parser.AddParsedSubObject(__BuildControl__control24())
            parser.AddParsedSubObject(__BuildControllblPattern())
            parser.AddParsedSubObject(__BuildControl__control26())
            ' optDaily sits in the first row's left cell; the cell opened next spans four rows and
            ' holds all four panels.
            parser.AddParsedSubObject(__BuildControloptDaily())
            parser.AddParsedSubObject(__BuildControl__control27())
            ' All four panels are added and none is hidden at build time. All four render unless
            ' Visible is changed before render.
            parser.AddParsedSubObject(__BuildControlfraDaily())
            parser.AddParsedSubObject(__BuildControlfraWeekly())
            parser.AddParsedSubObject(__BuildControlfraMonthly())
            parser.AddParsedSubObject(__BuildControlfraYearly())
            ' The remaining three pattern buttons come after the panels in markup, each in its own
            ' row beside the spanned panel cell.
            parser.AddParsedSubObject(__BuildControl__control73())
            parser.AddParsedSubObject(__BuildControloptWeekly())
            parser.AddParsedSubObject(__BuildControl__control74())
            parser.AddParsedSubObject(__BuildControloptMonthly())
            parser.AddParsedSubObject(__BuildControl__control75())
            parser.AddParsedSubObject(__BuildControloptYearly())
            parser.AddParsedSubObject(__BuildControl__control76())
            ' Generate comes before Remove, which is the order they show in the centred cell.
            parser.AddParsedSubObject(__BuildControlbtnGenerate())
            parser.AddParsedSubObject(__BuildControlbtnRemove())
            parser.AddParsedSubObject(__BuildControl__control77())
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(page As recurrence_aspx)
            ' MasterPageFile is set before any content template is added. A page with a master may
            ' hold only Content templates and whitespace at its top level.
            page.MasterPageFile = "~/Results.master"
            ' InitializeCulture runs before any content is built. A culture set by an override in
            ' the base class is therefore already in force for the thread while the controls are
            ' created and the request is processed.
            Me.InitializeCulture()
            ' Content templates are only stored here. The master page builds them later, so
            ' lblUser, btnGenerate and the other fields set in __BuildControlContent2 are still
            ' Nothing during PreInit. They are filled only once the master page has been applied.
            Me.AddContentTemplate("head", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent1)))
            ' "head" and "ContentPlaceHolder1" must match ContentPlaceHolder IDs in
            ' Results.master. A key with no matching placeholder makes ASP.NET throw when the
            ' master page is applied.
            Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent2)))
            ' The cast gives access to AddParsedSubObject, which adds a parsed child without the
            ' checks that Controls.Add performs.
            Dim parser As IParserAccessor = page
            ' Only whitespace literals sit directly on the page. Any other top-level text or
            ' control is rejected on a page that has a master.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            ' Two line breaks, the whitespace between the page directive and the Content blocks;
            ' nothing else is added at page level.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' The base setup runs first, then this page's tree is built on top of it.
            MyBase.FrameworkInitialize()
            ' __BuildControlTree receives this page, so page and Me below refer to the same
            ' instance.
            __BuildControlTree(Me)
            ' The first constructor call has always filled __fileDependencies, and a constructor
            ' runs before FrameworkInitialize, so the shared list is set by the time it is used
            ' here.
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' ValidateInput only switches request validation on. The form, query string and
            ' cookies are checked when first read, so this call must stay ahead of any code that
            ' reads Request. A post holding markup-like text then fails on that first read with an
            ' HttpRequestValidationException.
            Me.Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' This value must stay fixed for the page type. ASP.NET folds it into the view state
            ' check, so a different value makes view state posted from a page rendered with the
            ' old value fail to load.
            Return -255871152
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As System.Web.HttpContext)
            ' The base Page runs the whole life cycle for the request, which includes calling
            ' FrameworkInitialize before the page events.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
