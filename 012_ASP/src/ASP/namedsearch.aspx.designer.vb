Imports System.Drawing
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    Public Class namedsearch_aspx
        Inherits Global.NamedSearch

        Public Sub New()
            Me.AppRelativeVirtualPath = "~/NamedSearch.aspx"
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            BuildControlTree()
            Me.Request.ValidateInput()
        End Sub

        Private Sub BuildControlTree()
            Me.InitializeCulture()
            Dim parser As IParserAccessor = Me
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & _
                "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">" & vbCrLf & _
                "<HTML>" & vbCrLf & _
                vbTab & "<HEAD>" & vbCrLf & _
                vbTab & vbTab & "<title id=""title"">Named Search Selection</title>" & vbCrLf & _
                vbTab & vbTab & "<meta content=""Microsoft Visual Studio .NET 7.1"" name=""GENERATOR"">" & vbCrLf & _
                vbTab & vbTab & "<meta content=""Visual Basic .NET 7.1"" name=""CODE_LANGUAGE"">" & vbCrLf & _
                vbTab & vbTab & "<meta content=""JavaScript"" name=""vs_defaultClientScript"">" & vbCrLf & _
                vbTab & vbTab & "<meta content=""http://schemas.microsoft.com/intellisense/ie5"" name=""vs_targetSchema"">" & vbCrLf & _
                vbTab & vbTab & "<LINK title=""ElriVia"" href=""ValroRix.css"" type=""text/css"" rel=""stylesheet"">" & vbCrLf & _
                vbTab & vbTab & "<META http-equiv=""Pragma"" content=""no-cache"">" & vbCrLf & _
                vbTab & vbTab & "<META http-equiv=""Expires"" content=""-1"">" & vbCrLf & _
                vbTab & "</HEAD>" & vbCrLf & _
                vbTab & "<body>" & vbCrLf & _
                vbTab & vbTab))
            parser.AddParsedSubObject(BuildForm1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & _
                vbTab & "</body>" & vbCrLf & _
                "</HTML>" & vbCrLf))
        End Sub

        Private Function BuildForm1() As HtmlForm
            Dim frm As New HtmlForm()
            Form1 = frm
            frm.ID = "Form1"
            frm.Method = "post"
            Dim parser As IParserAccessor = frm
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & _
                vbTab & vbTab & vbTab & "<TABLE cellSpacing=""1"" cellPadding=""1"" width=""98%"" align=""center"" border=""0"">" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""center""><b>Select Named Search</b></td>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & "<TR>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & vbTab & "<TD vAlign=""middle"" align=""center"">"))
            parser.AddParsedSubObject(BuildLblErrors())
            parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & "</TR>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td>&nbsp;</td>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td vAlign=""middle"" align=""center"">" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
            parser.AddParsedSubObject(BuildDdlNamedSearch())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td>&nbsp;</td>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""center"">"))
            parser.AddParsedSubObject(BuildBtnApply())
            parser.AddParsedSubObject(New LiteralControl("&nbsp;"))
            parser.AddParsedSubObject(BuildBtnClear())
            parser.AddParsedSubObject(New LiteralControl("<!--&nbsp;<Button value=""Close"" class=""ValroRixText"" onclick=""javascript:window.close()"" type=""button"" visible=false" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "title=""Close"">Close</Button>-->" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td>"))
            parser.AddParsedSubObject(BuildSQLString())
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & _
                vbTab & vbTab & vbTab & "</TABLE>" & vbCrLf & _
                vbTab & vbTab))
            Return frm
        End Function

        Private Function BuildLblErrors() As Label
            Dim lbl As New Label()
            lblErrors = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "lblErrors"
            lbl.Visible = False
            lbl.Font.Size = FontUnit.Smaller
            lbl.ForeColor = Color.Red
            lbl.Font.Bold = True
            CType(lbl, IParserAccessor).AddParsedSubObject(New LiteralControl("Errors will appear here"))
            Return lbl
        End Function

        Private Function BuildDdlNamedSearch() As DropDownList
            Dim ddl As New DropDownList()
            ddlNamedSearch = ddl
            ddl.ApplyStyleSheetSkin(Me)
            ddl.ID = "ddlNamedSearch"
            ddl.CssClass = "rforwtextbox"
            ddl.DataTextField = "QueryID"
            ddl.DataValueField = "RowID"
            ddl.AutoPostBack = True
            Return ddl
        End Function

        Private Function BuildBtnApply() As Button
            Dim btn As New Button()
            btnApply = btn
            btn.ApplyStyleSheetSkin(Me)
            btn.ID = "btnApply"
            btn.Text = "Apply Filter"
            btn.Enabled = False
            btn.Width = Unit.Pixel(80)
            btn.CssClass = "ValroRixText"
            Return btn
        End Function

        Private Function BuildBtnClear() As Button
            Dim btn As New Button()
            btnClear = btn
            btn.ApplyStyleSheetSkin(Me)
            btn.ID = "btnClear"
            btn.Text = "Clear Filter"
            btn.Enabled = False
            btn.Width = Unit.Pixel(80)
            btn.CssClass = "ValroRixText"
            Return btn
        End Function

        Private Function BuildSQLString() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            SQLString = hidden
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "SQLString"
            hidden.Name = "SQLString"
            Return hidden
        End Function
    End Class
End Namespace
