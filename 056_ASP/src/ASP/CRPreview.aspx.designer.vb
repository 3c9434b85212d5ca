Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports CrystalDecisions.Web

Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class crpreview_aspx
        Inherits Global.CRPreview

        Private Shared __initialized As Boolean
        Private Shared __fileDependencies As Object
        Private Shared __PageInspector_SetTraceDataMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("SetTraceData")

        <DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/CRPreview.aspx"
            If Not __initialized Then
                Dim dependencies As String() = New String(1) {}
                dependencies(0) = "~/CRPreview.aspx"
                dependencies(1) = "~/CRPreview.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            Me.Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & vbCrLf & vbCrLf &
                "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">" & vbCrLf &
                "<html>" & vbCrLf &
                "<head>" & vbCrLf &
                "    <title>Reports</title>" & vbCrLf &
                "    <meta content=""Microsoft Visual Studio .NET 7.1"" name=""GENERATOR"">" & vbCrLf &
                "    <meta content=""Visual Basic .NET 7.1"" name=""CODE_LANGUAGE"">" & vbCrLf &
                "    <meta content=""JavaScript"" name=""vs_defaultClientScript"">" & vbCrLf &
                "    <meta content=""http://schemas.microsoft.com/intellisense/ie3-2nav3-0"" name=""vs_targetSchema"">" & vbCrLf &
                "    <meta http-equiv=""Pragma"" content=""no-cache"">" & vbCrLf &
                "    <meta http-equiv=""Expires"" content=""-1"">" & vbCrLf &
                "</head>" & vbCrLf &
                "<body>" & vbCrLf &
                "    ")
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 274
            traceData(3) = 531
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As System.Reflection.MethodInfo
            Dim helper As System.Reflection.MethodInfo
            Dim helperType As System.Type = System.Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
            If helperType IsNot Nothing Then
                helper = helperType.GetMethod(helperName)
            Else
                helper = Nothing
            End If
            Return helper
        End Function

        Private Sub __PageInspector_SetTraceData(ByVal parameters As Object())
            If __PageInspector_SetTraceDataMethod IsNot Nothing Then
                __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "        &nbsp;" & vbCrLf & "        ")
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 851
            traceData(3) = 26
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl("Errors")
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 967
            traceData(3) = 6
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblErrors() As Label
            Dim label As Label = New Label()
            lblErrors = label
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblErrors"
            label.Font.Bold = True
            label.ForeColor = System.Drawing.Color.Red
            label.Visible = False
            Dim text As LiteralControl = __BuildControl__control4()
            Dim parser As IParserAccessor = label
            parser.AddParsedSubObject(text)
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = label
            traceData(1) = Nothing
            traceData(2) = 877
            traceData(3) = 108
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return label
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & vbCrLf & "        ")
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 985
            traceData(3) = 12
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlCrystalReportViewer1() As CrystalReportViewer
            Dim viewer As CrystalReportViewer = New CrystalReportViewer()
            CrystalReportViewer1 = viewer
            viewer.ApplyStyleSheetSkin(Me)
            viewer.ID = "CrystalReportViewer1"
            viewer.AutoDataBind = True
            Dim size As Unit = New Unit(50.0R, UnitType.Pixel)
            viewer.Height = size
            size = New Unit(350.0R, UnitType.Pixel)
            viewer.Width = size
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = viewer
            traceData(1) = Nothing
            traceData(2) = 997
            traceData(3) = 128
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return viewer
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "    ")
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 1125
            traceData(3) = 6
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlForm1() As HtmlForm
            Dim form As HtmlForm = New HtmlForm()
            Form1 = form
            form.ID = "Form1"
            form.Method = "post"
            Dim leadingText As LiteralControl = __BuildControl__control3()
            Dim errorsLabel As Label
            Dim middleText As LiteralControl
            Dim viewer As CrystalReportViewer
            Dim trailingText As LiteralControl
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(leadingText)
            errorsLabel = __BuildControllblErrors()
            parser.AddParsedSubObject(errorsLabel)
            middleText = __BuildControl__control5()
            parser.AddParsedSubObject(middleText)
            viewer = __BuildControlCrystalReportViewer1()
            parser.AddParsedSubObject(viewer)
            trailingText = __BuildControl__control6()
            parser.AddParsedSubObject(trailingText)
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = form
            traceData(1) = Nothing
            traceData(2) = 805
            traceData(3) = 333
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return form
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "</body>" & vbCrLf & vbCrLf & "</html>" & vbCrLf)
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 1138
            traceData(3) = 22
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As crpreview_aspx)
            Me.InitializeCulture()
            Dim header As LiteralControl = __BuildControl__control2()
            Dim form As HtmlForm
            Dim footer As LiteralControl
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(header)
            form = __BuildControlForm1()
            parser.AddParsedSubObject(form)
            footer = __BuildControl__control7()
            parser.AddParsedSubObject(footer)
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            __BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            Me.Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -1600045544
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
