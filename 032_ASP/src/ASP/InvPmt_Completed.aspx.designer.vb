Option Strict On
Option Explicit On

Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class invoicepmt_invpmt_completed_aspx
    Inherits Global.InvPmt_Completed
    Implements System.Web.SessionState.IRequiresSessionState

    Private Shared pageInitialized As Boolean
    Private Shared fileDependencies As Object

    <DebuggerNonUserCode()>
    Public Sub New()
        Me.AppRelativeVirtualPath = "~/InvoicePmt/InvPmt_Completed.aspx"
        If Not pageInitialized Then
            Dim dependencies(1) As String
            dependencies(0) = "~/InvoicePmt/InvPmt_Completed.aspx"
            dependencies(1) = "~/InvoicePmt/InvPmt_Completed.aspx.vb"
            fileDependencies = GetWrappedFileDependencies(dependencies)
            pageInitialized = True
        End If
        Server.ScriptTimeout = 30000000
    End Sub

    ' The code-behind wires its events with Handles, as the other generated pages say.
    Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
        Get
            Return False
        End Get
    End Property

    <DebuggerNonUserCode()>
    Private Function BuildDocTypeLiteral() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & vbCrLf & vbCrLf &
            "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf &
            "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function BuildStyleSheetLink() As HtmlLink
        Dim link As New HtmlLink()
        link.Href = "../ValroRix.css"
        DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
        DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Return link
    End Function

    <DebuggerNonUserCode()>
    Private Function BuildTitle() As HtmlTitle
        Dim title As New HtmlTitle()
        Return title
    End Function

    <DebuggerNonUserCode()>
    Private Function BuildStyleLiteral() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            vbTab & "<style type=""text/css"">" & vbCrLf &
            vbTab & "  table td {border-width: 1px 1px 1px 1px;" & vbCrLf &
            vbTab & "            border-color: Black Black Black Black;" & vbCrLf &
            vbTab & "            border-style : none none none none;" & vbCrLf &
            " " & vbTab & "            padding: 3px 5px 3px 5px;  /* Top Right Bottom Left  */" & vbCrLf &
            " " & vbTab & "            color: Black;" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "text-align: left; " & vbCrLf &
            vbTab & "            }" & vbCrLf &
            "    .RevTdTopHdg    {border-style: solid solid solid solid;   /* Top Right Bottom Left  */" & vbCrLf &
            "                     color: white; background-color: black; " & vbCrLf &
            "                    }  " & vbCrLf &
            "    .RevTdTopLink   {color: yellow; padding-left:12px; text-align:right;}" & vbCrLf &
            vbTab & "  .RevTdProdQty   {width: 50px;  border-style: none  solid solid solid;}  /* Top Right Bottom Left  */" & vbCrLf &
            vbTab & "  .RevTdProdItem  {width: 400px; border-style: none  solid solid none; }" & vbCrLf &
            vbTab & "  .RevTdProdPrice {width: 50px;  border-style: none  solid solid none; text-align: right;}" & vbCrLf &
            vbTab & vbTab & ".RevTdContLbl   {width: 150px; border-style : none  solid solid solid; vertical-align: top;}" & vbCrLf &
            vbTab & vbTab & ".RevTdContData  {width: 350px; border-style : none  solid solid none; }" & vbCrLf &
            "    .RevDTOnlyRow   {vertical-align:top; }" & vbCrLf &
            vbCrLf &
            vbTab & vbTab & ".tblPromoCode {border-style: solid solid solid solid;}" & vbCrLf &
            vbTab & vbTab & ".cellPromoCode {border-style: none solid solid solid;}" & vbCrLf &
            vbTab & vbTab & ".contactButton " & vbTab & vbTab & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "margin-top: 5px; " & vbCrLf &
            vbTab & vbTab & vbTab & "margin-bottom: 5px;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".frmPTable  {" & vbCrLf &
            "   " & vbTab & vbTab & "padding: 3px 7px 2px 7px;" & vbCrLf &
            "   " & vbTab & vbTab & "border-style: none none none none;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".frmPItem { padding-left: 5px; padding-right: 5px;  text-align: left; width: 120px;}" & vbCrLf &
            vbTab & vbTab & ".frmPDescr { padding-left: 5px; padding-right: 5px; text-align: left; }" & vbCrLf &
            vbTab & vbTab & ".frmPCost { padding-left: 5px; padding-right: 5px;  text-align: right; }" & vbCrLf &
            vbTab & vbTab & vbCrLf &
            vbTab & vbTab & ".reviewWelcome" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "height: 50px;" & vbCrLf &
            vbTab & vbTab & vbTab & "text-align: center;" & vbCrLf &
            vbTab & vbTab & vbTab & "font-weight: bold;" & vbCrLf &
            vbTab & vbTab & vbTab & "font-size: 20pt;" & vbCrLf &
            vbTab & vbTab & vbTab & "color: #8CA9CF;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-left-style: solid;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-left-width: thin;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-left-color: #003366;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-right-style: solid;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-right-width: thin;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-right-color: #003366;" & vbCrLf &
            vbTab & vbTab & "  color : yellow;                  /* color is the font color */" & vbCrLf &
            vbTab & vbTab & "  background-color: blue;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".imageHeader" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "height: 60px;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".seperatorBar" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "height: 40px;" & vbCrLf &
            vbTab & vbTab & vbTab & "background-color: #003366;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbCrLf &
            vbTab & vbTab & ".loginHeader" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "text-align: center;" & vbCrLf &
            vbTab & vbTab & vbTab & "font-weight: bold;" & vbCrLf &
            vbTab & vbTab & vbTab & "font-size: 16pt;" & vbCrLf &
            vbTab & vbTab & vbTab & "color: #8CA9CF;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".tdLogin" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "width: 50%;" & vbCrLf &
            vbTab & vbTab & vbTab & "height: 211px;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-left-style: solid;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-left-width: thin;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-left-color: #003366;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".loginElements" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "margin-left: 10px;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".submitButton" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "border-color: #8CA9CF;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-style: ridge;" & vbCrLf &
            vbTab & vbTab & vbTab & "color: #003366;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".tdAside" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "width: 675px;" & vbCrLf &
            vbTab & vbTab & vbTab & "height: 211px;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-right-style: solid;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-right-width: thin;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-right-color: #003366;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".divAside" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "text-align: center;" & vbCrLf &
            vbTab & vbTab & vbTab & "height: 280px;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".tdSpacer" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "width: 30%;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".tdFooter" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "height: 82px;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-left-style: solid;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-left-width: thin;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-left-color: #003366;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-right-style: solid;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-right-width: thin;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-right-color: #003366;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-bottom-style: solid;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-bottom-width: thin;" & vbCrLf &
            vbTab & vbTab & vbTab & "border-bottom-color: #003366;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".divFooter" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "height: 68px;" & vbCrLf &
            vbTab & vbTab & vbTab & "text-align: center;" & vbCrLf &
            vbTab & vbTab & vbTab & "font-style: italic;" & vbCrLf &
            vbTab & vbTab & vbTab & "font-size: 10pt;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".link" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "font-style: normal;" & vbCrLf &
            vbTab & vbTab & vbTab & "font-size: 12pt;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & ".confirmationNumber" & vbCrLf &
            vbTab & vbTab & "{" & vbCrLf &
            vbTab & vbTab & vbTab & "font-style: italic;" & vbCrLf &
            vbTab & vbTab & "}" & vbCrLf &
            vbTab & vbTab & "</style>" & vbCrLf &
            vbCrLf &
            "  ")
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function BuildControlFinalStyle() As HtmlLink
        Dim link As New HtmlLink()
        FinalStyle = link
        link.ID = "FinalStyle"
        link.Href = ""
        DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
        DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Return link
    End Function

    <DebuggerNonUserCode()>
    Private Function BuildControlHead1() As HtmlHead
        Dim head As New HtmlHead("head")
        Head1 = head
        head.ID = "Head1"
        Dim parser As IParserAccessor = head
        parser.AddParsedSubObject(BuildStyleSheetLink())
        parser.AddParsedSubObject(BuildTitle())
        parser.AddParsedSubObject(BuildStyleLiteral())
        parser.AddParsedSubObject(BuildControlFinalStyle())
        Return head
    End Function

    <DebuggerNonUserCode()>
    Private Function BuildBodyStartLiteral() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "<body>" & vbCrLf & vbTab)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function BuildHeaderStartLiteral() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            vbTab & vbTab & "<div>" & vbCrLf &
            vbTab & vbTab & vbTab & "<table width=""100%"" cellspacing=""0"" cellpadding=""0"" border=""0"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr align=""center"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td class=""imageLoginHeader"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<center>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function BuildControlimgEvent() As Image
        Dim eventImage As New Image()
        imgEvent = eventImage
        eventImage.ApplyStyleSheetSkin(Me)
        eventImage.ID = "imgEvent"
        eventImage.Height = New Unit(70.0, UnitType.Pixel)
        eventImage.ImageUrl = "~/Events/Images/Login.GIF"
        eventImage.Width = New Unit(345.0, UnitType.Pixel)
        DirectCast(eventImage, IAttributeAccessor).SetAttribute("style", "text-align: center")
        Return eventImage
    End Function

    <DebuggerNonUserCode()>
    Private Function BuildWelcomeStartLiteral() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</center>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td class=""seperatorBar"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td class=""reviewWelcome"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function BuildControllblWelcome() As Label
        Dim welcomeLabel As New Label()
        lblWelcome = welcomeLabel
        welcomeLabel.ApplyStyleSheetSkin(Me)
        welcomeLabel.ID = "lblWelcome"
        welcomeLabel.Text = "Your invoices have been paid"
        Return welcomeLabel
    End Function

    <DebuggerNonUserCode()>
    Private Function BuildConfirmationStartLiteral() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & "</table>" & vbCrLf &
            vbTab & vbTab & vbTab & "<br />" & vbCrLf &
            vbTab & vbTab & vbTab & "<table width=""100%"" class=""tblFooter"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td width=""15%"">&nbsp;</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "  <td align=""center"" id=""Td2"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<center>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function BuildControllblConfirmationNumber() As Label
        Dim confirmationLabel As New Label()
        lblConfirmationNumber = confirmationLabel
        confirmationLabel.ApplyStyleSheetSkin(Me)
        confirmationLabel.ID = "lblConfirmationNumber"
        confirmationLabel.Height = New Unit(26.0, UnitType.Pixel)
        confirmationLabel.Text = "Confirmation number: xxxxxxx"
        confirmationLabel.Width = New Unit(402.0, UnitType.Pixel)
        confirmationLabel.CssClass = "confirmationNumber"
        Return confirmationLabel
    End Function

    <DebuggerNonUserCode()>
    Private Function BuildButtonStartLiteral() As LiteralControl
        Dim literal As New LiteralControl("          " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</center>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td width=""15%"" align=""right"">&nbsp</td>" & vbCrLf &
            "        </tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td width=""15%"">&nbsp;</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "  <td align=""center"" id=""Td1"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<center>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function BuildControlCmdGo() As Button
        Dim goButton As New Button()
        CmdGo = goButton
        goButton.ApplyStyleSheetSkin(Me)
        goButton.ID = "CmdGo"
        goButton.Height = New Unit(26.0, UnitType.Pixel)
        goButton.Text = "Return to portal home page -- (automatic redirection in 15 seconds...)"
        goButton.Width = New Unit(471.0, UnitType.Pixel)
        goButton.CssClass = "contactButton"
        Return goButton
    End Function

    <DebuggerNonUserCode()>
    Private Function BuildErrorStartLiteral() As LiteralControl
        Dim literal As New LiteralControl("          " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</center>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td width=""15%"" align=""right"">&nbsp" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
            "        </tr>" & vbCrLf &
            "      </table> " & vbTab & vbTab & vbCrLf &
            vbCrLf &
            vbTab & vbTab & vbTab & vbCrLf &
            vbTab & vbTab & vbTab & "<br />" & vbTab & vbTab & vbTab & vbCrLf &
            vbTab & vbTab & vbTab & "<center>" & vbCrLf &
            vbTab & vbTab & vbTab)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function BuildControllblErrMsg() As Label
        Dim errorLabel As New Label()
        lblErrMsg = errorLabel
        errorLabel.ApplyStyleSheetSkin(Me)
        errorLabel.ID = "lblErrMsg"
        errorLabel.Text = "Some Error Message"
        errorLabel.Visible = False
        Return errorLabel
    End Function

    <DebuggerNonUserCode()>
    Private Function BuildFooterLiteral() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & "</center>" & vbCrLf &
            vbCrLf &
            vbTab & vbTab & vbTab & "<br />" & vbTab & vbTab & vbTab & vbCrLf &
            vbTab & vbTab & vbTab & vbCrLf &
            vbTab & vbTab & vbTab & "<center>" & vbCrLf &
            vbTab & vbTab & vbTab & "<a href=""http://www.vendor-portal.example"" class=""link"">www.vendor-portal.example</a><br />" & vbCrLf &
            vbTab & vbTab & vbTab & "&copy;2002-<script type=""text/javascript"">document.write(new Date().getFullYear());</script> Example Vendor, Inc." & vbCrLf &
            vbTab & vbTab & vbTab & "</center>" & vbCrLf &
            vbTab & vbTab & "</div>" & vbCrLf &
            vbTab)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Function BuildControlform1() As HtmlForm
        Dim pageForm As New HtmlForm()
        form1 = pageForm
        pageForm.ID = "form1"
        Dim headerStart As LiteralControl = BuildHeaderStartLiteral()
        Dim parser As IParserAccessor = pageForm
        parser.AddParsedSubObject(headerStart)
        parser.AddParsedSubObject(BuildControlimgEvent())
        parser.AddParsedSubObject(BuildWelcomeStartLiteral())
        parser.AddParsedSubObject(BuildControllblWelcome())
        parser.AddParsedSubObject(BuildConfirmationStartLiteral())
        parser.AddParsedSubObject(BuildControllblConfirmationNumber())
        parser.AddParsedSubObject(BuildButtonStartLiteral())
        parser.AddParsedSubObject(BuildControlCmdGo())
        parser.AddParsedSubObject(BuildErrorStartLiteral())
        parser.AddParsedSubObject(BuildControllblErrMsg())
        parser.AddParsedSubObject(BuildFooterLiteral())
        Return pageForm
    End Function

    <DebuggerNonUserCode()>
    Private Function BuildPageEndLiteral() As LiteralControl
        Dim literal As New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
        Return literal
    End Function

    <DebuggerNonUserCode()>
    Private Sub BuildControlTree(ByVal ctrl As invoicepmt_invpmt_completed_aspx)
        InitializeCulture()
        Dim docType As LiteralControl = BuildDocTypeLiteral()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(docType)
        parser.AddParsedSubObject(BuildControlHead1())
        parser.AddParsedSubObject(BuildBodyStartLiteral())
        parser.AddParsedSubObject(BuildControlform1())
        parser.AddParsedSubObject(BuildPageEndLiteral())
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        BuildControlTree(Me)
        AddWrappedFileDependencies(fileDependencies)
        Request.ValidateInput()
    End Sub

    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return 1526375954
    End Function

    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
