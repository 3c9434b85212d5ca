' Builds the login page for ~/Events/Events_Login.aspx in code, while its behavior comes from the
' inherited Events_Events_Login type. FrameworkInitialize calls BuildControlTree, which adds five
' parts to the page in render order: the doctype literal, the head, the body start, the form and
' the closing tags. Each Build function creates one control or one raw markup fragment and returns
' it to a parent, which adds it with AddParsedSubObject. Named controls are also stored in the
' matching members so page code can reach them. Markup fragments open tags that later fragments
' close, so the order of these calls must stay intact.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP

    ''' <summary>
    ''' FrameworkInitialize runs on each new page instance, so the whole tree below is rebuilt on
    ''' every request, postbacks included.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class events_events_login_aspx
        Inherits Global.Events_Events_Login

        ''' <summary>
        ''' The virtual path is set in the constructor, so it is already known when
        ''' FrameworkInitialize later builds controls that resolve "~/" URLs.
        ''' </summary>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/Events/Events_Login.aspx"
            ' AppRelativeVirtualPath ties this class to ~/Events/Events_Login.aspx. The "~/" image
            ' URL and the "../ValroRix.css" link are resolved against that folder, so moving the page
            ' means changing these paths too.
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off the wiring of Page_Load-style methods by name, so the base
        ''' page's handlers run only if it attaches them with Handles or AddHandler.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Emits three blank lines, the XHTML 1.0 Transitional doctype and the opening html tag;
        ''' the matching close comes from BuildDocumentEnd.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildDocumentStart() As LiteralControl
            Return New LiteralControl(vbCrLf & vbCrLf & vbCrLf &
                "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf &
                "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
        End Function

        ''' <summary>
        ''' HtmlLink exposes only Href as a typed property, so type and rel are set through
        ''' IAttributeAccessor and render exactly as written.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildStyleSheetLink() As HtmlLink
            Dim link As New HtmlLink()
            ' A relative href is left for the browser to resolve against the page URL, so this
            ' points at ValroRix.css one level above the Events folder.
            link.Href = "../ValroRix.css"
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            Return link
        End Function

        ''' <summary>
        ''' Creates an empty title element, which renders without text unless the page's Title is
        ''' assigned before rendering.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildTitle() As HtmlTitle
            Return New HtmlTitle()
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildStyleBlock() As LiteralControl
            ' t2 and t3 hold two and three tabs; they only indent the emitted CSS.
            Dim t2 As String = StrDup(2, vbTab)
            Dim t3 As String = StrDup(3, vbTab)
            ' welcomeBody is one rule body shared by .loginWelcome and .lblLoginHeading. It
            ' declares color twice, and CSS keeps the later declaration, so text in these classes
            ' shows yellow on a blue background rather than #8CA9CF.
            Dim welcomeLines As String() = {
                t2 & "{",
                t3 & "height: 50px;",
                t3 & "text-align: center;",
                t3 & "font-weight: bold;",
                t3 & "font-size: 20pt;",
                t3 & "color: #8CA9CF;",
                t3 & "border-left-style: solid;",
                t3 & "border-left-width: thin;",
                t3 & "border-left-color: #003366;",
                t3 & "border-right-style: solid;",
                t3 & "border-right-width: thin;",
                t3 & "border-right-color: #003366;",
                t2 & "  color : yellow;                  /* color is the font color */",
                t2 & "  background-color: blue ;",
                t2 & "}"}
            Dim welcomeBody As String = String.Join(vbCrLf, welcomeLines)
            ' These lines are joined with CRLF into one inline style block. Because it sits after
            ' the ValroRix.css link, its rules override that file's rules of equal specificity.
            Dim lines As String() = {
                "",
                vbTab & "<style type=""text/css"">",
                t2 & ".frmTable  {",
                " " & t2 & "border-collapse:collapse;",
                vbTab & " " & vbTab & "border:1px solid #3E3E3E;",
                t3 & "width: 378px;",
                t2 & "}",
                t2 & ".frmLabel {",
                " " & t2 & "border-collapse:collapse;",
                vbTab & " " & vbTab & "border:1px solid #3E3E3E;",
                t2 & "}",
                t2 & ".frmEntry  {",
                " " & t2 & "border-collapse:collapse;",
                vbTab & " " & vbTab & "border:1px solid #3E3E3E;",
                t2 & "}",
                t2 & ".txtEntry {",
                vbTab & "    border:1px solid #3E3E3E;",
                t3 & "margin-left: 0px;",
                t2 & "}   ",
                t2 & ".loginWelcome",
                welcomeBody,
                t2 & ".imageHeader",
                t2 & "{",
                t3 & "height: 60px;",
                t2 & "}",
                t2 & ".seperatorBar",
                t2 & "{",
                t3 & "height: 40px;",
                t3 & "background-color: #003366;",
                t2 & "}",
                t2 & ".lblLoginHeading",
                welcomeBody,
                "    .frmLabel",
                "    {",
                "    }",
                "",
                t2 & ".divLogin",
                t2 & "{",
                t3 & "background-color: #DFE4E8;",
                t3 & "height: 280px;",
                t2 & "}",
                t2 & ".divLoginHeader",
                t2 & "{",
                t3 & "text-align: center;",
                t2 & "}",
                t2 & ".loginHeader",
                t2 & "{",
                t3 & "text-align: center;",
                t3 & "font-weight: bold;",
                t3 & "font-size: 16pt;",
                t3 & "color: #8CA9CF;",
                t2 & "}",
                t2 & ".tdLogin",
                t2 & "{",
                t3 & "width: 50%;",
                t3 & "height: 211px;",
                t3 & "border-left-style: solid;",
                t3 & "border-left-width: thin;",
                t3 & "border-left-color: #003366;",
                t2 & "}",
                t2 & ".loginElements",
                t2 & "{",
                t3 & "margin-left: 10px;",
                t2 & "}",
                t2 & ".submitButton",
                t2 & "{",
                t3 & "border-color: #8CA9CF;",
                t3 & "border-style: ridge;",
                t3 & "color: #003366;",
                t2 & "}",
                t2 & ".tdAside",
                t2 & "{",
                t3 & "width: 675px;",
                t3 & "height: 211px;",
                t3 & "border-right-style: solid;",
                t3 & "border-right-width: thin;",
                t3 & "border-right-color: #003366;",
                t2 & "}",
                t2 & ".divAside",
                t2 & "{",
                t3 & "text-align: center;",
                t3 & "height: 280px;",
                t2 & "}",
                t2 & ".tdSpacer",
                t2 & "{",
                t3 & "width: 30%;",
                t2 & "}",
                t2 & ".tdFooter",
                t2 & "{",
                t3 & "height: 82px;",
                t3 & "border-left-style: solid;",
                t3 & "border-left-width: thin;",
                t3 & "border-left-color: #003366;",
                t3 & "border-right-style: solid;",
                t3 & "border-right-width: thin;",
                t3 & "border-right-color: #003366;",
                t3 & "border-bottom-style: solid;",
                t3 & "border-bottom-width: thin;",
                t3 & "border-bottom-color: #003366;",
                t2 & "}",
                t2 & ".divFooter",
                t2 & "{",
                t3 & "height: 68px;",
                t3 & "text-align: center;",
                t3 & "font-style: italic;",
                t3 & "font-size: 10pt;",
                t2 & "}",
                t2 & ".link",
                t2 & "{",
                t3 & "font-style: normal;",
                t3 & "font-size: 12pt;",
                t2 & "}",
                t2 & ".style1",
                t2 & "{",
                t3 & "width: 207px;",
                t2 & "}",
                t2 & ".style2",
                t2 & "{",
                t3 & "width: 851px;",
                t2 & "}",
                vbTab & "</style>",
                "",
                "  "}
            ' Each array element becomes one line. The leading empty string puts a blank line
            ' before the style tag, and the trailing "  " leaves indentation before the next head
            ' child. .frmLabel is declared twice, and its second, empty rule adds nothing.
            Return New LiteralControl(String.Join(vbCrLf, lines))
        End Function

        ''' <summary>
        ''' Creates a second stylesheet link with an empty href and stores it in FinalStyle. It is
        ''' added to the head last, so any stylesheet later assigned to its Href would load after
        ''' both the file link and the inline block and win ties against them.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildFinalStyle() As HtmlLink
            Dim link As New HtmlLink()
            Me.FinalStyle = link
            link.ID = "FinalStyle"
            link.Href = ""
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildHead1() As HtmlHead
            ' The head's children render in the order they are added: file stylesheet, title,
            ' inline styles, then FinalStyle. Reordering them changes which rules win in the
            ' cascade.
            Dim head As New HtmlHead("head")
            Me.Head1 = head
            head.ID = "Head1"
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(BuildStyleSheetLink())
            parser.AddParsedSubObject(BuildTitle())
            parser.AddParsedSubObject(BuildStyleBlock())
            parser.AddParsedSubObject(BuildFinalStyle())
            Return head
        End Function

        ''' <summary>
        ''' Opens the body. BuildDocumentEnd closes it after the form.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildBodyStart() As LiteralControl
            Return New LiteralControl(vbCrLf & "<body>" & vbCrLf & vbTab)
        End Function

        ''' <summary>
        ''' Opens the outer div, a full-width layout table, its first row and the header cell.
        ''' BuildWelcomeStart closes that cell and row, and BuildFormEnd closes the table and div.
        ''' The imageLoginHeader class has no rule in the inline block.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildFormStart() As LiteralControl
            Return New LiteralControl(vbCrLf &
                StrDup(2, vbTab) & "<div>" & vbCrLf &
                StrDup(3, vbTab) & "<table width=""100%"" cellspacing=""0"" cellpadding=""0"" border=""0"">" & vbCrLf &
                StrDup(4, vbTab) & "<tr align=""center"">" & vbCrLf &
                StrDup(5, vbTab) & "<td class=""imageLoginHeader"">" & vbCrLf &
                StrDup(6, vbTab) & "&nbsp;")
        End Function

        ''' <summary>
        ''' ApplyStyleSheetSkin runs before the explicit settings, so the 345 by 70 pixel size and
        ''' the image URL set here replace any values a stylesheet theme skin supplies.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildImgEvent() As Image
            Dim img As New Image()
            Me.imgEvent = img
            img.ApplyStyleSheetSkin(Me)
            img.ID = "imgEvent"
            img.Height = New Unit(70, UnitType.Pixel)
            img.ImageUrl = "~/Events/Images/Login.GIF"
            img.Width = New Unit(345, UnitType.Pixel)
            Return img
        End Function

        ''' <summary>
        ''' Closes the image cell and row. Then it emits a spacer row, which .seperatorBar makes
        ''' 40px high with a dark background, and opens the .loginWelcome cell that lblWelcome
        ''' fills.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildWelcomeStart() As LiteralControl
            Return New LiteralControl(vbCrLf &
                StrDup(5, vbTab) & "</td>" & vbCrLf &
                StrDup(4, vbTab) & "</tr>" & vbCrLf &
                StrDup(4, vbTab) & "<tr>" & vbCrLf &
                StrDup(5, vbTab) & "<td class=""seperatorBar"">" & vbCrLf &
                StrDup(5, vbTab) & "</td>" & vbCrLf &
                StrDup(4, vbTab) & "</tr>" & vbCrLf &
                StrDup(4, vbTab) & "<tr>" & vbCrLf &
                StrDup(5, vbTab) & "<td class=""loginWelcome"" bgcolor=""White"">" & vbCrLf &
                StrDup(6, vbTab))
        End Function

        ''' <summary>
        ''' The fixed text "Login" sits inside the .loginWelcome cell, so it takes that rule's 20pt
        ''' bold styling.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildLblWelcome() As Label
            Dim lbl As New Label()
            Me.lblWelcome = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "lblWelcome"
            lbl.Text = "Login"
            Return lbl
        End Function

        ''' <summary>
        ''' Closes the welcome row and opens the .tdLogin cell. That cell holds the instruction
        ''' table and the account form until BuildFooterStart closes it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildLoginCellStart() As LiteralControl
            Return New LiteralControl(vbCrLf &
                StrDup(5, vbTab) & "</td>" & vbCrLf &
                StrDup(4, vbTab) & "</tr>" & vbCrLf &
                StrDup(4, vbTab) & "<tr>" & vbCrLf &
                StrDup(5, vbTab) & "<td class=""tdLogin"">" & vbCrLf &
                StrDup(7, vbTab) & "<br />" & vbCrLf & vbCrLf)
        End Function

        ''' <summary>
        ''' Left cell of the instruction row. It has no children, so it renders as an empty td sized
        ''' only by whatever the LoginSideBlock class provides.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildLeftSideBlock() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            Me.LeftSideBlock = cell
            cell.ID = "LeftSideBlock"
            CType(cell, IAttributeAccessor).SetAttribute("class", "LoginSideBlock")
            Return cell
        End Function

        ''' <summary>
        ''' Supplies the instruction text about which credentials returning registrants and
        ''' ministers should enter. It becomes the only child of the middle cell.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildLoginText() As LiteralControl
            Return New LiteralControl("If you are a returning Registrant, please use the email address provided from your previous registration for the username and your zip code for the password. " & vbCrLf &
                "  <br /><br />If you are a credentialed minister with the Fellowship, please use your Minister ID number and last 4 digits of your SSN." & vbCrLf &
                "  ")
        End Function

        ''' <summary>
        ''' Middle cell of the instruction row. The text is added through IParserAccessor so it
        ''' renders inside the td as a child control.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildLoginTextBlock() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            Me.LoginTextBlock = cell
            cell.ID = "LoginTextBlock"
            CType(cell, IAttributeAccessor).SetAttribute("class", "LoginTextBlock")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(BuildLoginText())
            Return cell
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildRightSideBlock() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            Me.RightSideBlock = cell
            cell.ID = "RightSideBlock"
            CType(cell, IAttributeAccessor).SetAttribute("class", "LoginSideBlock")
            Return cell
        End Function

        ''' <summary>
        ''' Adds the cells left, text, right, so the text cell always lands between the two empty
        ''' side cells.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub BuildLoginTextCells(ByVal cells As HtmlTableCellCollection)
            cells.Add(BuildLeftSideBlock())
            cells.Add(BuildLoginTextBlock())
            cells.Add(BuildRightSideBlock())
        End Sub

        ''' <summary>
        ''' Passing row.Cells to BuildLoginTextCells fills the row in place; cells added to that
        ''' collection become the row's child controls.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildLoginTextRow() As HtmlTableRow
            Dim row As New HtmlTableRow()
            BuildLoginTextCells(row.Cells)
            Return row
        End Function

        ''' <summary>
        ''' The instruction table has exactly one row.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub BuildLoginTextRows(ByVal rows As HtmlTableRowCollection)
            rows.Add(BuildLoginTextRow())
        End Sub

        ''' <summary>
        ''' Builds a one-row, three-cell table classed tblLoginTextBlock. Rows are added through
        ''' table.Rows, which makes them children of the table.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildLoginTextTable() As HtmlTable
            Dim table As New HtmlTable()
            CType(table, IAttributeAccessor).SetAttribute("class", "tblLoginTextBlock")
            BuildLoginTextRows(table.Rows)
            Return table
        End Function

        ''' <summary>
        ''' Opens a centered .frmTable (378px wide per the inline block), a header row spanning both
        ''' columns, and the username row. The entry cell is left open for txtUserName.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildAccountTableStart() As LiteralControl
            Return New LiteralControl(vbCrLf & vbCrLf & vbCrLf &
                "<br /><br />" & vbCrLf &
                "<center><table class=""frmTable"">" & vbCrLf &
                "<tr class=""frmHeader"">" & vbCrLf &
                "  <th colspan=""2"" >Login to Your Results Account</th>" & vbCrLf &
                "</tr>" & vbCrLf &
                "<tr>" & vbCrLf &
                "  <td class=""frmLabel"">Username</td>" & vbCrLf &
                "  <td class=""frmEntry"">")
        End Function

        ''' <summary>
        ''' MaxLength 40 renders as the maxlength attribute, which only limits typing in the
        ''' browser; nothing here trims the posted value. The 150px Width renders as inline style,
        ''' which the browser prefers over the size attribute.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildTxtUserName() As TextBox
            Dim box As New TextBox()
            Me.txtUserName = box
            box.ApplyStyleSheetSkin(Me)
            CType(box, IAttributeAccessor).SetAttribute("class", "txtEntry")
            CType(box, IAttributeAccessor).SetAttribute("size", "14")
            CType(box, IAttributeAccessor).SetAttribute("name", "access_login")
            box.MaxLength = 40
            CType(box, IAttributeAccessor).SetAttribute("value", "")
            box.ID = "txtUserName"
            box.Width = New Unit(150, UnitType.Pixel)
            Return box
        End Function

        ''' <summary>
        ''' Closes the username cell and row, then opens the password row and leaves its entry cell
        ''' open for txtPassword.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildUserNameEnd() As LiteralControl
            Return New LiteralControl("</td>" & vbCrLf &
                "</tr>" & vbCrLf &
                "<tr>" & vbCrLf &
                "  <td class=""frmLabel"">Password</td>" & vbCrLf &
                "  <td class=""frmEntry"">")
        End Function

        ''' <summary>
        ''' Follows the same skin-then-override order as txtUserName, with a 30-character browser
        ''' limit instead of 40. The password type is set as a raw attribute on the input.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildTxtPassword() As TextBox
            Dim box As New TextBox()
            Me.txtPassword = box
            box.ApplyStyleSheetSkin(Me)
            CType(box, IAttributeAccessor).SetAttribute("class", "txtEntry")
            CType(box, IAttributeAccessor).SetAttribute("type", "password")
            CType(box, IAttributeAccessor).SetAttribute("size", "14")
            box.ID = "txtPassword"
            box.MaxLength = 30
            CType(box, IAttributeAccessor).SetAttribute("value", "")
            box.Width = New Unit(150, UnitType.Pixel)
            Return box
        End Function

        ''' <summary>
        ''' Closes the password row and opens a footer cell spanning both columns, which holds the
        ''' button and the message label.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildPasswordEnd() As LiteralControl
            Return New LiteralControl("</td>" & vbCrLf &
                "</tr>" & vbCrLf & vbCrLf &
                "<tr>" & vbCrLf &
                "  <td class=""frmFooter"" colspan=""2"">" & vbCrLf &
                vbTab)
        End Function

        ''' <summary>
        ''' Clicking this Button submits form1 back to this page; no click handler is attached here.
        ''' The loginElements class adds a 10px left margin.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildCmdGo() As Button
            Dim btn As New Button()
            Me.cmdGo = btn
            btn.ApplyStyleSheetSkin(Me)
            btn.ID = "cmdGo"
            btn.Height = New Unit(26, UnitType.Pixel)
            btn.Text = "Login"
            btn.Width = New Unit(126, UnitType.Pixel)
            btn.CssClass = "loginElements"
            Return btn
        End Function

        ''' <summary>
        ''' Puts a line break between the button and the message label.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildButtonBreak() As LiteralControl
            Return New LiteralControl(" <br />" & vbCrLf & vbTab)
        End Function

        ''' <summary>
        ''' The label starts hidden, and while Visible is False it renders nothing, so the
        ''' placeholder text reaches the browser only if code sets Visible to True.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildLblMsg() As Label
            Dim lbl As New Label()
            Me.lblMsg = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "lblMsg"
            lbl.Text = "Some Error Message"
            lbl.Visible = False
            Return lbl
        End Function

        ''' <summary>
        ''' Closes the footer cell and row, the frmTable and the center element, then the .tdLogin
        ''' cell. It then opens the .tdFooter cell that Div1 fills.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildFooterStart() As LiteralControl
            Return New LiteralControl(vbCrLf &
                vbTab & "</td>" & vbCrLf &
                "</tr>" & vbCrLf & vbCrLf &
                "</table></center>" & vbCrLf & vbCrLf & vbCrLf &
                StrDup(7, vbTab) & "<br /><br /><br />" & vbCrLf &
                StrDup(5, vbTab) & "</td>" & vbCrLf &
                StrDup(4, vbTab) & "</tr>" & vbCrLf &
                StrDup(4, vbTab) & "<tr>" & vbCrLf &
                StrDup(5, vbTab) & "<td class=""tdFooter"">" & vbCrLf &
                StrDup(6, vbTab))
        End Function

        ''' <summary>
        ''' The year is written by a browser script, so it follows the client's clock, not the
        ''' server's.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildFooterText() As LiteralControl
            Return New LiteralControl(vbCrLf &
                StrDup(7, vbTab) & "<a href=""http://www.vendor-site.example"" class=""link"">www.vendor-site.example</a><br />" & vbCrLf &
                StrDup(7, vbTab) & "&copy;2002-<script type=""text/javascript"">document.write(new Date().getFullYear());</script> Sample Vendor LLC")
        End Function

        ''' <summary>
        ''' Footer div classed divFooter, which the inline block makes centered, italic, 10pt and
        ''' 68px high. The footer text is its only child.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildDiv1() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            Me.Div1 = div
            div.ID = "Div1"
            CType(div, IAttributeAccessor).SetAttribute("class", "divFooter")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(BuildFooterText())
            Return div
        End Function

        ''' <summary>
        ''' Closes the footer cell and row, then the layout table and outer div that BuildFormStart
        ''' opened.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildFormEnd() As LiteralControl
            Return New LiteralControl(vbCrLf &
                StrDup(5, vbTab) & "</td>" & vbCrLf &
                StrDup(4, vbTab) & "</tr>" & vbCrLf &
                StrDup(3, vbTab) & "</table>" & vbCrLf &
                StrDup(2, vbTab) & "</div>" & vbCrLf &
                vbTab)
        End Function

        ''' <summary>
        ''' These calls run in the order the body renders. TextBox and Button check at render time
        ''' that they sit inside a server form, so txtUserName, txtPassword and cmdGo must stay
        ''' among this HtmlForm's children.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildForm1() As HtmlForm
            Dim form As New HtmlForm()
            Me.form1 = form
            form.ID = "form1"
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(BuildFormStart())
            parser.AddParsedSubObject(BuildImgEvent())
            parser.AddParsedSubObject(BuildWelcomeStart())
            parser.AddParsedSubObject(BuildLblWelcome())
            parser.AddParsedSubObject(BuildLoginCellStart())
            parser.AddParsedSubObject(BuildLoginTextTable())
            parser.AddParsedSubObject(BuildAccountTableStart())
            parser.AddParsedSubObject(BuildTxtUserName())
            parser.AddParsedSubObject(BuildUserNameEnd())
            parser.AddParsedSubObject(BuildTxtPassword())
            parser.AddParsedSubObject(BuildPasswordEnd())
            parser.AddParsedSubObject(BuildCmdGo())
            parser.AddParsedSubObject(BuildButtonBreak())
            parser.AddParsedSubObject(BuildLblMsg())
            parser.AddParsedSubObject(BuildFooterStart())
            parser.AddParsedSubObject(BuildDiv1())
            parser.AddParsedSubObject(BuildFormEnd())
            Return form
        End Function

        ''' <summary>
        ''' Closes the body and html elements opened by BuildBodyStart and BuildDocumentStart.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildDocumentEnd() As LiteralControl
            Return New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
        End Function

        ''' <summary>
        ''' InitializeCulture runs first, so any culture it sets is in place before controls are
        ''' created. The five parts are then added to the page in render order.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub BuildControlTree(ByVal ctrl As events_events_login_aspx)
            InitializeCulture()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(BuildDocumentStart())
            parser.AddParsedSubObject(BuildHead1())
            parser.AddParsedSubObject(BuildBodyStart())
            parser.AddParsedSubObject(BuildForm1())
            parser.AddParsedSubObject(BuildDocumentEnd())
        End Sub

        ''' <summary>
        ''' Calls the base first, then builds the tree, then turns on request validation. After
        ''' ValidateInput, reading Form, QueryString or Cookies values that look like markup throws
        ''' HttpRequestValidationException.
        ''' </summary>
        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            BuildControlTree(Me)
            Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed constant instead of a value computed at run time.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -444444630
        End Function

        ''' <summary>
        ''' Forwards to the base handler, which runs the full page life cycle, including
        ''' FrameworkInitialize and thus BuildControlTree.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
