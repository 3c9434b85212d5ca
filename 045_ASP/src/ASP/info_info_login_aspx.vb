' Builds, in code, the full control tree for a login page: document head, a layout table, user
' name, password and new-password fields, a message label, a login button, a contact aside and a
' footer. FrameworkInitialize calls BuildControlTree, which appends the document start, head, body
' start, form and document end to the page in that order, and BuildForm1 appends its own pieces
' the same way. Literal fragments open tags that later fragments close, so the markup is
' well-formed only while every piece keeps its place in the sequence. Each builder for a named
' control also stores the control in a member such as lblWelcome, TXTUSERID or CmdLogin, so page
' code can read input and set text. The aside div skips normal child rendering and uses render
' delegates that write its table around the mail anchor.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP

    ''' <summary>
    ''' The builders below assign controls to members such as lblWelcome, TXTPASSWORD and CmdLogin
    ''' that this class does not declare itself.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class info_info_login_aspx
        Inherits Global.Info_Login

        ''' <summary>
        ''' AppRelativeVirtualPath tells the framework where the page lives, and ASP.NET uses it to
        ''' resolve relative URLs on server controls, such as the stylesheet link's Href, against
        ''' the ~/Info/ folder.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/Info/Info_Login.aspx"
            ' ScriptTimeout is measured in seconds, so 30000000 lets a request run about 347 days
            ' (30000000 / 86400) before ASP.NET ends it; the setting has effect only when debug
            ' compilation is off.
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off wiring of Page_Load-style methods by name, so a page event
        ''' handler runs only if it is attached explicitly, for example with Handles.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Gives every markup fragment its indentation: a CRLF followed by the given number of tab
        ''' characters, e.g. NewLine(3) is CRLF plus three tabs, five characters in all. NewLine(0)
        ''' yields only CRLF, and a negative count makes the String constructor throw
        ''' ArgumentOutOfRangeException.
        ''' </summary>
        Private Shared Function NewLine(tabs As Integer) As String
            Return vbCrLf & New String(ControlChars.Tab, tabs)
        End Function

        ''' <summary>
        ''' First output of the response: two line breaks, the XHTML 1.0 Transitional doctype and
        ''' the opening html element, which stays open until BuildDocumentEnd writes its closing
        ''' tag.
        ''' </summary>
        Private Function BuildDocumentStart() As LiteralControl
            Return New LiteralControl(vbCrLf & vbCrLf &
                "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf &
                "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
        End Function

        Private Function BuildStyleSheetLink() As HtmlLink
            Dim link As New HtmlLink()
            ' "../ValroRix.css" points one folder above the page, to a file at the application root.
            link.Href = "../ValroRix.css"
            ' HtmlLink has no typed properties for these, so they are set through
            ' IAttributeAccessor and render as plain attributes on the link tag.
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            Return link
        End Function

        ''' <summary>
        ''' No text is set here; because this HtmlTitle sits inside the server head, it is the
        ''' element that Page.Title writes to.
        ''' </summary>
        Private Function BuildTitle() As HtmlTitle
            Dim title As New HtmlTitle()
            Return title
        End Function

        ''' <summary>
        ''' Inline rules for the classes used by name in the markup fragments and CssClass settings
        ''' below, such as imageHeader, seperatorBar, tdLogin and loginElements; renaming a class
        ''' here means renaming it where it is used, or those elements lose their styling. The
        ''' NewLine depths only indent the emitted CSS.
        ''' </summary>
        Private Function BuildStyleBlock() As LiteralControl
            Dim text As String =
                NewLine(1) & "<style type=""text/css"">" &
                NewLine(2) & ".imageHeader" & NewLine(2) & "{" &
                NewLine(3) & "height: 60px;" &
                NewLine(2) & "}" &
                NewLine(2) & ".seperatorBar" & NewLine(2) & "{" &
                NewLine(3) & "height: 40px;" &
                NewLine(3) & "background-color: #003366;" &
                NewLine(2) & "}" &
                NewLine(2) & ".tdWelcome" & NewLine(2) & "{" &
                NewLine(3) & "height: 50px;" &
                NewLine(3) & "text-align: center;" &
                NewLine(3) & "font-weight: bold;" &
                NewLine(3) & "font-size: 20pt;" &
                NewLine(3) & "color: #8CA9CF;" &
                NewLine(3) & "border-left-style: solid;" &
                NewLine(3) & "border-left-width: thin;" &
                NewLine(3) & "border-left-color: #003366;" &
                NewLine(3) & "border-right-style: solid;" &
                NewLine(3) & "border-right-width: thin;" &
                NewLine(3) & "border-right-color: #003366;" &
                NewLine(2) & "}" &
                NewLine(2) & ".divLogin" & NewLine(2) & "{" &
                NewLine(3) & "background-color: #DFE4E8;" &
                NewLine(3) & "height: 280px;" &
                NewLine(2) & "}" &
                NewLine(2) & ".divLoginHeader" & NewLine(2) & "{" &
                NewLine(3) & "text-align: center;" &
                NewLine(2) & "}" &
                NewLine(2) & ".loginHeader" & NewLine(2) & "{" &
                NewLine(3) & "text-align: center;" &
                NewLine(3) & "font-weight: bold;" &
                NewLine(3) & "font-size: 16pt;" &
                NewLine(3) & "color: #8CA9CF;" &
                NewLine(2) & "}" &
                NewLine(2) & ".tdLogin" & NewLine(2) & "{" &
                NewLine(3) & "width: 50%;" &
                NewLine(3) & "height: 211px;" &
                NewLine(3) & "border-left-style: solid;" &
                NewLine(3) & "border-left-width: thin;" &
                NewLine(3) & "border-left-color: #003366;" &
                NewLine(2) & "}" &
                NewLine(2) & ".loginElements" & NewLine(2) & "{" &
                NewLine(3) & "margin-left: 10px;" &
                NewLine(2) & "}" &
                NewLine(2) & ".submitButton" & NewLine(2) & "{" &
                NewLine(3) & "border-color: #8CA9CF;" &
                NewLine(3) & "border-style: ridge;" &
                NewLine(3) & "color: #003366;" &
                NewLine(2) & "}" &
                NewLine(2) & ".tdAside" & NewLine(2) & "{" &
                NewLine(3) & "width: 675px;" &
                NewLine(3) & "height: 211px;" &
                NewLine(3) & "border-right-style: solid;" &
                NewLine(3) & "border-right-width: thin;" &
                NewLine(3) & "border-right-color: #003366;" &
                NewLine(2) & "}" &
                NewLine(2) & ".divAside" & NewLine(2) & "{" &
                NewLine(3) & "text-align: center;" &
                NewLine(3) & "height: 280px;" &
                NewLine(2) & "}" &
                NewLine(2) & ".tdSpacer" & NewLine(2) & "{" &
                NewLine(3) & "width: 30%;" &
                NewLine(2) & "}" &
                NewLine(2) & ".tdAsideHeader" & NewLine(2) & "{" &
                NewLine(3) & "width: 70%;" &
                NewLine(3) & "text-align: center;" &
                NewLine(3) & "font-weight: bold;" &
                NewLine(3) & "font-size: 16pt;" &
                NewLine(3) & "color: #8CA9CF;" &
                NewLine(2) & "}" &
                NewLine(2) & ".tdAsideBody" & NewLine(2) & "{" &
                NewLine(3) & "height: 93px;" &
                NewLine(3) & "text-align: center;" &
                NewLine(3) & "width: 70%;" &
                NewLine(2) & "}" &
                NewLine(2) & ".tdAsideFooter" & NewLine(2) & "{" &
                NewLine(3) & "height: 93px;" &
                NewLine(3) & "width: 70%;" &
                NewLine(3) & "text-align: center;" &
                NewLine(3) & "font-weight: bold;" &
                NewLine(3) & "font-size: 10pt;" &
                NewLine(3) & "color: #8CA9CF;" &
                NewLine(2) & "}" &
                NewLine(2) & ".tdFooter" & NewLine(2) & "{" &
                NewLine(3) & "height: 82px;" &
                NewLine(3) & "border-left-style: solid;" &
                NewLine(3) & "border-left-width: thin;" &
                NewLine(3) & "border-left-color: #003366;" &
                NewLine(3) & "border-right-style: solid;" &
                NewLine(3) & "border-right-width: thin;" &
                NewLine(3) & "border-right-color: #003366;" &
                NewLine(3) & "border-bottom-style: solid;" &
                NewLine(3) & "border-bottom-width: thin;" &
                NewLine(3) & "border-bottom-color: #003366;" &
                NewLine(2) & "}" &
                NewLine(2) & ".divFooter" & NewLine(2) & "{" &
                NewLine(3) & "height: 68px;" &
                NewLine(3) & "text-align: center;" &
                NewLine(3) & "font-style: italic;" &
                NewLine(3) & "font-size: 10pt;" &
                NewLine(2) & "}" &
                NewLine(2) & ".link" & NewLine(2) & "{" &
                NewLine(3) & "font-style: normal;" &
                NewLine(3) & "font-size: 12pt;" &
                NewLine(2) & "}" &
                NewLine(1) & "</style>" & vbCrLf
            Return New LiteralControl(text)
        End Function

        ''' <summary>
        ''' The order of the AddParsedSubObject calls is the order in which the link, the title and
        ''' the style block render, so the inline rules come after the linked file and win over
        ''' rules of equal specificity from it.
        ''' </summary>
        Private Function BuildHead() As HtmlHead
            Dim head As New HtmlHead("head")
            Dim link As HtmlLink = BuildStyleSheetLink()
            Dim title As HtmlTitle
            Dim style As LiteralControl
            ' AddParsedSubObject appends to the head's Controls collection; every container in
            ' this class is filled the same way.
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(link)
            title = BuildTitle()
            parser.AddParsedSubObject(title)
            style = BuildStyleBlock()
            parser.AddParsedSubObject(style)
            Return head
        End Function

        ''' <summary>
        ''' Opens body; it stays open through the whole form and is closed only by BuildDocumentEnd.
        ''' </summary>
        Private Function BuildBodyStart() As LiteralControl
            Return New LiteralControl(vbCrLf & "<body>" & NewLine(1))
        End Function

        ''' <summary>
        ''' Opens the outer div and a borderless full-width table, writes the banner row and the
        ''' colored separator row, and leaves the welcome cell open; lblWelcome is appended right
        ''' after, and BuildLoginCellStart closes that cell and its row.
        ''' </summary>
        Private Function BuildHeaderRows() As LiteralControl
            Return New LiteralControl(
                NewLine(2) & "<div>" &
                NewLine(3) & "<table width=""100%"" cellspacing=""0"" cellpadding=""0"" border=""0"">" &
                NewLine(4) & "<tr>" &
                NewLine(5) & "<td class=""imageHeader"" colspan=""2"">" &
                NewLine(6) & "<img alt=""Results"" src=""Images/Splash.GIF"" style=""width: 300px; height: 70px"" />" &
                NewLine(5) & "</td>" &
                NewLine(4) & "</tr>" &
                NewLine(4) & "<tr>" &
                NewLine(5) & "<td class=""seperatorBar"" colspan=""2"">" &
                NewLine(5) & "</td>" &
                NewLine(4) & "</tr>" &
                NewLine(4) & "<tr>" &
                NewLine(5) & "<td class=""tdWelcome"" colspan=""2"">" &
                NewLine(6))
        End Function

        ''' <summary>
        ''' The welcome label gets no text here, so its cell renders empty unless page code sets
        ''' lblWelcome.Text later in the lifecycle.
        ''' </summary>
        Private Function BuildLblWelcome() As Label
            Dim label As New Label()
            lblWelcome = label
            ' The skin is applied before the ID and other properties are set, so values assigned
            ' afterwards override what the page's stylesheet theme supplies; with no stylesheet
            ' theme the call changes nothing. Every control builder below keeps this order.
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblWelcome"
            Return label
        End Function

        ''' <summary>
        ''' Closes the welcome cell and row, starts the next row with the left login cell, and opens
        ''' divLogin and divLoginHeader; only the header div is closed, by BuildLoginHeaderEnd after
        ''' lblLogin.
        ''' </summary>
        Private Function BuildLoginCellStart() As LiteralControl
            Return New LiteralControl(
                NewLine(5) & "</td>" &
                NewLine(4) & "</tr>" &
                NewLine(4) & "<tr>" &
                NewLine(5) & "<td class=""tdLogin"">" &
                NewLine(6) & "<div class=""divLogin"">" &
                NewLine(7) & "<div class=""divLoginHeader"">" &
                NewLine(8))
        End Function

        ''' <summary>
        ''' Panel heading; the loginHeader class centers it and makes it bold, 16pt and light blue.
        ''' </summary>
        Private Function BuildLblLogin() As Label
            Dim label As New Label()
            lblLogin = label
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblLogin"
            label.Text = "User Login"
            label.CssClass = "loginHeader"
            Return label
        End Function

        ''' <summary>
        ''' Closes only divLoginHeader; divLogin stays open around all the input fields until
        ''' BuildAsideCellStart closes it.
        ''' </summary>
        Private Function BuildLoginHeaderEnd() As LiteralControl
            Return New LiteralControl(
                NewLine(7) & "</div>" &
                NewLine(7) & "<br />" &
                NewLine(7))
        End Function

        ''' <summary>
        ''' Caption for the user name box; like the other field controls it uses loginElements,
        ''' which indents it 10px from the cell edge.
        ''' </summary>
        Private Function BuildLblUser() As Label
            Dim label As New Label()
            lblUser = label
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblUser"
            label.Text = "User Name:"
            label.CssClass = "loginElements"
            Return label
        End Function

        Private Function BuildBreakAfterUserLabel() As LiteralControl
            Return New LiteralControl(NewLine(7) & "<br />" & NewLine(7))
        End Function

        ''' <summary>
        ''' Single-line box kept in TXTUSERID so page code can read the typed user name after a
        ''' postback.
        ''' </summary>
        Private Function BuildTxtUserId() As TextBox
            Dim textBox As New TextBox()
            TXTUSERID = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.TextMode = TextBoxMode.SingleLine
            textBox.ID = "TXTUSERID"
            ' TabIndex 1, 2 and 3 on the user id, password and new-password boxes fix their
            ' keyboard order; the button has no tab index, so the browser reaches it only after
            ' those three.
            textBox.TabIndex = 1S
            ' All three text boxes are 175 pixels wide, so the fields line up under their
            ' captions.
            textBox.Width = New Unit(175.0R, UnitType.Pixel)
            textBox.CssClass = "loginElements"
            Return textBox
        End Function

        Private Function BuildBreaksAfterUserId() As LiteralControl
            Return New LiteralControl(NewLine(7) & "<br />" & NewLine(7) & "<br />" & NewLine(7))
        End Function

        Private Function BuildLblPassword() As Label
            Dim label As New Label()
            lblPassword = label
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblPassword"
            label.Text = "Password:"
            label.CssClass = "loginElements"
            Return label
        End Function

        Private Function BuildBreakAfterPasswordLabel() As LiteralControl
            Return New LiteralControl(NewLine(7) & "<br />" & NewLine(7))
        End Function

        Private Function BuildTxtPassword() As TextBox
            Dim textBox As New TextBox()
            TXTPASSWORD = textBox
            textBox.ApplyStyleSheetSkin(Me)
            ' Password mode renders an input of type password, which masks typing and is not
            ' refilled with the posted value when the page is sent back after a postback.
            textBox.TextMode = TextBoxMode.Password
            textBox.ID = "TXTPASSWORD"
            textBox.TabIndex = 2S
            textBox.Width = New Unit(175.0R, UnitType.Pixel)
            textBox.CssClass = "loginElements"
            Return textBox
        End Function

        Private Function BuildBreakAfterPassword() As LiteralControl
            Return New LiteralControl(NewLine(7) & "<br />" & NewLine(7))
        End Function

        ''' <summary>
        ''' This fragment and BuildNewPasswordEnd sit inside the newPassword div, so they indent one
        ''' level deeper than the fields around it.
        ''' </summary>
        Private Function BuildNewPasswordStart() As LiteralControl
            Return New LiteralControl(NewLine(8))
        End Function

        Private Function BuildLblNewPassword() As Label
            Dim label As New Label()
            lblNewPassword = label
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblNewPassword"
            label.Text = "New Password:"
            label.CssClass = "loginElements"
            Return label
        End Function

        Private Function BuildBreakAfterNewPasswordLabel() As LiteralControl
            Return New LiteralControl(NewLine(8) & "<br />" & NewLine(8))
        End Function

        ''' <summary>
        ''' Second password box, kept in TXTNEWPASSWORD and masked the same way as TXTPASSWORD.
        ''' </summary>
        Private Function BuildTxtNewPassword() As TextBox
            Dim textBox As New TextBox()
            TXTNEWPASSWORD = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.TextMode = TextBoxMode.Password
            textBox.ID = "TXTNEWPASSWORD"
            textBox.TabIndex = 3S
            textBox.Width = New Unit(175.0R, UnitType.Pixel)
            textBox.CssClass = "loginElements"
            Return textBox
        End Function

        ''' <summary>
        ''' Ends the group with a line break and steps the indent back out before the div's closing
        ''' tag is written.
        ''' </summary>
        Private Function BuildNewPasswordEnd() As LiteralControl
            Return New LiteralControl(NewLine(8) & "<br />" & NewLine(7))
        End Function

        ''' <summary>
        ''' Wraps the new-password caption and box in a server div with ID newPassword, kept in the
        ''' newPassword member, so code can address both as one control, for example to show or hide
        ''' them together; the children render in the order they are added below.
        ''' </summary>
        Private Function BuildNewPassword() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            newPassword = div
            div.ID = "newPassword"
            Dim start As LiteralControl = BuildNewPasswordStart()
            Dim label As Label
            Dim breakLiteral As LiteralControl
            Dim textBox As TextBox
            Dim ending As LiteralControl
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(start)
            label = BuildLblNewPassword()
            parser.AddParsedSubObject(label)
            breakLiteral = BuildBreakAfterNewPasswordLabel()
            parser.AddParsedSubObject(breakLiteral)
            textBox = BuildTxtNewPassword()
            parser.AddParsedSubObject(textBox)
            ending = BuildNewPasswordEnd()
            parser.AddParsedSubObject(ending)
            Return div
        End Function

        Private Function BuildBreakAfterNewPassword() As LiteralControl
            Return New LiteralControl(NewLine(7) & "<br />" & NewLine(7))
        End Function

        ''' <summary>
        ''' Status line placed between the fields and the button, kept in lblMsg so page code can
        ''' fill it.
        ''' </summary>
        Private Function BuildLblMsg() As Label
            Dim label As New Label()
            lblMsg = label
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblMsg"
            label.Text = ""
            label.CssClass = "loginElements"
            Return label
        End Function

        Private Function BuildBreaksAfterMessage() As LiteralControl
            Return New LiteralControl(NewLine(7) & "<br />" & NewLine(7) & "<br />" & NewLine(7))
        End Function

        ''' <summary>
        ''' Button renders as a submit input, so clicking it posts form1 back to this page, where
        ''' any Click handler attached to CmdLogin runs; its size is fixed at 126 by 26 pixels.
        ''' </summary>
        Private Function BuildCmdLogin() As Button
            Dim button As New Button()
            CmdLogin = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "CmdLogin"
            button.Height = New Unit(26.0R, UnitType.Pixel)
            button.Text = "Login"
            button.Width = New Unit(126.0R, UnitType.Pixel)
            button.CssClass = "loginElements"
            Return button
        End Function

        ''' <summary>
        ''' Adds a last break, closes divLogin and the login cell, and opens the right-hand tdAside
        ''' cell that divAside fills; BuildFooterCellStart closes that cell.
        ''' </summary>
        Private Function BuildAsideCellStart() As LiteralControl
            Return New LiteralControl(
                NewLine(7) & "<br />" &
                NewLine(6) & "</div>" &
                NewLine(5) & "</td>" &
                NewLine(5) & "<td class=""tdAside"">" &
                NewLine(6))
        End Function

        ''' <summary>
        ''' Anchor kept in mailTo; its content comes from RenderMailTo, and it appears on the page
        ''' only because RenderDivAside renders it.
        ''' </summary>
        Private Function BuildMailTo() As HtmlAnchor
            Dim anchor As New HtmlAnchor()
            mailTo = anchor
            anchor.ID = "mailTo"
            ' With a render delegate set, the anchor still writes its own opening and closing a
            ' tags, but the delegate writes everything between them.
            anchor.SetRenderMethodDelegate(New RenderMethod(AddressOf RenderMailTo))
            Return anchor
        End Function

        ''' <summary>
        ''' Writes the value of INFO_LOGIN_EMAIL as the anchor's inner text; parameterContainer, the
        ''' anchor itself, is not needed.
        ''' </summary>
        Private Sub RenderMailTo(writer As HtmlTextWriter, parameterContainer As Control)
            writer.Write(INFO_LOGIN_EMAIL)
        End Sub

        ''' <summary>
        ''' Right-hand aside: a server div whose only child is the mail anchor, with its contents
        ''' written by RenderDivAside rather than by normal child rendering.
        ''' </summary>
        Private Function BuildDivAside() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            divAside = div
            ' HtmlGenericControl has no CssClass property, so the class is set through
            ' IAttributeAccessor and renders as the class attribute.
            CType(div, IAttributeAccessor).SetAttribute("class", "divAside")
            div.ID = "divAside"
            Dim anchor As HtmlAnchor = BuildMailTo()
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(anchor)
            ' Once a delegate is set, the div no longer renders its children by itself;
            ' RenderDivAside must render each child it wants shown, which here is only
            ' Controls(0).
            div.SetRenderMethodDelegate(New RenderMethod(AddressOf RenderDivAside))
            Return div
        End Function

        ''' <summary>
        ''' Writes a three-column table whose outer cells hold only a nonbreaking space, so the
        ''' middle column, 70% wide and centered, carries the content: a heading row, a contact row
        ''' with INFO_LOGIN_PHONE and the mail anchor, and a footer row.
        ''' </summary>
        Private Sub RenderDivAside(writer As HtmlTextWriter, parameterContainer As Control)
            writer.Write(
                NewLine(7) & "<table width=""100%"">" &
                NewLine(8) & "<tr>" &
                NewLine(9) & "<td>" &
                NewLine(10) & "&nbsp;" &
                NewLine(9) & "</td>" &
                NewLine(9) & "<td class=""tdAsideHeader"">" &
                NewLine(10) & "Forgot your Password?" &
                NewLine(9) & "</td>" &
                NewLine(9) & "<td>" &
                NewLine(10) & "&nbsp;" &
                NewLine(9) & "</td>" &
                NewLine(8) & "</tr>" &
                NewLine(8) & "<tr>" &
                NewLine(9) & "<td>" &
                NewLine(10) & "&nbsp;" &
                NewLine(9) & "</td>" &
                NewLine(9) & "<td class=""tdAsideBody"">" &
                NewLine(10))
            ' The phone value goes right after the body cell opens and before the " or email"
            ' text, so it reads as the first contact option.
            writer.Write(INFO_LOGIN_PHONE)
            writer.Write(" or email" & NewLine(10) & "<br />" & NewLine(10))
            ' Controls(0) is the mailTo anchor added in BuildDivAside; a child inserted before it
            ' would render here instead, and the anchor would not appear at all.
            parameterContainer.Controls(0).RenderControl(writer)
            writer.Write(
                NewLine(9) & "</td>" &
                NewLine(8) & "</tr>" &
                NewLine(8) & "<tr>" &
                NewLine(9) & "<td>" &
                NewLine(10) & "&nbsp;" &
                NewLine(9) & "</td>" &
                NewLine(9) & "<td class=""tdAsideFooter"">" &
                NewLine(10) & "Results<sup>&reg;</sup> for the web version:<br />" &
                NewLine(10))
            ' Fixed text written as the second line of the aside footer cell, below the heading
            ' line with the registered mark.
            writer.Write("20.0.0.179")
            ' Closes the footer cell, row and table, then adds a break; the enclosing tdAside cell
            ' is closed afterwards by BuildFooterCellStart.
            writer.Write(
                NewLine(9) & "</td>" &
                NewLine(8) & "</tr>" &
                NewLine(7) & "</table>" &
                NewLine(7) & "<br />" &
                NewLine(6))
        End Sub

        ''' <summary>
        ''' Closes the aside cell and the two-cell row, then opens a footer cell spanning both
        ''' columns, which BuildFormEnd closes.
        ''' </summary>
        Private Function BuildFooterCellStart() As LiteralControl
            Return New LiteralControl(
                NewLine(5) & "</td>" &
                NewLine(4) & "</tr>" &
                NewLine(4) & "<tr>" &
                NewLine(5) & "<td class=""tdFooter"" colspan=""2"">" &
                NewLine(6))
        End Function

        Private Function BuildFooterText() As LiteralControl
            Return New LiteralControl(
                NewLine(7) & "<a href=""http://www.vendor-web.example"" class=""link"">www.vendor-web.example</a><br />" &
                NewLine(7) & "&copy;2002-<script type=""text/javascript"">document.write(new Date().getFullYear());</script> Example Vendor Co.")
        End Function

        ''' <summary>
        ''' Footer wrapper div; unlike the other server divs it has no ID and is kept in no member,
        ''' so nothing else refers to it.
        ''' </summary>
        Private Function BuildFooterDiv() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            CType(div, IAttributeAccessor).SetAttribute("class", "divFooter")
            Dim footerText As LiteralControl = BuildFooterText()
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(footerText)
            Return div
        End Function

        ''' <summary>
        ''' Closes the footer cell, its row, the layout table and the outer div opened by
        ''' BuildHeaderRows; after this only the form's own closing tag follows.
        ''' </summary>
        Private Function BuildFormEnd() As LiteralControl
            Return New LiteralControl(
                NewLine(5) & "</td>" &
                NewLine(4) & "</tr>" &
                NewLine(3) & "</table>" &
                NewLine(2) & "</div>" &
                NewLine(1))
        End Function

        ''' <summary>
        ''' Builds form1, the single server form holding every field and the button, so they all
        ''' post back together. Children are appended strictly in render order, and since fragments
        ''' open tags that later fragments close, moving, dropping or inserting a step between two
        ''' fragments leaves the table markup broken.
        ''' </summary>
        Private Function BuildForm1() As HtmlForm
            Dim form As New HtmlForm()
            form1 = form
            form.ID = "form1"
            Dim headerRows As LiteralControl = BuildHeaderRows()
            Dim passwordLabel As Label
            Dim breakAfterPasswordLabel As LiteralControl
            Dim passwordBox As TextBox
            Dim breakAfterPassword As LiteralControl
            Dim newPasswordDiv As HtmlGenericControl
            Dim breakAfterNewPassword As LiteralControl
            Dim messageLabel As Label
            Dim breaksAfterMessage As LiteralControl
            Dim loginButton As Button
            Dim asideCellStart As LiteralControl
            Dim welcomeLabel As Label
            Dim asideDiv As HtmlGenericControl
            Dim footerCellStart As LiteralControl
            Dim footerDiv As HtmlGenericControl
            Dim formEnd As LiteralControl, loginCellStart As LiteralControl
            Dim loginLabel As Label
            Dim loginHeaderEnd As LiteralControl
            Dim userLabel As Label
            Dim breakAfterUserLabel As LiteralControl
            Dim userIdBox As TextBox
            Dim breaksAfterUserId As LiteralControl
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(headerRows)
            welcomeLabel = BuildLblWelcome()
            parser.AddParsedSubObject(welcomeLabel)
            loginCellStart = BuildLoginCellStart()
            parser.AddParsedSubObject(loginCellStart)
            loginLabel = BuildLblLogin()
            parser.AddParsedSubObject(loginLabel)
            loginHeaderEnd = BuildLoginHeaderEnd()
            parser.AddParsedSubObject(loginHeaderEnd)
            userLabel = BuildLblUser()
            parser.AddParsedSubObject(userLabel)
            breakAfterUserLabel = BuildBreakAfterUserLabel()
            parser.AddParsedSubObject(breakAfterUserLabel)
            userIdBox = BuildTxtUserId()
            parser.AddParsedSubObject(userIdBox)
            breaksAfterUserId = BuildBreaksAfterUserId()
            parser.AddParsedSubObject(breaksAfterUserId)
            passwordLabel = BuildLblPassword()
            parser.AddParsedSubObject(passwordLabel)
            breakAfterPasswordLabel = BuildBreakAfterPasswordLabel()
            parser.AddParsedSubObject(breakAfterPasswordLabel)
            passwordBox = BuildTxtPassword()
            parser.AddParsedSubObject(passwordBox)
            breakAfterPassword = BuildBreakAfterPassword()
            parser.AddParsedSubObject(breakAfterPassword)
            ' The newPassword div sits between the password box and the message label, so its
            ' fields appear directly under the password field.
            newPasswordDiv = BuildNewPassword()
            parser.AddParsedSubObject(newPasswordDiv)
            breakAfterNewPassword = BuildBreakAfterNewPassword()
            parser.AddParsedSubObject(breakAfterNewPassword)
            messageLabel = BuildLblMsg()
            parser.AddParsedSubObject(messageLabel)
            breaksAfterMessage = BuildBreaksAfterMessage()
            parser.AddParsedSubObject(breaksAfterMessage)
            loginButton = BuildCmdLogin()
            parser.AddParsedSubObject(loginButton)
            asideCellStart = BuildAsideCellStart()
            parser.AddParsedSubObject(asideCellStart)
            ' Appended right after the aside cell is opened, so the delegate's whole contact table
            ' lands inside that cell.
            asideDiv = BuildDivAside()
            parser.AddParsedSubObject(asideDiv)
            footerCellStart = BuildFooterCellStart()
            parser.AddParsedSubObject(footerCellStart)
            footerDiv = BuildFooterDiv()
            parser.AddParsedSubObject(footerDiv)
            formEnd = BuildFormEnd()
            parser.AddParsedSubObject(formEnd)
            Return form
        End Function

        ''' <summary>
        ''' Closes body and html, pairing with BuildBodyStart and BuildDocumentStart.
        ''' </summary>
        Private Function BuildDocumentEnd() As LiteralControl
            Return New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
        End Function

        ''' <summary>
        ''' Appends the top-level pieces to the page in document order: doctype and html start,
        ''' head, body start, form1, then the closing tags; FrameworkInitialize passes Me as page.
        ''' </summary>
        Private Sub BuildControlTree(page As info_info_login_aspx)
            ' InitializeCulture runs before any control is built, so the culture settings it
            ' applies are already in effect while the tree is created.
            InitializeCulture()
            Dim documentStart As LiteralControl = BuildDocumentStart()
            Dim head As HtmlHead
            Dim bodyStart As LiteralControl
            Dim form As HtmlForm
            Dim documentEnd As LiteralControl
            Dim parser As IParserAccessor = page
            parser.AddParsedSubObject(documentStart)
            head = BuildHead()
            parser.AddParsedSubObject(head)
            bodyStart = BuildBodyStart()
            parser.AddParsedSubObject(bodyStart)
            form = BuildForm1()
            parser.AddParsedSubObject(form)
            documentEnd = BuildDocumentEnd()
            parser.AddParsedSubObject(documentEnd)
        End Sub

        ''' <summary>
        ''' Runs before the page lifecycle proper: the base call comes first, then the whole tree is
        ''' built, so every control exists before Init and before posted values are loaded into the
        ''' text boxes.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            BuildControlTree(Me)
            ' ValidateInput turns on request validation: form, query string and cookie values are
            ' checked when first read, and a value that looks like markup makes that read throw
            ' HttpRequestValidationException.
            Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed value for this page type that does not depend on any request data.
        ''' </summary>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 973778572
        End Function

        ''' <summary>
        ''' Only forwards to the base Page handler, which runs the whole page lifecycle for the
        ''' request, FrameworkInitialize included.
        ''' </summary>
        Public Overrides Sub ProcessRequest(context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
