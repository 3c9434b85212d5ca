' Builds the server-side control tree for a read-only message view page. The tree has a head
' literal, then a posted form, then a closing literal. The form holds a header literal, a hidden
' menu, a toolbar with one Close button, a hidden error label and a fixed-size panel. The panel
' pairs From, Sent, To, Cc, Attachment and Subject captions with value labels above a read-only
' body text area. FrameworkInitialize starts construction through __BuildControlTree; each builder
' function creates one control, stores named ones in fields inherited from ViewEmail so that class
' can fill them, and returns it to its parent, which appends children in render order. The
' optional tracing helper and the file dependency list are each resolved once per type and shared
' by all instances.
Imports System.Reflection
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class viewemail_aspx
    Inherits Global.ViewEmail

    ''' <summary>
    ''' Shared by every instance of the page type; it is set after the first constructor call has
    ''' built the dependency list, so later instances skip that work.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Holds the wrapped form of the two paths built in the constructor; FrameworkInitialize hands
    ''' it back to the page on every request.
    ''' </summary>
    Private Shared __fileDependencies As Object
    ''' <summary>
    ''' Resolved once, when the type is first used. It stays Nothing if the tracing assembly or its
    ''' SetTraceData method cannot be found, and then every trace call does nothing.
    ''' </summary>
    Private Shared __PageInspector_SetTraceDataMethod As MethodInfo = __PageInspector_LoadHelper("SetTraceData")

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        ' Sets the page's app-relative virtual path on every instance; the same path is the first
        ' of the two file dependencies below.
        Me.AppRelativeVirtualPath = "~/ViewEmail.aspx"
        ' Only the first construction builds the list, because the check is on a shared flag, so
        ' the array is wrapped once and reused by later instances.
        If Not __initialized Then
            ' Dim dependencies(1) gives two slots, indexes 0 and 1: the markup file and its code
            ' file.
            Dim dependencies(1) As String
            dependencies(0) = "~/ViewEmail.aspx"
            dependencies(1) = "~/ViewEmail.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' Applied on each construction, unlike the dependency setup above. ScriptTimeout counts
        ' seconds, so 30000000 / 86400 is roughly 347 days before a request would be cut off.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' Returning False turns off automatic wiring of page handlers by method name, such as
    ''' Page_Load. Any page event handling in the base class must therefore be hooked up explicitly.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
        Get
            Return False
        End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control2() As LiteralControl
        ' Holds everything that comes before the form: the doctype, the head with its title,
        ' stylesheet link and no-cache meta tags, and the opening body tag. It is added to the
        ' page first, so the form renders inside body.
        Dim ctrl As New LiteralControl(vbCrLf & "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">" & vbCrLf &
            "<HTML>" & vbCrLf &
            vbTab & "<HEAD>" & vbCrLf &
            vbTab & vbTab & "<title id=""title"">View Message</title>" & vbCrLf &
            vbTab & vbTab & "<meta content=""Microsoft Visual Studio .NET 7.1"" name=""GENERATOR"">" & vbCrLf &
            vbTab & vbTab & "<meta content=""Visual Basic .NET 7.1"" name=""CODE_LANGUAGE"">" & vbCrLf &
            vbTab & vbTab & "<meta content=""JavaScript"" name=""vs_defaultClientScript"">" & vbCrLf &
            vbTab & vbTab & "<meta content=""http://schemas.microsoft.com/intellisense/ie5"" name=""vs_targetSchema"">" & vbCrLf &
            vbTab & vbTab & "<LINK title=""ElriVia"" href=""ValroRix.css"" type=""text/css"" rel=""stylesheet"">" & vbCrLf &
            vbTab & vbTab & "<META http-equiv=""Pragma"" content=""no-cache"">" & vbCrLf &
            vbTab & vbTab & "<META http-equiv=""Expires"" content=""-1"">" & vbCrLf &
            vbTab & "</HEAD>" & vbCrLf &
            vbTab & "<body >" & vbCrLf &
            vbTab & vbTab)
        ' Hands the new control and fixed position values to the optional tracing helper; without
        ' the helper this is a no-op and the control is unaffected.
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 199, 608, True})
        Return ctrl
    End Function

    Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As MethodInfo
        ' throwOnError and ignoreCase are both False, so a missing assembly or type yields Nothing
        ' instead of an exception. The page still runs where the tracing tool is absent.
        Dim helperType As Type = Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
        If helperType IsNot Nothing Then
            ' Looks up the named public method; the lookup returns Nothing if the type has no such
            ' method.
            Return helperType.GetMethod(helperName)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Relays a parameter array to the cached helper method; most builders call it right after
    ''' creating their control.
    ''' </summary>
    Private Sub __PageInspector_SetTraceData(ByVal parameters As Object())
        If __PageInspector_SetTraceDataMethod IsNot Nothing Then
            ' Nothing is passed as the target because the helper is invoked as a static method;
            ' the array elements become its arguments in order.
            __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control3() As LiteralControl
        ' Opens the header table, its row and a four-column cell that ltlHeader fills.
        ' __BuildControl__control4 supplies the matching closing tags, so the two literals must
        ' stay paired.
        Dim ctrl As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & "<table style=""BORDER-BOTTOM: ridge"" cellSpacing=""0"" cellPadding=""0"" width=""100%"" border=""0"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""left"" colSpan=""4"">")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 853, 143, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlltlHeader() As Literal
        Dim ctrl As New Literal()
        ' Stores the control in the field inherited from ViewEmail so that class can set the
        ' header content; nothing here gives it text, so it renders empty unless that code does.
        ltlHeader = ctrl
        ctrl.ID = "ltlHeader"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 996, 57, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control4() As LiteralControl
        ' Closes the header table and opens a second full-width table whose centered four-column
        ' cell holds MainMenu.
        Dim ctrl As New LiteralControl("</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & "</table>" & vbCrLf &
            vbTab & vbTab & vbTab & "<table cellSpacing=""0"" cellPadding=""0"" width=""100%"" border=""0"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""center"" colSpan=""4"">")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1053, 145, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlMainMenu() As Literal
        Dim ctrl As New Literal()
        MainMenu = ctrl
        ctrl.ID = "MainMenu"
        ' Starts hidden, so the menu renders nothing unless code later sets Visible to True.
        ctrl.Visible = False
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1198, 72, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control5() As LiteralControl
        ' Closes the menu row and opens a new four-column row that holds the toolbar.
        Dim ctrl As New LiteralControl("</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td colSpan=""4"">")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1270, 49, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control9() As Global.Solberix.Components.Web.pinToolbar.Separator
        Dim ctrl As New Global.Solberix.Components.Web.pinToolbar.Separator()
        ' Sets the image at the leading edge of the toolbar strip; __BuildControl__control10
        ' supplies the trailing one.
        ctrl.ImageUrl = "design/image/style3/tbbegin.gif"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControltboClose() As Global.Solberix.Components.Web.pinToolbar.Button
        Dim ctrl As New Global.Solberix.Components.Web.pinToolbar.Button()
        ' Keeps a reference in an inherited field so the base class can reach the Close button.
        tboClose = ctrl
        ' The caption is raw markup with inline font styling, not plain text, so it is written out
        ' as HTML.
        ctrl.Text = "<font style=""font-family: MS Sans Serif; font-size: 10pt; "">Close</font>"
        ' The casts reach Tag, Id and ToolTip through the ToolbarObject base type; Tag carries the
        ' string CLOSE next to the Id tboClose.
        CType(ctrl, Global.Solberix.Components.Web.pinToolbar.ToolbarObject).Tag = "CLOSE"
        CType(ctrl, Global.Solberix.Components.Web.pinToolbar.ToolbarObject).Id = "tboClose"
        CType(ctrl, Global.Solberix.Components.Web.pinToolbar.ToolbarObject).ToolTip = "Close email window."
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control10() As Global.Solberix.Components.Web.pinToolbar.Separator
        Dim ctrl As New Global.Solberix.Components.Web.pinToolbar.Separator()
        ctrl.ImageUrl = "design/image/style3/tbend.gif"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control8(ByVal __ctrl As Global.Solberix.Components.Web.pinToolbar.ToolbarObjectCollection)
        Dim beginSeparator As Global.Solberix.Components.Web.pinToolbar.Separator = __BuildControl__control9()
        __ctrl.Add(beginSeparator)
        Dim closeButton As Global.Solberix.Components.Web.pinToolbar.Button = __BuildControltboClose()
        __ctrl.Add(closeButton)
        Dim endSeparator As Global.Solberix.Components.Web.pinToolbar.Separator = __BuildControl__control10()
        __ctrl.Add(endSeparator)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control7() As Global.Solberix.Components.Web.pinToolbar.Toolbar
        ' Creates the inner toolbar that holds the separators and the button;
        ' __BuildControl__control6 places it inside the outer ToolbarTop control.
        Dim ctrl As New Global.Solberix.Components.Web.pinToolbar.Toolbar()
        ' Names the action the toolbar uses for button clicks. It is a plain string, so renaming a
        ' handler elsewhere does not update it.
        ctrl.Action = "onToolbarButtonClick"
        ' Passes the toolbar's own Items collection, so the helper adds the separators and the
        ' button directly into it.
        __BuildControl__control8(ctrl.Items)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control6(ByVal __ctrl As Global.Solberix.Components.Web.pinToolbar.ToolbarCollection)
        Dim toolbar As Global.Solberix.Components.Web.pinToolbar.Toolbar = __BuildControl__control7()
        __ctrl.Add(toolbar)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlToolbarTop() As Global.Solberix.Components.Web.pinToolbar.pinToolbar
        Dim ctrl As New Global.Solberix.Components.Web.pinToolbar.pinToolbar()
        ' Stores the toolbar in an inherited field before styling, so code in the base class can
        ' reach it.
        ToolbarTop = ctrl
        ' Applies any stylesheet-theme skin first; the ID, height and width set afterwards
        ' override whatever the skin supplied.
        CType(ctrl, Control).ApplyStyleSheetSkin(Me)
        CType(ctrl, Control).ID = "ToolbarTop"
        ' Makes the toolbar 40 pixels tall and, on the next line, 100 percent of its container's
        ' width.
        CType(ctrl, WebControl).Height = New Unit(40.0R, UnitType.Pixel)
        CType(ctrl, WebControl).Width = New Unit(100.0R, UnitType.Percentage)
        __BuildControl__control6(ctrl.Items)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1319, 537, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control11() As LiteralControl
        ' Closes the toolbar row and both tables, then opens a centered table at 98 percent width.
        ' Its first row spans two columns for the error label.
        Dim ctrl As New LiteralControl("</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & "</table>" & vbCrLf &
            vbTab & vbTab & vbTab & "<TABLE cellSpacing=""1"" cellPadding=""1"" width=""98%"" align=""center"" border=""0"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<TR>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<TD colSpan=""2"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1856, 152, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control12() As LiteralControl
        ' Placeholder text that becomes the error label's content; it is seen only if the label is
        ' shown before code replaces the text.
        Dim ctrl As New LiteralControl("Errors will appear here")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2126, 23, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControllblErrors() As Label
        Dim ctrl As New Label()
        ' Stores the label in an inherited field, so page logic can write messages here and reveal
        ' the label.
        lblErrors = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblErrors"
        ' Starts hidden; error text appears only after code sets Visible to True.
        ctrl.Visible = False
        ' Sets smaller, bold, red text; these are set after the skin, so they win over it.
        ctrl.Font.Size = FontUnit.Smaller
        ctrl.ForeColor = System.Drawing.Color.Red
        ctrl.Font.Bold = True
        Dim text As LiteralControl = __BuildControl__control12()
        ' Adds the placeholder literal as parsed content of the label, the same way text written
        ' between the label's tags would be added.
        CType(ctrl, IParserAccessor).AddParsedSubObject(text)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2008, 153, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control13() As LiteralControl
        ' Closes the error row and opens a row whose left-aligned div holds the message panel;
        ' __BuildControl__control34 closes that div.
        Dim ctrl As New LiteralControl("</TD>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</TR>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<TR>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<DIV align=""left"">")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2161, 63, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control14() As LiteralControl
        ' Opens the fields table inside the panel; its first row holds From and Sent side by side
        ' in two cells.
        Dim ctrl As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TABLE cellSpacing=""2"" cellPadding=""1"" width=""100%"" border=""0"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TR width=""50%"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2379, 129, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control15() As LiteralControl
        Dim ctrl As New LiteralControl("From:&nbsp;")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2579, 11, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControllblFrom() As Label
        Dim ctrl As New Label()
        ' Stores the From caption label in its inherited field; its paired value label is
        ' lblFrom1.
        lblFrom = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblFrom"
        ' Caption label with a fixed 60-pixel width, so the captions line up. Its text comes from
        ' the child literal "From:&nbsp;".
        ctrl.Width = New Unit(60.0R, UnitType.Pixel)
        ctrl.CssClass = "ValroRixText"
        Dim text As LiteralControl = __BuildControl__control15()
        CType(ctrl, IParserAccessor).AddParsedSubObject(text)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2508, 94, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control16() As LiteralControl
        ' Contains only a line break and indentation between the caption and value labels, which
        ' the browser shows as a single space between them.
        Dim ctrl As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2602, 13, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControllblFrom1() As Label
        Dim ctrl As New Label()
        ' Value label for the sender; nothing here gives it text, so it renders empty until code
        ' sets it.
        lblFrom1 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblFrom1"
        ctrl.CssClass = "ValroRixText"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2615, 73, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control17() As LiteralControl
        ' Ends the From cell and starts the Sent cell, which is half the table's width.
        Dim ctrl As New LiteralControl("</TD>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD width=""50%"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2688, 46, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control18() As LiteralControl
        Dim ctrl As New LiteralControl("Sent:&nbsp;")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2805, 11, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControllblDate() As Label
        Dim ctrl As New Label()
        lblDate = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblDate"
        ' Only this caption is 40 pixels wide; the other captions in the panel use 60.
        ctrl.Width = New Unit(40.0R, UnitType.Pixel)
        ctrl.CssClass = "ValroRixText"
        Dim text As LiteralControl = __BuildControl__control18()
        CType(ctrl, IParserAccessor).AddParsedSubObject(text)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2734, 94, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control19() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2828, 13, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControllblDate1() As Label
        Dim ctrl As New Label()
        ' Value label for the sent date; it stays empty until code sets it.
        lblDate1 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblDate1"
        ctrl.CssClass = "ValroRixText"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2841, 73, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control20() As LiteralControl
        ' Closes the From/Sent row and opens a two-column cell for the To line. The same
        ' close-then-open pattern repeats for the Cc, Attachment and Subject rows.
        Dim ctrl As New LiteralControl("</TD>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</TR>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TR>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD colSpan=""2"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2914, 77, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control21() As LiteralControl
        Dim ctrl As New LiteralControl("To:&nbsp;")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3060, 9, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControllblTo() As Label
        Dim ctrl As New Label()
        lblTo = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblTo"
        ctrl.Width = New Unit(60.0R, UnitType.Pixel)
        ctrl.CssClass = "ValroRixText"
        Dim text As LiteralControl = __BuildControl__control21()
        CType(ctrl, IParserAccessor).AddParsedSubObject(text)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2991, 90, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control22() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3081, 13, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControllblTo1() As Label
        Dim ctrl As New Label()
        ' Value label for the To line; it stays empty until code sets it.
        lblTo1 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblTo1"
        ctrl.CssClass = "ValroRixText"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3094, 71, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control23() As LiteralControl
        ' Row break like the one before the To line, this time for the Cc line.
        Dim ctrl As New LiteralControl("</TD>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</TR>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TR>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD colSpan=""2"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3165, 77, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control24() As LiteralControl
        Dim ctrl As New LiteralControl("Cc:&nbsp;")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3311, 9, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControllblCC() As Label
        Dim ctrl As New Label()
        lblCC = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblCC"
        ctrl.Width = New Unit(60.0R, UnitType.Pixel)
        ctrl.CssClass = "ValroRixText"
        Dim text As LiteralControl = __BuildControl__control24()
        CType(ctrl, IParserAccessor).AddParsedSubObject(text)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3242, 90, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control25() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3332, 13, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControllblCC1() As Label
        Dim ctrl As New Label()
        ' Value label for the Cc line; it stays empty until code sets it.
        lblCC1 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblCC1"
        ctrl.CssClass = "ValroRixText"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3345, 71, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control26() As LiteralControl
        ' Row break for the Attachment line.
        Dim ctrl As New LiteralControl("</TD>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</TR>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TR>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD colSpan=""2"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3416, 77, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control27() As LiteralControl
        Dim ctrl As New LiteralControl("Attachment:&nbsp;")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3570, 17, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControllblAttachment() As Label
        Dim ctrl As New Label()
        lblAttachment = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblAttachment"
        ctrl.Width = New Unit(60.0R, UnitType.Pixel)
        ctrl.CssClass = "ValroRixText"
        Dim text As LiteralControl = __BuildControl__control27()
        CType(ctrl, IParserAccessor).AddParsedSubObject(text)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3493, 106, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control28() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3599, 13, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControllblAttachment1() As Label
        Dim ctrl As New Label()
        ' Value label for the Attachment line; it stays empty until code sets it.
        lblAttachment1 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblAttachment1"
        ctrl.CssClass = "ValroRixText"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3612, 79, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control29() As LiteralControl
        ' Row break for the Subject line.
        Dim ctrl As New LiteralControl("</TD>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</TR>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TR>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD colSpan=""2"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3691, 77, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control30() As LiteralControl
        Dim ctrl As New LiteralControl("Subject:&nbsp;")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3842, 14, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControllblSubject() As Label
        Dim ctrl As New Label()
        lblSubject = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblSubject"
        ctrl.Width = New Unit(60.0R, UnitType.Pixel)
        ctrl.CssClass = "ValroRixText"
        Dim text As LiteralControl = __BuildControl__control30()
        CType(ctrl, IParserAccessor).AddParsedSubObject(text)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3768, 100, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control31() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3868, 13, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControllblSubject1() As Label
        Dim ctrl As New Label()
        ' Value label for the subject; it stays empty until code sets it.
        lblSubject1 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblSubject1"
        ctrl.CssClass = "ValroRixText"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3881, 76, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control32() As LiteralControl
        ' Row break before the body. The body cell spans both columns and holds the text area
        ' directly, with no caption.
        Dim ctrl As New LiteralControl("</TD>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</TR>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TR>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD colSpan=""2"">")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3957, 64, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControltxtbBody() As HtmlTextArea
        ' Shows the body in an HTML text area rather than a label, so the message keeps its line
        ' breaks and scrolls within 25 rows.
        Dim ctrl As New HtmlTextArea()
        txtbBody = ctrl
        ' HtmlTextArea has no CssClass property, so the class and the inline style are written as
        ' raw attributes.
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "ValroRixText")
        ctrl.ID = "txtbBody"
        ' Sets light gray 1-pixel borders, 5-pixel padding and full width, with scrollbars when
        ' the text overflows.
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "BORDER-RIGHT: #E9E9E9 1px solid; PADDING-RIGHT: 5px; BORDER-TOP: #E9E9E9 1px solid; PADDING-LEFT: 5px; PADDING-BOTTOM: 5px; OVERFLOW: auto; BORDER-LEFT: #E9E9E9 1px solid; WIDTH: 100%; PADDING-TOP: 5px; BORDER-BOTTOM: #E9E9E9 1px solid; BACKGROUND-COLOR: white")
        ctrl.Rows = 25
        ' Marks the area read-only in the browser, so the message can be viewed but not edited.
        CType(ctrl, IAttributeAccessor).SetAttribute("readOnly", "")
        ' Soft wrapping breaks long lines on screen only.
        CType(ctrl, IAttributeAccessor).SetAttribute("wrap", "soft")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4021, 381, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control33() As LiteralControl
        ' Closes the body cell, its row and the fields table inside the panel.
        Dim ctrl As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</TD>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</TR>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</TABLE>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4402, 60, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlpnlMessage() As Panel
        Dim ctrl As New Panel()
        pnlMessage = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "pnlMessage"
        ctrl.BorderStyle = BorderStyle.Solid
        ' Border and background share RGB 233,233,233, which is hex E9E9E9, the same gray as the
        ' text area's borders, so the panel edge blends with its fill.
        ctrl.BorderColor = System.Drawing.Color.FromArgb(233, 233, 233)
        ctrl.BackColor = System.Drawing.Color.FromArgb(233, 233, 233)
        ' Fixes the panel at 725 by 425 pixels, whatever the message length.
        ctrl.Height = New Unit(425.0R, UnitType.Pixel)
        ctrl.Width = New Unit(725.0R, UnitType.Pixel)
        ctrl.BorderWidth = New Unit(1.0R, UnitType.Pixel)
        ' Children are appended in render order, with table literals and caption/value label pairs
        ' interleaved. Each literal closes the cell opened by the one before it, so moving one
        ' call breaks the table markup.
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(__BuildControl__control14())
        parser.AddParsedSubObject(__BuildControllblFrom())
        parser.AddParsedSubObject(__BuildControl__control16())
        parser.AddParsedSubObject(__BuildControllblFrom1())
        parser.AddParsedSubObject(__BuildControl__control17())
        parser.AddParsedSubObject(__BuildControllblDate())
        parser.AddParsedSubObject(__BuildControl__control19())
        parser.AddParsedSubObject(__BuildControllblDate1())
        parser.AddParsedSubObject(__BuildControl__control20())
        parser.AddParsedSubObject(__BuildControllblTo())
        parser.AddParsedSubObject(__BuildControl__control22())
        parser.AddParsedSubObject(__BuildControllblTo1())
        parser.AddParsedSubObject(__BuildControl__control23())
        parser.AddParsedSubObject(__BuildControllblCC())
        parser.AddParsedSubObject(__BuildControl__control25())
        parser.AddParsedSubObject(__BuildControllblCC1())
        parser.AddParsedSubObject(__BuildControl__control26())
        parser.AddParsedSubObject(__BuildControllblAttachment())
        parser.AddParsedSubObject(__BuildControl__control28())
        parser.AddParsedSubObject(__BuildControllblAttachment1())
        parser.AddParsedSubObject(__BuildControl__control29())
        parser.AddParsedSubObject(__BuildControllblSubject())
        parser.AddParsedSubObject(__BuildControl__control31())
        parser.AddParsedSubObject(__BuildControllblSubject1())
        parser.AddParsedSubObject(__BuildControl__control32())
        ' The body text area comes last before the closing literal, inside the two-column cell
        ' opened just before it.
        parser.AddParsedSubObject(__BuildControltxtbBody())
        parser.AddParsedSubObject(__BuildControl__control33())
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2224, 2250, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control34() As LiteralControl
        ' Closes the div, cell, row and table that surround the panel, leaving only body and html
        ' to close in the footer.
        Dim ctrl As New LiteralControl("</DIV>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "</TD>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</TR>" & vbCrLf &
            vbTab & vbTab & vbTab & "</TABLE>" & vbCrLf &
            vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4474, 46, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlForm1() As HtmlForm
        Dim ctrl As New HtmlForm()
        Form1 = ctrl
        ctrl.ID = "Form1"
        ' Form data is sent with POST.
        ctrl.Method = "post"
        Dim parser As IParserAccessor = ctrl
        ' Order here is render order: header table, menu table, toolbar row, error row, then the
        ' panel. Each literal opens or closes tags around the control that follows it, so the
        ' sequence must stay as it is.
        parser.AddParsedSubObject(__BuildControl__control3())
        parser.AddParsedSubObject(__BuildControlltlHeader())
        parser.AddParsedSubObject(__BuildControl__control4())
        parser.AddParsedSubObject(__BuildControlMainMenu())
        parser.AddParsedSubObject(__BuildControl__control5())
        parser.AddParsedSubObject(__BuildControlToolbarTop())
        parser.AddParsedSubObject(__BuildControl__control11())
        parser.AddParsedSubObject(__BuildControllblErrors())
        parser.AddParsedSubObject(__BuildControl__control13())
        parser.AddParsedSubObject(__BuildControlpnlMessage())
        parser.AddParsedSubObject(__BuildControl__control34())
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 807, 3720, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control35() As LiteralControl
        ' Closes body and html; it is added after the form, so the form sits inside the body.
        Dim ctrl As New LiteralControl(vbCrLf &
            vbTab & "</body>" & vbCrLf &
            "</HTML>" & vbCrLf)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4527, 21, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As viewemail_aspx)
        ' Runs before any control is built, so culture settings are in place while the tree is
        ' constructed.
        Me.InitializeCulture()
        Dim header As LiteralControl = __BuildControl__control2()
        ' The page itself receives exactly three top-level children: the head literal, the form
        ' and the footer literal.
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(header)
        Dim form As HtmlForm = __BuildControlForm1()
        parser.AddParsedSubObject(form)
        Dim footer As LiteralControl = __BuildControl__control35()
        parser.AddParsedSubObject(footer)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        ' Base setup runs first; the tree is built next, so the controls and inherited fields
        ' exist before later page stages use them.
        MyBase.FrameworkInitialize()
        Me.__BuildControlTree(Me)
        ' Registers the shared dependency list that the constructor computed.
        Me.AddWrappedFileDependencies(__fileDependencies)
        ' Turns on request validation for this request. The checks run when posted, query-string
        ' or cookie values are read, and suspicious input raises an exception at that point.
        Me.Request.ValidateInput()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        ' Returns a fixed constant, so every instance reports the same value without computing it.
        Return -954401533
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
        ' Delegates straight to the base page pipeline.
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
