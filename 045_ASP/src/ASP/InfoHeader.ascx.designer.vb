Imports System.Web.UI

Namespace ASP
    Public Class info_infoheader_ascx
        Inherits Global.Info_InfoHeader

        Public Sub New()
            Me.AppRelativeVirtualPath = "~/Info/InfoHeader.ascx"
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        Private Shared Function Indent(ByVal depth As Integer) As String
            Return New String(ControlChars.Tab, depth)
        End Function

        Private Function BuildHeaderLiteral() As LiteralControl
            Dim html As String = vbCrLf & _
                "<link href=""../ValroRix.css"" rel=""Stylesheet"" type=""text/css"" />" & vbCrLf & _
                vbCrLf & _
                "<div style=""height:40px; width:100%;"">" & vbCrLf & _
                Indent(1) & "<table cellspacing=""0"" cellpadding=""0"" border=""0"" width=""100%"" style=""height: 40px"" align=""left"">" & vbCrLf & _
                Indent(2) & "<tr>" & vbCrLf & _
                Indent(3) & "<td align=""left"" valign=""top"">" & vbCrLf & _
                Indent(4) & "<img alt=""Results CRM Software"" src=""../IMAGES/Splash.GIF"" border=""0"" height=""40px"" width=""175px"">" & vbCrLf & _
                Indent(3) & "</td>" & vbCrLf & _
                Indent(3) & "<td align=""left"" width=""100%"" valign=""top"">" & vbCrLf & _
                Indent(4) & "<table width=""100%"" style=""font-size: x-small; color: #384e73; font-family: Verdana; height: 40px"" cellspacing=""0"" cellpadding=""0"" border=""0"">" & vbCrLf & _
                Indent(5) & "<tr bgcolor=""#e4ecf6"" style=""height:18px;"">" & vbCrLf & _
                Indent(6) & "<td align=""right"" style=""white-space:nowrap;"">" & vbCrLf & _
                Indent(7) & "&nbsp;&nbsp;ElriVia&nbsp;&nbsp;" & vbCrLf & _
                Indent(6) & "</td>" & vbCrLf & _
                Indent(5) & "</tr>" & vbCrLf & _
                Indent(5) & "<tr bgcolor=""#e4ecf6"" style=""height:18px;"">" & vbCrLf & _
                Indent(6) & "<td align=""right"" style=""white-space:nowrap;"">" & vbCrLf & _
                Indent(7) & "&nbsp;Licensed To:&nbsp;Example Licensee&nbsp;&nbsp;" & vbCrLf & _
                Indent(6) & "</td>" & vbCrLf & _
                Indent(5) & "</tr>" & vbCrLf & _
                Indent(5) & "<tr>" & vbCrLf & _
                Indent(6) & "<td>" & vbCrLf & _
                Indent(6) & "</td>" & vbCrLf & _
                Indent(5) & "</tr>" & vbCrLf & _
                Indent(4) & "</table>" & vbCrLf & _
                Indent(3) & "</td>" & vbCrLf & _
                Indent(2) & "</tr>" & vbCrLf & _
                Indent(1) & "</table>" & vbCrLf & _
                "</div>"
            Return New LiteralControl(html)
        End Function

        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Dim parser As IParserAccessor = Me
            parser.AddParsedSubObject(BuildHeaderLiteral())
        End Sub
    End Class
End Namespace
