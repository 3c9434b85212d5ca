Option Strict On
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class converttoinvoice_aspx
    Inherits Global.ConvertToInvoice

    Public Sub New()
        Me.AppRelativeVirtualPath = "~/ConvertToInvoice.aspx"
        Me.Server.ScriptTimeout = 30000000
    End Sub

    Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
        Get
            Return False
        End Get
    End Property

    Private Function BuildDocumentStartLiteral() As LiteralControl
        Return New LiteralControl(vbCrLf & vbCrLf &
            "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf &
            "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
    End Function

    Private Function BuildTitleText() As LiteralControl
        Return New LiteralControl("Rapid Add Groups/Categories")
    End Function

    Private Function BuildTitle() As HtmlTitle
        Dim pageTitle As New HtmlTitle()
        title = pageTitle
        pageTitle.ID = "title"
        CType(pageTitle, IParserAccessor).AddParsedSubObject(BuildTitleText())
        Return pageTitle
    End Function

    Private Function BuildMeta(content As String, name As String) As HtmlMeta
        Dim meta As New HtmlMeta()
        meta.Content = content
        meta.Name = name
        Return meta
    End Function

    Private Function BuildStyleSheetLink() As HtmlLink
        Dim link As New HtmlLink()
        CType(link, IAttributeAccessor).SetAttribute("title", "ElriVia")
        link.Href = "ValroRix.css"
        CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
        CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Return link
    End Function

    Private Function BuildStyleLiteral() As LiteralControl
        Return New LiteralControl(vbCrLf &
            "    <style type=""text/css"">" & vbCrLf &
            "        .rforwtext" & vbCrLf &
            "        {" & vbCrLf &
            "            margin-left: 5px;" & vbCrLf &
            "            margin-right: 5px;" & vbCrLf &
            "        }" & vbCrLf &
            "    </style>" & vbCrLf)
    End Function

    Private Function BuildHead() As HtmlHead
        Dim head As New HtmlHead("head")
        Head1 = head
        head.ID = "Head1"
        Dim parser As IParserAccessor = head
        parser.AddParsedSubObject(BuildTitle())
        parser.AddParsedSubObject(BuildMeta("Microsoft Visual Studio .NET 7.1", "GENERATOR"))
        parser.AddParsedSubObject(BuildMeta("Visual Basic .NET 7.1", "CODE_LANGUAGE"))
        parser.AddParsedSubObject(BuildMeta("JavaScript", "vs_defaultClientScript"))
        parser.AddParsedSubObject(BuildMeta("http://schemas.microsoft.com/intellisense/ie5", "vs_targetSchema"))
        parser.AddParsedSubObject(BuildStyleSheetLink())
        parser.AddParsedSubObject(BuildStyleLiteral())
        Return head
    End Function

    Private Function BuildScriptLiteral() As LiteralControl
        Return New LiteralControl(vbCrLf &
            "<body>" & vbCrLf & vbCrLf &
            "    <script type=""text/javascript"">" & vbCrLf &
            "        function ConvertSalesOppPrompt() {" & vbCrLf &
            "            var message = ""Would you like the system to automatically Convert the Linked Sales Opportunity to a Project?\r\n\r\n""" & vbCrLf &
            vbTab & vbTab & "            + ""WARNING: This option will eliminate the Sales Opportunity record and automatically Convert it to a Project with the same Code and all linked data.\r\n\r\n""" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "+ ""NOTE: If you want to keep the Sales Opportunity record, for audit purposes or reporting on completed/closed Sales Opportunities, """ & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "+ ""click 'Cancel' for this option and Manually add the Project record."";" & vbCrLf &
            "            var convertSalesOpp = window.confirm(message);" & vbCrLf &
            "            document.getElementById('hfConvertSalesOpp').value = convertSalesOpp;" & vbCrLf &
            "        }" & vbCrLf &
            "    </script>" & vbCrLf & vbCrLf &
            "    ")
    End Function

    Private Function BuildDivStartLiteral() As LiteralControl
        Return New LiteralControl(vbCrLf & "        <div>" & vbCrLf & "            ")
    End Function

    Private Function BuildConvertSalesOppField() As HiddenField
        Dim field As New HiddenField()
        hfConvertSalesOpp = field
        field.ID = "hfConvertSalesOpp"
        field.Value = "false"
        field.EnableViewState = False
        Return field
    End Function

    Private Function BuildTableStartLiteral() As LiteralControl
        Return New LiteralControl(vbCrLf &
            "            <table cellspacing=""0"" cellpadding=""0"" width=""100%"" align=""center"" border=""0"">" & vbCrLf &
            "                <tr>" & vbCrLf &
            "                    <td align=""center"">" & vbCrLf &
            "                        <b>Convert Quote to Invoice</b>" & vbCrLf &
            "                    </td>" & vbCrLf &
            "                </tr>" & vbCrLf &
            "                <tr>" & vbCrLf &
            "                    <td>" & vbCrLf &
            "                        &nbsp;" & vbCrLf &
            "                    </td>" & vbCrLf &
            "                </tr>" & vbCrLf &
            "                <tr>" & vbCrLf &
            "                    <td align=""center"">" & vbCrLf &
            "                        ")
    End Function

    Private Function BuildMessageLabel() As Label
        Dim messageLabel As New Label()
        lblMsg = messageLabel
        messageLabel.ApplyStyleSheetSkin(Me)
        messageLabel.ID = "lblMsg"
        messageLabel.Visible = True
        messageLabel.Font.Size = FontUnit.Smaller
        messageLabel.ForeColor = System.Drawing.Color.Red
        messageLabel.Width = New Unit(100.0, UnitType.Percentage)
        messageLabel.Font.Bold = True
        Return messageLabel
    End Function

    Private Function BuildButtonRowLiteral() As LiteralControl
        Return New LiteralControl(vbCrLf &
            "                    </td>" & vbCrLf &
            "                </tr>" & vbCrLf &
            "                <tr>" & vbCrLf &
            "                    <td>" & vbCrLf &
            "                        &nbsp;" & vbCrLf &
            "                    </td>" & vbCrLf &
            "                </tr>" & vbCrLf &
            "                <tr>" & vbCrLf &
            "                    <td align=""center"">" & vbCrLf &
            "                        ")
    End Function

    Private Function BuildIndentLiteral() As LiteralControl
        Return New LiteralControl(vbCrLf & "                        ")
    End Function

    Private Function BuildConvertButton() As Button
        Dim button As New Button()
        btnConvert = button
        button.ApplyStyleSheetSkin(Me)
        button.ID = "btnConvert"
        button.Text = "OK"
        button.Width = New Unit(100.0, UnitType.Pixel)
        button.CssClass = "rforwtext"
        Return button
    End Function

    Private Function BuildSpaceLiteral() As LiteralControl
        Return New LiteralControl("&nbsp;" & vbCrLf & "                        ")
    End Function

    Private Function BuildCancelButton() As Button
        Dim button As New Button()
        btnCancel = button
        button.ApplyStyleSheetSkin(Me)
        button.ID = "btnCancel"
        button.CssClass = "rforwtext"
        button.Text = "Cancel"
        button.Width = New Unit(100.0, UnitType.Pixel)
        Return button
    End Function

    Private Function BuildGoToInvoiceButton() As Button
        Dim button As New Button()
        btnGoToInvoice = button
        button.ApplyStyleSheetSkin(Me)
        button.ID = "btnGoToInvoice"
        button.CssClass = "rforwtext"
        button.Text = "Go To Invoice"
        button.Width = New Unit(100.0, UnitType.Pixel)
        button.Visible = False
        Return button
    End Function

    Private Function BuildTableEndLiteral() As LiteralControl
        Return New LiteralControl("&nbsp;" & vbCrLf &
            "                    </td>" & vbCrLf &
            "                </tr>" & vbCrLf &
            "            </table>" & vbCrLf &
            "        </div>" & vbCrLf &
            "    ")
    End Function

    Private Function BuildForm() As HtmlForm
        Dim pageForm As New HtmlForm()
        form1 = pageForm
        pageForm.ID = "form1"
        Dim parser As IParserAccessor = pageForm
        parser.AddParsedSubObject(BuildDivStartLiteral())
        parser.AddParsedSubObject(BuildConvertSalesOppField())
        parser.AddParsedSubObject(BuildTableStartLiteral())
        parser.AddParsedSubObject(BuildMessageLabel())
        parser.AddParsedSubObject(BuildButtonRowLiteral())
        parser.AddParsedSubObject(BuildIndentLiteral())
        parser.AddParsedSubObject(BuildConvertButton())
        parser.AddParsedSubObject(BuildSpaceLiteral())
        parser.AddParsedSubObject(BuildCancelButton())
        parser.AddParsedSubObject(BuildSpaceLiteral())
        parser.AddParsedSubObject(BuildGoToInvoiceButton())
        parser.AddParsedSubObject(BuildTableEndLiteral())
        Return pageForm
    End Function

    Private Function BuildDocumentEndLiteral() As LiteralControl
        Return New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
    End Function

    Private Sub BuildControlTree(ctrl As converttoinvoice_aspx)
        Me.InitializeCulture()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(BuildDocumentStartLiteral())
        parser.AddParsedSubObject(BuildHead())
        parser.AddParsedSubObject(BuildScriptLiteral())
        parser.AddParsedSubObject(BuildForm())
        parser.AddParsedSubObject(BuildDocumentEndLiteral())
    End Sub

    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        BuildControlTree(Me)
        Me.Request.ValidateInput()
    End Sub

    Public Overrides Function GetTypeHashCode() As Integer
        Return 1751997589
    End Function

    Public Overrides Sub ProcessRequest(context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
