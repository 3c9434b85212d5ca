Imports System.Drawing
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    Public Class autoevent_aspx
        Inherits Global.AutoEvent

        Private Shared m_blnInitialized As Boolean
        Private Shared m_objFileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/AutoEvent.aspx"
            If Not m_blnInitialized Then
                Dim strDependencies As String() = New String() {"~/AutoEvent.aspx", "~/AutoEvent.aspx.vb"}
                m_objFileDependencies = Me.GetWrappedFileDependencies(strDependencies)
                m_blnInitialized = True
            End If
            Me.Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function BuildControlddlEvents() As DropDownList
            Dim ctl As DropDownList = New DropDownList
            ddlEvents = ctl
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "ddlEvents"
            ctl.CssClass = "rforwtextbox"
            ctl.DataTextField = "EventName"
            ctl.DataValueField = "EventID"
            ctl.Width = New Unit(200, UnitType.Pixel)
            Return ctl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function BuildControlbtnTrigger() As Button
            Dim ctl As Button = New Button
            btnTrigger = ctl
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "btnTrigger"
            ctl.Text = "Trigger Process"
            ctl.CssClass = "rforwtext"
            Return ctl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function BuildControlbtnExit() As Button
            Dim ctl As Button = New Button
            btnExit = ctl
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "btnExit"
            ctl.Text = "Exit"
            ctl.Width = New Unit(60, UnitType.Pixel)
            ctl.CssClass = "rforwtext"
            Return ctl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function BuildControllblErrors() As Label
            Dim ctl As Label = New Label
            lblErrors = ctl
            ctl.ApplyStyleSheetSkin(Me)
            ctl.ID = "lblErrors"
            ctl.Visible = False
            ctl.Font.Size = FontUnit.Smaller
            ctl.ForeColor = Color.Red
            ctl.Width = New Unit(100, UnitType.Percentage)
            ctl.Font.Bold = True
            Dim parser As IParserAccessor = ctl
            parser.AddParsedSubObject(New LiteralControl("Errors will appear here"))
            Return ctl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function BuildControlForm1() As HtmlForm
            Dim ctl As HtmlForm = New HtmlForm
            Form1 = ctl
            ctl.ID = "Form1"
            ctl.Method = "post"
            Dim parser As IParserAccessor = ctl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "  <table cellspacing=""4"" cellpadding=""4"" width=""100%"" align=""center"" border=""0"">" & vbCrLf & _
                "   <tr>" & vbCrLf & _
                "    <td align=""center"">" & vbCrLf & _
                "     <b>Select Process to Trigger</b></td>" & vbCrLf & _
                "    </tr>" & vbCrLf & _
                "  " & vbCrLf & _
                "   <tr>" & vbCrLf & _
                "    <td align=""center"">" & vbCrLf & _
                "     "))
            parser.AddParsedSubObject(BuildControlddlEvents())
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & _
                "   </tr>   " & vbCrLf & _
                "   <tr>" & vbCrLf & _
                "    <td align=""center"">" & vbCrLf & _
                "     "))
            parser.AddParsedSubObject(BuildControlbtnTrigger())
            parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf & "     "))
            parser.AddParsedSubObject(BuildControlbtnExit())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    </td>" & vbCrLf & _
                "   </tr>" & vbCrLf & _
                " " & vbCrLf & _
                "   <tr>" & vbCrLf & _
                "     <td align=""center"">" & vbCrLf & _
                "     "))
            parser.AddParsedSubObject(BuildControllblErrors())
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & _
                "    </tr>" & vbCrLf & _
                "  </table>" & vbCrLf & _
                " "))
            Return ctl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub BuildControlTree(ByVal ctrl As autoevent_aspx)
            Me.InitializeCulture()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & _
                "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">" & vbCrLf & _
                "<html>" & vbCrLf & _
                "<head>" & vbCrLf & _
                " <title id=""title"">Process Selection</title>" & vbCrLf & _
                " <meta content=""Microsoft Visual Studio .NET 7.1"" name=""GENERATOR"">" & vbCrLf & _
                " <meta content=""Visual Basic .NET 7.1"" name=""CODE_LANGUAGE"">" & vbCrLf & _
                " <meta content=""JavaScript"" name=""vs_defaultClientScript"">" & vbCrLf & _
                " <meta content=""http://schemas.microsoft.com/intellisense/ie5"" name=""vs_targetSchema"">" & vbCrLf & _
                " <link title=""ElriVia"" href=""ValroRix.css"" type=""text/css"" rel=""stylesheet"">" & vbCrLf & _
                "</head>" & vbCrLf & _
                "<body>" & vbCrLf & _
                " "))
            parser.AddParsedSubObject(BuildControlForm1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            BuildControlTree(Me)
            Me.AddWrappedFileDependencies(m_objFileDependencies)
            Me.Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 112408600
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
