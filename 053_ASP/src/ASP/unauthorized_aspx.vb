' Shows an access-denied page inside the Results.master layout, with a small italic user label, a
' fixed message label and a Return button handled by Button1_Click. The constructor fills shared
' file-dependency state on the first instance only, and FrameworkInitialize later attaches that
' state after building the control tree. The tree sets the master page and registers two content
' templates, whose builders create literal markup and controls in render order. Every builder
' reports its control to a tracing helper looked up by reflection, and those reports do nothing
' when the helper cannot be loaded.
Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class unauthorized_aspx
        Inherits Global.Unauthorized

        ''' <summary>
        ''' Shared across all instances and requests, so the dependency list is built once per type
        ''' rather than once per page object.
        ''' </summary>
        Private Shared __initialized As Boolean

        ''' <summary>
        ''' Stays Nothing until the first constructor runs, then holds the wrapped result that
        ''' FrameworkInitialize passes to AddWrappedFileDependencies on every request.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' Resolved once when the type initializes. If the helper type or method is missing, this
        ''' stays Nothing and every trace call becomes a no-op.
        ''' </summary>
        Private Shared __PageInspector_SetTraceDataMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("SetTraceData")

        <System.Diagnostics.DebuggerNonUserCodeAttribute()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/Unauthorized.aspx"
            ' Only the first instance takes this branch. Later instances reuse the shared
            ' dependency object.
            If (unauthorized_aspx.__initialized = False) Then
                Dim dependencies() As String
                dependencies = New String(3) {}
                dependencies(0) = "~/Unauthorized.aspx"
                dependencies(1) = "~/Unauthorized.aspx.vb"
                dependencies(2) = "~/Results.master"
                dependencies(3) = "~/Results.master.vb"
                ' The four paths cover the page, its code-behind, the master page and the master's
                ' code-behind, so a change to any of them counts as a change to this page.
                unauthorized_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                unauthorized_aspx.__initialized = True
            End If
            ' Runs on every construction, not only the first. The ASP.NET API measures this value
            ' in seconds.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False stops handlers such as Page_Load from being wired by name. Events fire
        ''' only through explicit AddHandler calls, like the Click wiring in __BuildControlButton1.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()>
        Private Function __BuildControl__control2() As System.Web.UI.LiteralControl
            Dim __ctrl As System.Web.UI.LiteralControl
            __ctrl = New System.Web.UI.LiteralControl(vbCrLf)
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 303, 2, True})
            Return __ctrl
        End Function

        Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As System.Reflection.MethodInfo
            ' GetType is called with throwOnError False, so a missing assembly or type gives
            ' Nothing instead of an exception.
            Dim helperClass As System.Type = System.Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
            If (Not (helperClass) Is Nothing) Then
                ' GetMethod returns Nothing when no public method has this name, and that also
                ' turns tracing off.
                Return helperClass.GetMethod(helperName)
            End If
            Return Nothing
        End Function

        Private Sub __PageInspector_SetTraceData(ByVal parameters() As Object)
            If (Not (unauthorized_aspx.__PageInspector_SetTraceDataMethod) Is Nothing) Then
                ' The target is Nothing because the method is invoked as a shared member. The
                ' caller's array is passed through unchanged as the argument list.
                unauthorized_aspx.__PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()>
        Private Sub __BuildControlContent1(ByVal __ctrl As System.Web.UI.Control)
            Dim __ctrl1 As System.Web.UI.LiteralControl = Me.__BuildControl__control2()
            Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
            __parser.AddParsedSubObject(__ctrl1)
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()>
        Private Function __BuildControl__control3() As System.Web.UI.LiteralControl
            Dim __ctrl As System.Web.UI.LiteralControl
            ' This literal opens a div, a table and a cell that are closed by later literals. The
            ' controls between them therefore render inside that markup.
            __ctrl = New System.Web.UI.LiteralControl(vbCrLf & vbCrLf & vbTab & "<div>" & vbCrLf & vbTab & vbCrLf & "  <table cellspacing=""0"" cellpadding=""0"" width=""100%"" border=""0"" >" & vbCrLf & "   <tr>" & vbCrLf & "     <td align=""left"" height=""20"" >" & vbCrLf & "     </td>" & vbCrLf & "   </tr>" & vbCrLf & "    <tr>" & vbCrLf & "      <td valign=""top"" align=""right"" width=""50%"" colspan=""2"">         " & vbCrLf & "          ")
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 406, 243, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()>
        Private Function __BuildControllblUser() As System.Web.UI.WebControls.Label
            Dim __ctrl As System.Web.UI.WebControls.Label
            __ctrl = New System.Web.UI.WebControls.Label()
            ' Storing the label in the page field lets page code set its text at run time.
            Me.lblUser = __ctrl
            __ctrl.TemplateControl = Me
            ' The skin is applied before ID, font and other properties are set, so the explicit
            ' values below override any skin values.
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "lblUser"
            __ctrl.Font.Size = System.Web.UI.WebControls.FontUnit.Smaller
            __ctrl.Font.Italic = True
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 649, 90, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()>
        Private Function __BuildControl__control4() As System.Web.UI.LiteralControl
            Dim __ctrl As System.Web.UI.LiteralControl
            __ctrl = New System.Web.UI.LiteralControl("</td>" & vbCrLf & "      </tr>" & vbCrLf & "    </table>" & vbCrLf & "    " & vbCrLf & "    <div>" & vbCrLf & "    ")
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 739, 55, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()>
        Private Function __BuildControl__control5() As System.Web.UI.LiteralControl
            Dim __ctrl As System.Web.UI.LiteralControl
            __ctrl = New System.Web.UI.LiteralControl("You do not have Access Rights. Contact your System Administrator")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 954, 64, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()>
        Private Function __BuildControlLabel1() As System.Web.UI.WebControls.Label
            Dim __ctrl As System.Web.UI.WebControls.Label
            __ctrl = New System.Web.UI.WebControls.Label()
            Me.Label1 = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "Label1"
            ' The inline style places the label absolutely, and the Width setting next to it fixes
            ' the label at 600 pixels.
            CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "Z-INDEX: 101; LEFT: 50px; POSITION: absolute; TOP: 168px; height: 21px;")
            __ctrl.Width = New System.Web.UI.WebControls.Unit(600.0R, System.Web.UI.WebControls.UnitType.Pixel)
            Dim __ctrl1 As System.Web.UI.LiteralControl
            ' The message literal is added as the label's child, so the text renders inside the
            ' label's own element.
            __ctrl1 = Me.__BuildControl__control5()
            Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
            __parser.AddParsedSubObject(__ctrl1)
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 794, 236, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()>
        Private Function __BuildControl__control6() As System.Web.UI.LiteralControl
            Dim __ctrl As System.Web.UI.LiteralControl
            __ctrl = New System.Web.UI.LiteralControl(vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbCrLf & "    </div>" & vbCrLf & vbTab & vbTab)
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 1030, 23, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()>
        Private Function __BuildControlButton1() As System.Web.UI.WebControls.Button
            Dim __ctrl As System.Web.UI.WebControls.Button
            __ctrl = New System.Web.UI.WebControls.Button()
            Me.Button1 = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "Button1"
            ' The absolute position puts the button below the message label, whose top is 168px.
            CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "Z-INDEX: 102; LEFT: 100px; POSITION: absolute; TOP: 240px; width: 56px; height: 26px;")
            __ctrl.Text = "Return"
            ' The click handler is attached explicitly because SupportAutoEvents is False.
            AddHandler __ctrl.Click, AddressOf Me.Button1_Click
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 1053, 207, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()>
        Private Function __BuildControl__control7() As System.Web.UI.LiteralControl
            Dim __ctrl As System.Web.UI.LiteralControl
            __ctrl = New System.Web.UI.LiteralControl(vbCrLf & vbTab & vbTab & vbCrLf & "</div>" & vbCrLf)
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 1260, 14, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()>
        Private Sub __BuildControlContent2(ByVal __ctrl As System.Web.UI.Control)
            Dim __ctrl1 As System.Web.UI.LiteralControl
            __ctrl1 = Me.__BuildControl__control3()
            Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
            __parser.AddParsedSubObject(__ctrl1)
            Dim __ctrl2 As System.Web.UI.WebControls.Label
            __ctrl2 = Me.__BuildControllblUser()
            __parser.AddParsedSubObject(__ctrl2)
            Dim __ctrl3 As System.Web.UI.LiteralControl
            __ctrl3 = Me.__BuildControl__control4()
            __parser.AddParsedSubObject(__ctrl3)
            Dim __ctrl4 As System.Web.UI.WebControls.Label
            __ctrl4 = Me.__BuildControlLabel1()
            __parser.AddParsedSubObject(__ctrl4)
            Dim __ctrl5 As System.Web.UI.LiteralControl
            __ctrl5 = Me.__BuildControl__control6()
            __parser.AddParsedSubObject(__ctrl5)
            Dim __ctrl6 As System.Web.UI.WebControls.Button
            __ctrl6 = Me.__BuildControlButton1()
            __parser.AddParsedSubObject(__ctrl6)
            Dim __ctrl7 As System.Web.UI.LiteralControl
            __ctrl7 = Me.__BuildControl__control7()
            __parser.AddParsedSubObject(__ctrl7)
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()>
        Private Sub __BuildControlTree(ByVal __ctrl As unauthorized_aspx)
            ' The master page file is set before the content templates are registered against its
            ' placeholders "head" and "ContentPlaceHolder1".
            __ctrl.MasterPageFile = "~/Results.master"
            Me.InitializeCulture()
            ' Each template wraps a builder method, so its controls are created only when the
            ' master instantiates the matching placeholder.
            Me.AddContentTemplate("head", New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf Me.__BuildControlContent1)))
            Me.AddContentTemplate("ContentPlaceHolder1", New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf Me.__BuildControlContent2)))
            Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
            ' Only line-break literals are added to the page itself. All visible markup goes
            ' through the two content templates.
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()>
        Protected Overrides Sub FrameworkInitialize()
            ' The base initialization runs first, before this page's tree is built on top of it.
            MyBase.FrameworkInitialize()
            Me.__BuildControlTree(Me)
            ' This depends on the constructor having filled the shared dependency object, which it
            ' always does before this method can run on the instance.
            Me.AddWrappedFileDependencies(unauthorized_aspx.__fileDependencies)
            ' Turns on request validation, so the form, query string and cookies are checked when
            ' they are read later in the request.
            Me.Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' Returns a fixed constant instead of computing a value from the page.
            Return -1985559152
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            ' Hands the request straight to the base page pipeline, which calls
            ' FrameworkInitialize and raises the page events, including the button's Click.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
