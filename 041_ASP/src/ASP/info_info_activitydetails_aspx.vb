' Builds the server control tree for a page that shows one activity's details. The tree holds a
' head with a stylesheet link and an empty title, and a form containing a header user control, a
' title label, a hidden error label and a panel. That panel's table pairs nine captions with empty
' value labels. Control enters through FrameworkInitialize, which calls __BuildControlTree; each
' container builder then calls the builders for its own children and appends the results one by
' one, so the order of calls is the rendered order. Each builder that creates a named control also
' stores it in the matching field inherited from Info_Info_ActivityDetail, so the base page's code
' can reach lblID, lblNotes and the rest. Two kinds of shared state span all instances: a one-time
' flag with the cached dependency list, and the reflected trace method, which makes every trace
' call do nothing when its helper type cannot be loaded.
Option Strict Off
Option Explicit On

Namespace ASP
''' <summary>
''' Adds only control construction on top of the page logic inherited from Info_Info_ActivityDetail.
''' Implementing IRequiresSessionState gives each request read-write session state, which also makes
''' ASP.NET run concurrent requests from the same session one at a time.
''' </summary>
<Global.System.Runtime.CompilerServices.CompilerGlobalScopeAttribute()> _
Public Class info_info_activitydetails_aspx
    Inherits Global.Info_Info_ActivityDetail
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Returning False turns off the page's automatic binding of handlers such as Page_Load by
    ''' method name, so any event handling in the base class must be attached explicitly with
    ''' Handles or AddHandler.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Runs once per request, because each request gets a fresh page instance; only the dependency
    ''' list is shared across instances.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        MyBase.New()
        ' Fixes the page's virtual path so path resolution and dependency tracking work before any
        ' request data is consulted.
        Me.AppRelativeVirtualPath = "~/Info/Info_ActivityDetails.aspx"
        ' The shared flag means only the first instance computes the wrapped dependency list;
        ' later instances reuse the cached value in __fileDependencies.
        If (Not (Global.ASP.info_info_activitydetails_aspx.__initialized)) Then
            ' In VB the bound 3 gives four slots, indexes 0 to 3: the page markup, its code file,
            ' and the header control's markup and code file.
            Dim dependencies(3) As String
            dependencies(0) = "~/Info/Info_ActivityDetails.aspx"
            dependencies(1) = "~/Info/Info_ActivityDetails.aspx.vb"
            dependencies(2) = "~/Info/InfoHeader.ascx"
            dependencies(3) = "~/Info/InfoHeader.ascx.vb"
            ' The wrapped list is later attached to each response in FrameworkInitialize, so a
            ' change to any of the four files invalidates what was built from them.
            Global.ASP.info_info_activitydetails_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            Global.ASP.info_info_activitydetails_aspx.__initialized = True
        End If

        ' ScriptTimeout is in seconds, so 30000000 allows about 347 days (30000000 / 86400) before
        ' the request is aborted. It is set on every construction, not only the first.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' Produces the text that precedes the head: blank lines, the XHTML 1.0 Transitional doctype
    ''' and the opening html tag with the XHTML namespace.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control2() As Global.System.Web.UI.LiteralControl

        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & vbCrLf & _
                "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://ww" & _
                "w.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://w" & _
                "ww.w3.org/1999/xhtml"">" & vbCrLf)
        ' Each builder reports its new control through this call. The object array is passed
        ' unchanged to the trace helper, and when the helper is absent the call does nothing, so
        ' it never affects the rendered page.
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 208, 172, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Resolved once when the class is first used and shared by every instance; Nothing here
    ''' disables all tracing for the life of the application domain.
    ''' </summary>
    Private Shared __PageInspector_SetTraceDataMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("SetTraceData")

    ''' <summary>
    ''' Looks up a public method on the Page Inspector tracing helper type by name, returning
    ''' Nothing when the assembly or type cannot be found.
    ''' </summary>
    Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As System.Reflection.MethodInfo
        ' The two False arguments ask Type.GetType not to throw when the type is missing and to
        ' match the name case-sensitively, so a missing assembly yields Nothing rather than an
        ' exception.
        Dim helperType As System.Type = System.Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualSt" &
                "udio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToke" &
                "n=b03f5f7f11d50a3a", False, False)
        ' Only a found type is queried; GetMethod itself returns Nothing when no public method has
        ' that name, and that result propagates to the shared field.
        If (Not (helperType) Is Nothing) Then
            Return helperType.GetMethod(helperName)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Central guard for every trace call in this class, so the builders need no null checks of
    ''' their own.
    ''' </summary>
    Private Sub __PageInspector_SetTraceData(ByVal parameters() As Object)
        If (Not (__PageInspector_SetTraceDataMethod) Is Nothing) Then
            ' The target is Nothing because the helper method is static; the parameter array must
            ' match its signature or Invoke throws.
            __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
        End If
    End Sub

    ''' <summary>
    ''' Creates the head's stylesheet link pointing one folder up from the page's folder, to
    ''' ValroRix.css.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control4() As Global.System.Web.UI.HtmlControls.HtmlLink

        Dim __ctrl As Global.System.Web.UI.HtmlControls.HtmlLink

        __ctrl = New Global.System.Web.UI.HtmlControls.HtmlLink
        __ctrl.Href = "../ValroRix.css"
        ' Type and rel go through IAttributeAccessor because HtmlLink has no typed properties for
        ' them; they are rendered as written.
        CType(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "text/css")
        CType(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 404, 61, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Leaves the title empty so the page's code can set Page.Title later; the head renders the
    ''' title element either way.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control5() As Global.System.Web.UI.HtmlControls.HtmlTitle

        Dim __ctrl As Global.System.Web.UI.HtmlControls.HtmlTitle

        __ctrl = New Global.System.Web.UI.HtmlControls.HtmlTitle
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 468, 15, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Assembles the head from its two children, the stylesheet link first and then the title, in
    ''' that rendered order.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control3() As Global.System.Web.UI.HtmlControls.HtmlHead

        Dim __ctrl As Global.System.Web.UI.HtmlControls.HtmlHead

        ' Passing "head" sets the rendered tag name; the page finds this control as its header, so
        ' Page.Title and Page.Header work.
        __ctrl = New Global.System.Web.UI.HtmlControls.HtmlHead("head")
        Dim __ctrl1 As Global.System.Web.UI.HtmlControls.HtmlLink
        Dim __ctrl2 As Global.System.Web.UI.HtmlControls.HtmlTitle
        Dim parser As Global.System.Web.UI.IParserAccessor = __ctrl

        ' Children must be created and appended in this order; swapping the two calls would swap
        ' the link and title in the output.
        __ctrl1 = Me.__BuildControl__control4
        parser.AddParsedSubObject(__ctrl1)

        __ctrl2 = Me.__BuildControl__control5
        parser.AddParsedSubObject(__ctrl2)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 380, 112, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closes the head section and opens the body, with a tab before the form tag that follows.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control6() As Global.System.Web.UI.LiteralControl

        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & "<body>" & vbCrLf & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 492, 11, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Whitespace-only text written as the form's first child, just before the header control.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control7() As Global.System.Web.UI.LiteralControl

        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 535, 3, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the shared header user control that sits at the top of the form.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlInfoHeader() As Global.ASP.info_infoheader_ascx

        Dim __ctrl As Global.ASP.info_infoheader_ascx

        __ctrl = New Global.ASP.info_infoheader_ascx
        ' Assigning the inherited field before returning is what lets the base page's code use the
        ' header through Me.InfoHeader.
        Me.InfoHeader = __ctrl
        ' Ties the user control to this page and runs its own initialization, so its child
        ' controls exist before it is added to the form.
        CType(__ctrl, Global.System.Web.UI.UserControl).InitializeAsUserControl(Me.Page)
        ' The fixed ID gives the header and its children stable client and naming-container IDs on
        ' every request.
        __ctrl.ID = "InfoHeader"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 538, 49, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Opens a wrapper div and a full-width, borderless layout table whose first row and cell hold
    ''' the title label.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control8() As Global.System.Web.UI.LiteralControl

        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & vbTab & vbTab & "<div>" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" cellpadding=""0" & _
                """ width=""100%"" border=""0"" align=""center"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td valign=""bottom"" a" & _
                "lign=""center"" colspan=""1"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 587, 164, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Title label shown in bold at a larger font size with the default text "Activity".
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControllblTitle() As Global.System.Web.UI.WebControls.Label

        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label
        Me.lblTitle = __ctrl
        ' The page's stylesheet theme is applied first so the explicit font and text settings
        ' below override any skin values rather than being overwritten by them.
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblTitle"
        __ctrl.Font.Bold = True
        __ctrl.Font.Size = Global.System.Web.UI.WebControls.FontUnit.Larger
        __ctrl.Text = "Activity"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 751, 104, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closes the title row and opens the next row and a paragraph in which the error label sits.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control9() As Global.System.Web.UI.LiteralControl

        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & _
                vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td valign=""bottom"" colspan=""1"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<p" & _
                ">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 855, 92, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Placeholder text that becomes the error label's initial content.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control10() As Global.System.Web.UI.LiteralControl

        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl("Errors will appear here")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 1057, 23, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Error label: bold, smaller, red, and hidden until code elsewhere makes it visible.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControllblErrors() As Global.System.Web.UI.WebControls.Label

        Dim __ctrl As Global.System.Web.UI.WebControls.Label
        Dim __ctrl1 As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.WebControls.Label
        Me.lblErrors = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblErrors"
        __ctrl.Font.Bold = True
        __ctrl.Font.Size = Global.System.Web.UI.WebControls.FontUnit.Smaller
        __ctrl.ForeColor = Global.System.Drawing.Color.Red
        ' Hidden labels render nothing at all, so the placeholder text never appears unless
        ' Visible is set to True.
        __ctrl.Visible = False

        ' The literal is appended as the label's content instead of being set through Text, so it
        ' stands as the default until code replaces it.
        __ctrl1 = Me.__BuildControl__control10
        Dim parser As Global.System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(__ctrl1)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 947, 145, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closes the error paragraph and row, adds a spacer row with a non-breaking space, and opens a
    ''' centered cell for the details panel.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control11() As Global.System.Web.UI.LiteralControl

        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl("</p>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & _
                "&nbsp;" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & _
                vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""center"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 1092, 129, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Opens the inner table styled by the ValroRixText class and its first row, with the caption
    ''' "Activity ID" in a right-aligned cell 20% wide, then opens the left-aligned value cell.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control12() As Global.System.Web.UI.LiteralControl

        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<table class=""ValroRixText"" cellspacing=""10"" ce" & _
                "llpadding=""1"" width=""100%"" align=""center"" border=""0"">" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""right"" width=""20%"">" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Activity ID" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""left"">" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 1301, 240, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Empty label for the activity ID; its text is left for the base page's code to fill.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControllblID() As Global.System.Web.UI.WebControls.Label

        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label
        Me.lblID = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblID"
        ' Visible is set explicitly to True here and on the other value labels; True is also a
        ' Label's default.
        __ctrl.Visible = True
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 1541, 64, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closes the ID value cell and row and opens the "Activity Type" row; each of these joining
    ''' literals has the same shape, closing one row and opening the next caption and value cell.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control13() As Global.System.Web.UI.LiteralControl

        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""right"" width=""20%"">" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Activity Type" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""left"">" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 1605, 167, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Value label for the activity type, built like the ID label.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControllblType() As Global.System.Web.UI.WebControls.Label

        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label
        Me.lblType = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblType"
        __ctrl.Visible = True
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 1772, 66, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Joining text for the "Start Date" row.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control14() As Global.System.Web.UI.LiteralControl

        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""right"" width=""20%"">" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Start Date" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""left"">" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 1838, 164, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Value label for the start date.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControllblStartDate() As Global.System.Web.UI.WebControls.Label

        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label
        Me.lblStartDate = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblStartDate"
        __ctrl.Visible = True
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 2002, 71, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Joining text for the "Start Time" row.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control15() As Global.System.Web.UI.LiteralControl

        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""right"" width=""20%"">" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Start Time" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""left"">" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 2073, 164, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Value label for the start time.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControllblStartTime() As Global.System.Web.UI.WebControls.Label

        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label
        Me.lblStartTime = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblStartTime"
        __ctrl.Visible = True
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 2237, 71, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Joining text for the "End Date" row.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control16() As Global.System.Web.UI.LiteralControl

        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""right"" width=""20%"">" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "End Date" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""left"">" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 2308, 162, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Value label for the end date.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControllblEndDate() As Global.System.Web.UI.WebControls.Label

        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label
        Me.lblEndDate = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblEndDate"
        __ctrl.Visible = True
        ' This label alone carries an extra attribute, named T with an empty value, which is
        ' rendered into its output tag.
        CType(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("T", "")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 2470, 71, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Joining text for the "End Time" row.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control17() As Global.System.Web.UI.LiteralControl

        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""right"" width=""20%"">" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "End Time" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""left"">" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 2541, 162, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Value label for the end time.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControllblEndTime() As Global.System.Web.UI.WebControls.Label

        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label
        Me.lblEndTime = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblEndTime"
        __ctrl.Visible = True
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 2703, 69, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Joining text for the "Description" row.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control18() As Global.System.Web.UI.LiteralControl

        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""right"" width=""20%"">" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Description" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""left"">" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 2772, 165, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Value label for the description.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControllblDescription() As Global.System.Web.UI.WebControls.Label

        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label
        Me.lblDescription = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblDescription"
        __ctrl.Visible = True
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 2937, 73, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Joining text for the "Assigned To" row.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control19() As Global.System.Web.UI.LiteralControl

        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""right"" width=""20%"">" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Assigned To" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""left"">" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3010, 165, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Value label for the assignee.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControllblAssignedTo() As Global.System.Web.UI.WebControls.Label

        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label
        Me.lblAssignedTo = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblAssignedTo"
        __ctrl.Visible = True
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3175, 72, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Joining text for the "Notes" row, the last caption.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control20() As Global.System.Web.UI.LiteralControl

        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""right"" width=""20%"">" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Notes" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""left"">" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3247, 159, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Value label for the notes.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControllblNotes() As Global.System.Web.UI.WebControls.Label

        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label
        Me.lblNotes = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblNotes"
        __ctrl.Visible = True
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3406, 67, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closes the notes cell, its row and the inner table; it must be the panel's last child, or
    ''' the table would be left open.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control21() As Global.System.Web.UI.LiteralControl

        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</table>" & _
                vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3473, 56, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the details panel. It holds 19 children in alternating order: 10 literals that make
    ''' up the table's rows and captions, with the 9 value labels between them.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlpnlActivity() As Global.System.Web.UI.WebControls.Panel

        Dim __ctrl As Global.System.Web.UI.WebControls.Panel
        Dim __ctrl1 As Global.System.Web.UI.LiteralControl
        Dim __ctrl2 As Global.System.Web.UI.WebControls.Label
        Dim __ctrl3 As Global.System.Web.UI.LiteralControl
        Dim __ctrl4 As Global.System.Web.UI.WebControls.Label
        Dim __ctrl5 As Global.System.Web.UI.LiteralControl
        Dim __ctrl6 As Global.System.Web.UI.WebControls.Label
        Dim __ctrl7 As Global.System.Web.UI.LiteralControl
        Dim __ctrl8 As Global.System.Web.UI.WebControls.Label
        Dim __ctrl9 As Global.System.Web.UI.LiteralControl
        Dim __ctrl10 As Global.System.Web.UI.WebControls.Label
        Dim __ctrl11 As Global.System.Web.UI.LiteralControl
        Dim __ctrl12 As Global.System.Web.UI.WebControls.Label
        Dim __ctrl13 As Global.System.Web.UI.LiteralControl
        Dim __ctrl14 As Global.System.Web.UI.WebControls.Label
        Dim __ctrl15 As Global.System.Web.UI.LiteralControl
        Dim __ctrl16 As Global.System.Web.UI.WebControls.Label
        Dim __ctrl17 As Global.System.Web.UI.LiteralControl
        Dim __ctrl18 As Global.System.Web.UI.WebControls.Label
        Dim __ctrl19 As Global.System.Web.UI.LiteralControl
        Dim parser As Global.System.Web.UI.IParserAccessor

        __ctrl = New Global.System.Web.UI.WebControls.Panel
        Me.pnlActivity = __ctrl
        ' Skin first, then width and alignment, so the explicit values win over the theme.
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "pnlActivity"
        ' 98.0 with UnitType.Percentage renders as a width of 98% of the containing cell, centered
        ' horizontally.
        __ctrl.Width = New Global.System.Web.UI.WebControls.Unit(98.0R, Global.System.Web.UI.WebControls.UnitType.Percentage)
        __ctrl.HorizontalAlign = Global.System.Web.UI.WebControls.HorizontalAlign.Center

        ' The literal that opens the table must come first, since every label is placed inside a
        ' cell it or a later literal opens.
        __ctrl1 = Me.__BuildControl__control12
        parser = CType(__ctrl, Global.System.Web.UI.IParserAccessor)
        parser.AddParsedSubObject(__ctrl1)

        ' The local variable numbers do not follow the rendered order (lblID goes into __ctrl4,
        ' lblEndDate into __ctrl2); only the order of the AddParsedSubObject calls determines the
        ' output.
        __ctrl4 = Me.__BuildControllblID
        parser.AddParsedSubObject(__ctrl4)

        __ctrl5 = Me.__BuildControl__control13
        parser.AddParsedSubObject(__ctrl5)

        __ctrl6 = Me.__BuildControllblType
        parser.AddParsedSubObject(__ctrl6)

        __ctrl7 = Me.__BuildControl__control14
        parser.AddParsedSubObject(__ctrl7)

        __ctrl8 = Me.__BuildControllblStartDate
        parser.AddParsedSubObject(__ctrl8)

        __ctrl9 = Me.__BuildControl__control15
        parser.AddParsedSubObject(__ctrl9)

        __ctrl10 = Me.__BuildControllblStartTime
        parser.AddParsedSubObject(__ctrl10)

        __ctrl11 = Me.__BuildControl__control16
        parser.AddParsedSubObject(__ctrl11)

        ' Here lblEndDate is placed after the End Date caption, matching the caption order even
        ' though it uses the variable __ctrl2.
        __ctrl2 = Me.__BuildControllblEndDate
        parser.AddParsedSubObject(__ctrl2)

        __ctrl3 = Me.__BuildControl__control17
        parser.AddParsedSubObject(__ctrl3)

        __ctrl12 = Me.__BuildControllblEndTime
        parser.AddParsedSubObject(__ctrl12)

        __ctrl13 = Me.__BuildControl__control18
        parser.AddParsedSubObject(__ctrl13)

        __ctrl14 = Me.__BuildControllblDescription
        parser.AddParsedSubObject(__ctrl14)

        __ctrl15 = Me.__BuildControl__control19
        parser.AddParsedSubObject(__ctrl15)

        __ctrl16 = Me.__BuildControllblAssignedTo
        parser.AddParsedSubObject(__ctrl16)

        __ctrl17 = Me.__BuildControl__control20
        parser.AddParsedSubObject(__ctrl17)

        __ctrl18 = Me.__BuildControllblNotes
        parser.AddParsedSubObject(__ctrl18)

        ' The closing literal is added last, after lblNotes.
        __ctrl19 = Me.__BuildControl__control21
        parser.AddParsedSubObject(__ctrl19)
        ' Traced after all children are appended, so the report covers the finished panel.
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 1221, 2320, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closes the layout cell, row, outer table and wrapper div opened before the title label.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control22() As Global.System.Web.UI.LiteralControl

        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & _
                vbTab & vbTab & "</table>" & vbCrLf & vbTab & vbTab & "</div>" & vbCrLf & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3541, 49, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the page's form with its nine children: five literals around the header, the title
    ''' label, the error label and the details panel.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControlform1() As Global.System.Web.UI.HtmlControls.HtmlForm

        Dim __ctrl As Global.System.Web.UI.HtmlControls.HtmlForm
        Dim __ctrl1 As Global.System.Web.UI.LiteralControl
        Dim __ctrl2 As Global.ASP.info_infoheader_ascx
        Dim __ctrl3 As Global.System.Web.UI.LiteralControl
        Dim __ctrl4 As Global.System.Web.UI.WebControls.Label
        Dim __ctrl5 As Global.System.Web.UI.LiteralControl
        Dim __ctrl6 As Global.System.Web.UI.WebControls.Label
        Dim __ctrl7 As Global.System.Web.UI.LiteralControl
        Dim __ctrl8 As Global.System.Web.UI.WebControls.Panel
        Dim __ctrl9 As Global.System.Web.UI.LiteralControl
        Dim parser As Global.System.Web.UI.IParserAccessor

        ' Stored in the inherited form1 field; the form is the container the labels and panel must
        ' sit in for postback to work.
        __ctrl = New Global.System.Web.UI.HtmlControls.HtmlForm
        Me.form1 = __ctrl
        __ctrl.ID = "form1"

        __ctrl1 = Me.__BuildControl__control7
        parser = CType(__ctrl, Global.System.Web.UI.IParserAccessor)
        parser.AddParsedSubObject(__ctrl1)

        ' The header user control comes right after the leading whitespace, before the layout
        ' table opens.
        __ctrl2 = Me.__BuildControlInfoHeader
        parser.AddParsedSubObject(__ctrl2)

        __ctrl3 = Me.__BuildControl__control8
        parser.AddParsedSubObject(__ctrl3)

        __ctrl4 = Me.__BuildControllblTitle
        parser.AddParsedSubObject(__ctrl4)

        __ctrl5 = Me.__BuildControl__control9
        parser.AddParsedSubObject(__ctrl5)

        ' The error label is added inside the paragraph opened by the preceding literal, above the
        ' details panel.
        __ctrl6 = Me.__BuildControllblErrors
        parser.AddParsedSubObject(__ctrl6)

        __ctrl7 = Me.__BuildControl__control11
        parser.AddParsedSubObject(__ctrl7)

        ' The panel is added after the centered cell is opened and before the literal that closes
        ' it.
        __ctrl8 = Me.__BuildControlpnlActivity
        parser.AddParsedSubObject(__ctrl8)

        __ctrl9 = Me.__BuildControl__control22
        parser.AddParsedSubObject(__ctrl9)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 503, 3094, False})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Closes the body and html elements; it is the page's last child.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function __BuildControl__control23() As Global.System.Web.UI.LiteralControl

        Dim __ctrl As Global.System.Web.UI.LiteralControl

        __ctrl = New Global.System.Web.UI.LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3597, 20, True})
        Return __ctrl
    End Function

    ''' <summary>
    ''' Assembles the whole page in five steps: the doctype text, the head, the body opening, the
    ''' form and the closing text. The parameter is the page itself, passed from
    ''' FrameworkInitialize.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub __BuildControlTree(ByVal __ctrl As info_info_activitydetails_aspx)

        ' Culture is set before any control is built, so values formatted during construction use
        ' the request's culture.
        Me.InitializeCulture
        Dim __ctrl1 As Global.System.Web.UI.LiteralControl
        Dim __ctrl2 As Global.System.Web.UI.HtmlControls.HtmlHead
        Dim __ctrl3 As Global.System.Web.UI.LiteralControl
        Dim __ctrl4 As Global.System.Web.UI.HtmlControls.HtmlForm
        Dim __ctrl5 As Global.System.Web.UI.LiteralControl
        Dim parser As Global.System.Web.UI.IParserAccessor

        __ctrl1 = Me.__BuildControl__control2
        ' Children added through IParserAccessor join the page's control collection in order,
        ' which fixes their position in the response.
        parser = CType(__ctrl, Global.System.Web.UI.IParserAccessor)
        parser.AddParsedSubObject(__ctrl1)

        __ctrl2 = Me.__BuildControl__control3
        parser.AddParsedSubObject(__ctrl2)

        __ctrl3 = Me.__BuildControl__control6
        parser.AddParsedSubObject(__ctrl3)

        ' The form, built with its whole subtree, goes between the body opening and the closing
        ' text.
        __ctrl4 = Me.__BuildControlform1
        parser.AddParsedSubObject(__ctrl4)

        __ctrl5 = Me.__BuildControl__control23
        parser.AddParsedSubObject(__ctrl5)
    End Sub

    ''' <summary>
    ''' The page life cycle calls this once per request, before Init; it is the only place the
    ''' control tree gets built.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub FrameworkInitialize()
        ' Base setup runs first, so page services such as the stylesheet theme used by
        ' ApplyStyleSheetSkin are ready for the builders.
        MyBase.FrameworkInitialize()
        ' Builds the full control tree, so every inherited control field is assigned before any
        ' base-page event handler runs.
        Me.__BuildControlTree(Me)
        ' Attaches the dependency list cached by the first constructor to this response.
        Me.AddWrappedFileDependencies(Global.ASP.info_info_activitydetails_aspx.__fileDependencies)
        ' Turns on request validation, so form, query string and cookie values are checked for
        ' potentially dangerous markup when first read and raise an error if they match.
        Me.Request.ValidateInput
    End Sub

    ''' <summary>
    ''' Returns a fixed value rather than computing one, so every instance of this page type reports
    ''' the same hash.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Function GetTypeHashCode() As Integer

        Return -26560990
    End Function

    ''' <summary>
    ''' Passes straight to the base page, which runs the full life cycle, including
    ''' FrameworkInitialize above.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Sub ProcessRequest(ByVal context As Global.System.Web.HttpContext)

        MyBase.ProcessRequest(context)
    End Sub

    ''' <summary>
    ''' Shared by all instances; set to True by the first constructor after it caches the dependency
    ''' list.
    ''' </summary>
    Private Shared __initialized As Boolean

    ''' <summary>
    ''' Wrapped dependency list built once from the four paths in the constructor, then added to
    ''' every request's response.
    ''' </summary>
    Private Shared __fileDependencies As Object
End Class
End Namespace
