Option Strict On
Option Explicit On


Namespace ASP
<Global.System.Runtime.CompilerServices.CompilerGlobalScope()>  _
Public Class testforcookies_aspx
    Inherits Global.TestForCookies

    Private Shared __initialized As Boolean

    Private Shared __stringResource As Object

    Private Shared __fileDependencies As Object

    Private Shared __PageInspector_SetTraceDataMethod As Global.System.Reflection.MethodInfo = __PageInspector_LoadHelper("SetTraceData")

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub New()
        MyBase.New
        Me.AppRelativeVirtualPath = "~/TestForCookies.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            Dim dependencies() As String = New String(1) {}
            dependencies(0) = "~/TestForCookies.aspx"
            dependencies(1) = "~/TestForCookies.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        Me.Server.ScriptTimeout = 30000000
    End Sub

    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control2() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl(Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 109, 174, True})
        Return __ctrl
    End Function

    Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As Global.System.Reflection.MethodInfo
        Dim helperType As Global.System.Type = Global.System.Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
        If helperType IsNot Nothing Then
            Return helperType.GetMethod(helperName)
        Else
            Return Nothing
        End If
    End Function

    Private Sub __PageInspector_SetTraceData(ByVal parameters() As Object)
        If __PageInspector_SetTraceDataMethod IsNot Nothing Then
            __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control4() As Global.System.Web.UI.HtmlControls.HtmlTitle
        Dim __ctrl As Global.System.Web.UI.HtmlControls.HtmlTitle
        __ctrl = New Global.System.Web.UI.HtmlControls.HtmlTitle
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 310, 15, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control3() As Global.System.Web.UI.HtmlControls.HtmlHead
        Dim __ctrl As Global.System.Web.UI.HtmlControls.HtmlHead
        __ctrl = New Global.System.Web.UI.HtmlControls.HtmlHead("head")
        Dim __tmp1 As Global.System.Web.UI.HtmlControls.HtmlTitle = Me.__BuildControl__control4
        Dim __parser As Global.System.Web.UI.IParserAccessor = CType(__ctrl,Global.System.Web.UI.IParserAccessor)
        __parser.AddParsedSubObject(__tmp1)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 283, 51, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control5() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl(Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "<body>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 334, 14, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control6() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl(Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    <div>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    </div>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 380, 35, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlform1() As Global.System.Web.UI.HtmlControls.HtmlForm
        Dim __ctrl As Global.System.Web.UI.HtmlControls.HtmlForm
        __ctrl = New Global.System.Web.UI.HtmlControls.HtmlForm
        Me.form1 = __ctrl
        __ctrl.ID = "form1"
        Dim __tmp1 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control6
        Dim __parser As Global.System.Web.UI.IParserAccessor = CType(__ctrl,Global.System.Web.UI.IParserAccessor)
        __parser.AddParsedSubObject(__tmp1)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 348, 74, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control7() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl(Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "</body>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "</html>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 422, 20, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControlTree(ByVal __ctrl As testforcookies_aspx)
        Me.InitializeCulture()
        Dim __tmp1 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control2
        Dim __parser As Global.System.Web.UI.IParserAccessor = CType(__ctrl,Global.System.Web.UI.IParserAccessor)
        __parser.AddParsedSubObject(__tmp1)
        Dim __tmp2 As Global.System.Web.UI.HtmlControls.HtmlHead = Me.__BuildControl__control3
        __parser.AddParsedSubObject(__tmp2)
        Dim __tmp3 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control5
        __parser.AddParsedSubObject(__tmp3)
        Dim __tmp4 As Global.System.Web.UI.HtmlControls.HtmlForm = Me.__BuildControlform1
        __parser.AddParsedSubObject(__tmp4)
        Dim __tmp5 As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control7
        __parser.AddParsedSubObject(__tmp5)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        Me.Request.ValidateInput
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Overrides Function GetTypeHashCode() As Integer
        Return -1616687229
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Overrides Sub ProcessRequest(ByVal context As Global.System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
