' Builds the server-side control tree of an email form page on top of the EmailModule base class.
' The tree holds a head section with title, meta tags, a stylesheet link and an inline style, then
' a form of absolutely positioned labels, text boxes and buttons for From, To, Subject,
' Attachment, Body, Send, Close and Open. The constructor records the page's virtual path and, on
' first use of the type, wraps the page's two file dependencies into shared state. The framework
' then calls FrameworkInitialize, which runs the __Build functions in render order, registers
' those dependencies and turns on request validation. Each builder for a named control stores it
' in the matching page member, so EmailModule's code can reach it.
Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class emailmodule_aspx
        Inherits Global.EmailModule

        ''' <summary>
        ''' Shared across all instances; it is set only after __fileDependencies has been filled, so
        ''' later page objects skip rebuilding the dependency list.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Wrapped form of the page and code file paths, built once and passed back to
        ''' AddWrappedFileDependencies for every request; typed as Object because nothing here reads
        ''' into it.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            ' Runs the EmailModule constructor first, so base-class setup is done before this
            ' page's path and timeout are applied.
            MyBase.New()
            ' Application-relative path of this page; the framework resolves relative URLs against
            ' it, such as the stylesheet Href set further down.
            Me.AppRelativeVirtualPath = "~/EmailModule.aspx"
            ' Only the first instance of the type builds the dependency array; every later
            ' instance reuses the shared result.
            If Not emailmodule_aspx.__initialized Then
                ' In Visual Basic the bound is the upper index, so New String(1) gives two slots,
                ' indexes 0 and 1, one for each file listed below.
                Dim dependencies As String() = New String(1) {}
                dependencies(0) = "~/EmailModule.aspx"
                dependencies(1) = "~/EmailModule.aspx.vb"
                ' Wraps both paths into the form AddWrappedFileDependencies expects, so a change
                ' to either the markup or the code file invalidates this page.
                emailmodule_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                emailmodule_aspx.__initialized = True
            End If
            ' ScriptTimeout is counted in seconds, so 30,000,000 / 86,400 comes to roughly 347
            ' days allowed per request.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False means page event methods such as Page_Load are not bound by name;
        ''' handlers must be attached explicitly, for example with Handles.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As System.Web.UI.LiteralControl
            ' First top-level child: blank lines, the DOCTYPE declaration and the opening html
            ' tag, written out verbatim ahead of the head control.
            Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"" >" & vbCrLf)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As System.Web.UI.LiteralControl
            ' Static text that ends up as the content of the title element.
            Dim ctrl As New System.Web.UI.LiteralControl("Email")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltitle() As System.Web.UI.HtmlControls.HtmlTitle
            Dim ctrl As New System.Web.UI.HtmlControls.HtmlTitle()
            Me.title = ctrl
            ctrl.ID = "title"
            Dim parser As System.Web.UI.IParserAccessor = ctrl
            ' The literal becomes the title's only child, so the head renders with the title
            ' Email.
            parser.AddParsedSubObject(Me.__BuildControl__control4())
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As System.Web.UI.HtmlControls.HtmlMeta
            ' Content-Type meta tag; it declares the windows-1252 encoding inside the markup
            ' itself.
            Dim ctrl As New System.Web.UI.HtmlControls.HtmlMeta()
            ' Written as a raw attribute, so it renders exactly as given, lower-case here and
            ' upper-case in the later HTTP-EQUIV tags.
            CType(ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("http-equiv", "Content-Type")
            ctrl.Content = "text/html; charset=windows-1252"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As System.Web.UI.HtmlControls.HtmlMeta
            ' Name/Content meta tags such as this one and the next two only describe the page;
            ' nothing in this class reads them.
            Dim ctrl As New System.Web.UI.HtmlControls.HtmlMeta()
            ctrl.Content = "Microsoft Visual Studio .NET 7.1"
            ctrl.Name = "GENERATOR"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As System.Web.UI.HtmlControls.HtmlMeta
            Dim ctrl As New System.Web.UI.HtmlControls.HtmlMeta()
            ctrl.Content = "Visual Basic .NET 7.1"
            ctrl.Name = "CODE_LANGUAGE"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As System.Web.UI.HtmlControls.HtmlMeta
            Dim ctrl As New System.Web.UI.HtmlControls.HtmlMeta()
            ctrl.Content = "JavaScript"
            ctrl.Name = "vs_defaultClientScript"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As System.Web.UI.HtmlControls.HtmlMeta
            Dim ctrl As New System.Web.UI.HtmlControls.HtmlMeta()
            ctrl.Content = "http://schemas.microsoft.com/intellisense/ie5"
            ctrl.Name = "vs_targetSchema"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As System.Web.UI.HtmlControls.HtmlMeta
            ' With the Expires tag below, this asks browsers not to cache the page; both are
            ' markup only and send no HTTP headers.
            Dim ctrl As New System.Web.UI.HtmlControls.HtmlMeta()
            CType(ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("HTTP-EQUIV", "Pragma")
            ctrl.Content = "no-cache"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As System.Web.UI.HtmlControls.HtmlMeta
            Dim ctrl As New System.Web.UI.HtmlControls.HtmlMeta()
            CType(ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("HTTP-EQUIV", "Expires")
            ' An Expires value of -1 is not a valid date, so browsers treat the page as already
            ' expired.
            ctrl.Content = "-1"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As System.Web.UI.HtmlControls.HtmlLink
            ' Stylesheet link with a relative Href, resolved against the page's location; title,
            ' type and rel go out as raw attributes.
            Dim ctrl As New System.Web.UI.HtmlControls.HtmlLink()
            CType(ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("title", "ElriVia")
            ctrl.Href = "ValroRix.css"
            CType(ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "text/css")
            CType(ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("rel", "stylesheet")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As System.Web.UI.LiteralControl
            ' Inline style block placed last in the head, so on equal specificity its rules win
            ' over those of the linked stylesheet.
            Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & vbTab & "    <style type=""text/css"">" & vbCrLf & "            .style1" & vbCrLf & "            {" & vbCrLf & "                height: 18px;" & vbCrLf & "            }" & vbCrLf & "        </style>" & vbCrLf)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As System.Web.UI.HtmlControls.HtmlHead
            ' The head element is built with its tag name given explicitly; its children render in
            ' the order they are added below.
            Dim ctrl As New System.Web.UI.HtmlControls.HtmlHead("head")
            Dim parser As System.Web.UI.IParserAccessor = ctrl
            ' Title first, then the meta tags, the stylesheet link and the inline style; this
            ' order is the order they appear in the output.
            parser.AddParsedSubObject(Me.__BuildControltitle())
            parser.AddParsedSubObject(Me.__BuildControl__control5())
            parser.AddParsedSubObject(Me.__BuildControl__control6())
            parser.AddParsedSubObject(Me.__BuildControl__control7())
            parser.AddParsedSubObject(Me.__BuildControl__control8())
            parser.AddParsedSubObject(Me.__BuildControl__control9())
            parser.AddParsedSubObject(Me.__BuildControl__control10())
            parser.AddParsedSubObject(Me.__BuildControl__control11())
            parser.AddParsedSubObject(Me.__BuildControl__control12())
            parser.AddParsedSubObject(Me.__BuildControl__control13())
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As System.Web.UI.LiteralControl
            ' Opens the body; the server form follows directly as the next top-level child.
            Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "<body>" & vbCrLf & "    ")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As System.Web.UI.LiteralControl
            ' Opens a full-width header table with a ridge bottom border; ltlHeader is placed in
            ' its first cell.
            Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "    <table style=""border-bottom: ridge"" cellspacing=""0"" cellpadding=""0"" width=""100%"">" & vbCrLf & "   <tr>" & vbCrLf & "    <td align=""left"">" & vbCrLf & "     ")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlltlHeader() As System.Web.UI.WebControls.Literal
            ' A Literal outputs only its Text, with no wrapping element, so the header cell stays
            ' empty until Text is set.
            Dim ctrl As New System.Web.UI.WebControls.Literal()
            Me.ltlHeader = ctrl
            ctrl.ID = "ltlHeader"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As System.Web.UI.LiteralControl
            ' Closes the header row and opens a right-aligned cell that holds lblUser.
            Dim ctrl As New System.Web.UI.LiteralControl("</td>" & vbCrLf & "   </tr>" & vbCrLf & "    <tr>" & vbCrLf & "      <td valign=""top"" align=""right"" width=""50%"" colspan=""2"">         " & vbCrLf & "          ")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllblUser() As System.Web.UI.WebControls.Label
            Dim ctrl As New System.Web.UI.WebControls.Label()
            Me.lblUser = ctrl
            ' The theme's stylesheet skin is applied before the properties below, so the size and
            ' italic settings set here override any skin values.
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblUser"
            ctrl.Font.Size = System.Web.UI.WebControls.FontUnit.Smaller
            ctrl.Font.Italic = True
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As System.Web.UI.LiteralControl
            ' Closes the header table and opens Table1, whose first cell holds the bold page title
            ' label.
            Dim ctrl As New System.Web.UI.LiteralControl("</td>" & vbCrLf & "      </tr>" & vbCrLf & "  </table>" & vbCrLf & "  <br />" & vbCrLf & " " & vbCrLf & "  <TABLE id=""Table1"" cellSpacing=""0"" cellPadding=""0"" width=""98%"" border=""0"" align=""center"">" & vbCrLf & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbTab & "<TR>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD vAlign=""top"" align=""left"" colSpan=""2"" width=""50%"">")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As System.Web.UI.LiteralControl
            Dim ctrl As New System.Web.UI.LiteralControl("Email")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllblTitle() As System.Web.UI.WebControls.Label
            Dim ctrl As New System.Web.UI.WebControls.Label()
            ' Kept in lblTitle so code can change the visible heading; it starts as Email.
            Me.lblTitle = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblTitle"
            ctrl.Font.Bold = True
            ctrl.Font.Size = System.Web.UI.WebControls.FontUnit.Larger
            Dim parser As System.Web.UI.IParserAccessor = ctrl
            ' A Label given a literal child takes that text as its Text, so this label starts out
            ' showing Email.
            parser.AddParsedSubObject(Me.__BuildControl__control18())
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As System.Web.UI.LiteralControl
            ' Closes Table1 and opens the div that holds all the absolutely positioned form
            ' fields.
            Dim ctrl As New System.Web.UI.LiteralControl("</TD>" & vbTab & vbTab & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</TR>" & vbCrLf & "</table>" & vbCrLf & "  <br />" & vbCrLf & "  <br />" & vbCrLf & "    <div>" & vbCrLf & "        ")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllblEmailTo() As System.Web.UI.WebControls.Label
            Dim ctrl As New System.Web.UI.WebControls.Label()
            Me.lblEmailTo = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblEmailTo"
            ' Every field gets a raw Style with absolute left/top pixel offsets and its own
            ' z-index, from 100 up to 114; on screen the layout follows these offsets, not markup
            ' order.
            CType(ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("Style", "z-index: 100; left: 26px; position: absolute;" & vbCrLf & "            top: 134px; width: 52px;")
            ctrl.Text = "To:"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As System.Web.UI.LiteralControl
            Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "        ")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlTxtTo() As System.Web.UI.WebControls.TextBox
            Dim ctrl As New System.Web.UI.WebControls.TextBox()
            ' Holds the recipient text; its tab index is 2, so focus reaches it right after
            ' TxtFrom.
            Me.TxtTo = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "TxtTo"
            CType(ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("Style", "z-index: 101; left: 108px; position: absolute;" & vbCrLf & "            top: 135px")
            ' Width is a Unit in pixels; here the To box is 297 px wide.
            ctrl.Width = New System.Web.UI.WebControls.Unit(297.0, System.Web.UI.WebControls.UnitType.Pixel)
            ctrl.TabIndex = 2
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As System.Web.UI.LiteralControl
            Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "        ")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllblError() As System.Web.UI.WebControls.Label
            Dim ctrl As New System.Web.UI.WebControls.Label()
            ' Error label in red bold smaller text with no initial Text; it sits at top 581 px,
            ' below the Send and Close buttons at 541 to 543 px.
            Me.lblError = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblError"
            ctrl.Font.Bold = True
            ctrl.Font.Size = System.Web.UI.WebControls.FontUnit.Smaller
            ctrl.ForeColor = System.Drawing.Color.Red
            CType(ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("Style", "z-index: 114; left: 113px; position: absolute;" & vbCrLf & "            top: 581px")
            ctrl.Width = New System.Web.UI.WebControls.Unit(300.0, System.Web.UI.WebControls.UnitType.Pixel)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As System.Web.UI.LiteralControl
            ' A non-breaking space between the error label and the From label.
            Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "        &nbsp;" & vbCrLf & "        ")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllblFrom() As System.Web.UI.WebControls.Label
            Dim ctrl As New System.Web.UI.WebControls.Label()
            Me.lblFrom = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblFrom"
            CType(ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("Style", "z-index: 103; left: 25px; position: absolute;" & vbCrLf & "            top: 109px")
            ' Caption for the sender box; it is placed at top 109 px, above the To caption at 134
            ' px.
            ctrl.Text = "From:"
            ctrl.Width = New System.Web.UI.WebControls.Unit(58.0, System.Web.UI.WebControls.UnitType.Pixel)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As System.Web.UI.LiteralControl
            Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "        ")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlTxtFrom() As System.Web.UI.WebControls.TextBox
            Dim ctrl As New System.Web.UI.WebControls.TextBox()
            ' Sender box with tab index 1, so it is the first field reached by Tab; at top 106 px
            ' it also shows above the To box at 135 px, even though To comes first in the markup.
            Me.TxtFrom = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "TxtFrom"
            CType(ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("Style", "z-index: 104; left: 109px; position: absolute;" & vbCrLf & "            top: 106px")
            ctrl.Width = New System.Web.UI.WebControls.Unit(295.0, System.Web.UI.WebControls.UnitType.Pixel)
            ctrl.TabIndex = 1
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As System.Web.UI.LiteralControl
            Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "        ")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlTxtbody() As System.Web.UI.WebControls.TextBox
            Dim ctrl As New System.Web.UI.WebControls.TextBox()
            ' Message body box, 316 by 220 px at top 304 px.
            Me.Txtbody = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Txtbody"
            ctrl.Height = New System.Web.UI.WebControls.Unit(220.0, System.Web.UI.WebControls.UnitType.Pixel)
            CType(ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("Style", "z-index: 105; left: 106px;" & vbCrLf & "            position: absolute; top: 304px")
            ' MultiLine makes the TextBox render as a textarea instead of a single-line input.
            ctrl.TextMode = System.Web.UI.WebControls.TextBoxMode.MultiLine
            ctrl.Width = New System.Web.UI.WebControls.Unit(316.0, System.Web.UI.WebControls.UnitType.Pixel)
            ' Tab index 7 puts the body after the attachment box (5) and the Open button (6), and
            ' before Send (8).
            ctrl.TabIndex = 7
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As System.Web.UI.LiteralControl
            Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "        ")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlLabel1() As System.Web.UI.WebControls.Label
            Dim ctrl As New System.Web.UI.WebControls.Label()
            ' Kept in Label1; its caption is Subject: and it sits beside txtSubject.
            Me.Label1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Label1"
            CType(ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("Style", "z-index: 106; left: 23px; position: absolute;" & vbCrLf & "            top: 187px")
            ctrl.Text = "Subject:"
            ctrl.Width = New System.Web.UI.WebControls.Unit(62.0, System.Web.UI.WebControls.UnitType.Pixel)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As System.Web.UI.LiteralControl
            Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "        ")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtSubject() As System.Web.UI.WebControls.TextBox
            Dim ctrl As New System.Web.UI.WebControls.TextBox()
            Me.txtSubject = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtSubject"
            ' Subject box is also a 56 px high textarea, so the subject can span more than one
            ' line.
            ctrl.Height = New System.Web.UI.WebControls.Unit(56.0, System.Web.UI.WebControls.UnitType.Pixel)
            CType(ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("Style", "z-index: 107; left: 106px;" & vbCrLf & "            position: absolute; top: 183px")
            ctrl.TextMode = System.Web.UI.WebControls.TextBoxMode.MultiLine
            ctrl.Width = New System.Web.UI.WebControls.Unit(301.0, System.Web.UI.WebControls.UnitType.Pixel)
            ' Tab index 3; no field on this page has index 4, so focus moves from here straight to
            ' TxtAttachment at 5.
            ctrl.TabIndex = 3
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As System.Web.UI.LiteralControl
            Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "        ")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllblBody() As System.Web.UI.WebControls.Label
            Dim ctrl As New System.Web.UI.WebControls.Label()
            ' Caption beside the body box, offset 5 px below the box's top edge at 304 px.
            Me.lblBody = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblBody"
            CType(ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("Style", "z-index: 108; left: 24px; position: absolute;" & vbCrLf & "            top: 309px")
            ctrl.Text = "Body:"
            ctrl.Width = New System.Web.UI.WebControls.Unit(51.0, System.Web.UI.WebControls.UnitType.Pixel)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As System.Web.UI.LiteralControl
            ' Another non-breaking space between the Body caption and the Attachment caption.
            Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "        &nbsp;" & vbCrLf & "        ")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllblAttachment() As System.Web.UI.WebControls.Label
            Dim ctrl As New System.Web.UI.WebControls.Label()
            Me.lblAttachment = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblAttachment"
            ' Attachment caption at top 262 px, level with TxtAttachment at 263 px.
            CType(ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("Style", "z-index: 109; left: 23px; position: absolute;" & vbCrLf & "            top: 262px")
            ctrl.Text = "Attachment:"
            ctrl.Width = New System.Web.UI.WebControls.Unit(50.0, System.Web.UI.WebControls.UnitType.Pixel)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As System.Web.UI.LiteralControl
            Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "        ")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlBtnEmail() As System.Web.UI.WebControls.Button
            Dim ctrl As New System.Web.UI.WebControls.Button()
            ' Send button; a Button renders as a submit input, so clicking it posts form1 back to
            ' this page.
            Me.BtnEmail = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "BtnEmail"
            CType(ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("Style", "z-index: 110; left: 110px; position: absolute;" & vbCrLf & "            top: 543px; right: 469px;")
            ctrl.Text = "Send"
            ctrl.Width = New System.Web.UI.WebControls.Unit(82.0, System.Web.UI.WebControls.UnitType.Pixel)
            ' Tab index 8 follows the body box, so Tab goes from the message straight to Send.
            ctrl.TabIndex = 8
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As System.Web.UI.LiteralControl
            Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "        ")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnCancel() As System.Web.UI.WebControls.Button
            Dim ctrl As New System.Web.UI.WebControls.Button()
            ' Button with the caption Close; it is also a submit button and posts the form back
            ' like Send.
            Me.btnCancel = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnCancel"
            CType(ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("Style", "z-index: 111; left: 246px; position: absolute;" & vbCrLf & "            top: 541px")
            ctrl.Text = "Close"
            ctrl.Width = New System.Web.UI.WebControls.Unit(65.0, System.Web.UI.WebControls.UnitType.Pixel)
            ' Tab index 9 is the highest on the page, making this the last control reached by Tab.
            ctrl.TabIndex = 9
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As System.Web.UI.LiteralControl
            Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "        ")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlTxtAttachment() As System.Web.UI.WebControls.TextBox
            Dim ctrl As New System.Web.UI.WebControls.TextBox()
            ' A plain single-line TextBox, not a file-upload input, so only the typed text is
            ' posted with the form.
            Me.TxtAttachment = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "TxtAttachment"
            ' Starts at left 107 px and is 297 px wide, so its right edge is at 404 px.
            CType(ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("Style", "z-index: 112; left: 107px; position: absolute;" & vbCrLf & "            top: 263px; ")
            ctrl.Width = New System.Web.UI.WebControls.Unit(297.0, System.Web.UI.WebControls.UnitType.Pixel)
            ctrl.TabIndex = 5
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As System.Web.UI.LiteralControl
            Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "        ")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnOpen() As System.Web.UI.WebControls.Button
            Dim ctrl As New System.Web.UI.WebControls.Button()
            ' Open button at left 431 px, leaving a 27 px gap after TxtAttachment's right edge at
            ' 404 px.
            Me.btnOpen = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnOpen"
            CType(ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("Style", "z-index: 113; left: 431px; position: absolute;" & vbCrLf & "            top: 261px")
            ctrl.Text = "Open"
            ctrl.Width = New System.Web.UI.WebControls.Unit(50.0, System.Web.UI.WebControls.UnitType.Pixel)
            ' Tab index 6 puts it between the attachment box (5) and the body (7).
            ctrl.TabIndex = 6
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As System.Web.UI.LiteralControl
            ' Closes the field div; the form's closing tag is written by the form control itself.
            Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "    " & vbCrLf & "    </div>" & vbCrLf & "    ")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlform1() As System.Web.UI.HtmlControls.HtmlForm
            ' Server form that holds every input; it posts back to the page, and the page allows
            ' only one such server form.
            Dim ctrl As New System.Web.UI.HtmlControls.HtmlForm()
            ' Stored in form1 before the children are added, so the member is set even while the
            ' form is still being filled.
            Me.form1 = ctrl
            ctrl.ID = "form1"
            Dim parser As System.Web.UI.IParserAccessor = ctrl
            ' Children are added as alternating literal markup and named controls; changing this
            ' order changes the rendered HTML order.
            parser.AddParsedSubObject(Me.__BuildControl__control15())
            parser.AddParsedSubObject(Me.__BuildControlltlHeader())
            parser.AddParsedSubObject(Me.__BuildControl__control16())
            parser.AddParsedSubObject(Me.__BuildControllblUser())
            parser.AddParsedSubObject(Me.__BuildControl__control17())
            parser.AddParsedSubObject(Me.__BuildControllblTitle())
            parser.AddParsedSubObject(Me.__BuildControl__control19())
            parser.AddParsedSubObject(Me.__BuildControllblEmailTo())
            parser.AddParsedSubObject(Me.__BuildControl__control20())
            parser.AddParsedSubObject(Me.__BuildControlTxtTo())
            parser.AddParsedSubObject(Me.__BuildControl__control21())
            ' lblError is added here in markup, between the To and From fields; its position on
            ' screen still comes only from its absolute offsets.
            parser.AddParsedSubObject(Me.__BuildControllblError())
            parser.AddParsedSubObject(Me.__BuildControl__control22())
            parser.AddParsedSubObject(Me.__BuildControllblFrom())
            parser.AddParsedSubObject(Me.__BuildControl__control23())
            parser.AddParsedSubObject(Me.__BuildControlTxtFrom())
            parser.AddParsedSubObject(Me.__BuildControl__control24())
            parser.AddParsedSubObject(Me.__BuildControlTxtbody())
            parser.AddParsedSubObject(Me.__BuildControl__control25())
            parser.AddParsedSubObject(Me.__BuildControlLabel1())
            parser.AddParsedSubObject(Me.__BuildControl__control26())
            parser.AddParsedSubObject(Me.__BuildControltxtSubject())
            parser.AddParsedSubObject(Me.__BuildControl__control27())
            parser.AddParsedSubObject(Me.__BuildControllblBody())
            parser.AddParsedSubObject(Me.__BuildControl__control28())
            parser.AddParsedSubObject(Me.__BuildControllblAttachment())
            parser.AddParsedSubObject(Me.__BuildControl__control29())
            ' Send, Close, the attachment box and Open come last in the markup even though their
            ' tab indexes interleave with the fields above.
            parser.AddParsedSubObject(Me.__BuildControlBtnEmail())
            parser.AddParsedSubObject(Me.__BuildControl__control30())
            parser.AddParsedSubObject(Me.__BuildControlbtnCancel())
            parser.AddParsedSubObject(Me.__BuildControl__control31())
            parser.AddParsedSubObject(Me.__BuildControlTxtAttachment())
            parser.AddParsedSubObject(Me.__BuildControl__control32())
            parser.AddParsedSubObject(Me.__BuildControlbtnOpen())
            parser.AddParsedSubObject(Me.__BuildControl__control33())
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control34() As System.Web.UI.LiteralControl
            ' Closing body and html tags, the final top-level child, written after the form.
            Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal page As emailmodule_aspx)
            ' Runs before any control is created, so a culture set by an override in EmailModule
            ' is already in place while the builders run.
            Me.InitializeCulture()
            ' The page is the parser target here, so its five top-level children are the opening
            ' markup, the head, the body opener, the form and the closing markup, in that order.
            Dim parser As System.Web.UI.IParserAccessor = page
            parser.AddParsedSubObject(Me.__BuildControl__control2())
            parser.AddParsedSubObject(Me.__BuildControl__control3())
            parser.AddParsedSubObject(Me.__BuildControl__control14())
            parser.AddParsedSubObject(Me.__BuildControlform1())
            parser.AddParsedSubObject(Me.__BuildControl__control34())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' The base initialization must run first, before the controls are added to the page.
            MyBase.FrameworkInitialize()
            ' Builds the whole control tree before the page life cycle goes on, so the named
            ' members are set before any page event runs.
            Me.__BuildControlTree(Me)
            ' Adds the shared wrapped dependencies from the constructor to this page instance.
            Me.AddWrappedFileDependencies(emailmodule_aspx.__fileDependencies)
            ' Turns on request validation; after this, reading the Form, QueryString or Cookies
            ' collections throws HttpRequestValidationException when they hold markup-like input.
            Me.Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' Fixed value returned for every instance; the framework uses it in view state checks,
            ' so it has to stay the same between the request that renders the page and the one
            ' that posts it back.
            Return -1983343644
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            ' Adds nothing of its own; all processing, including the life cycle that calls
            ' FrameworkInitialize, runs in the base implementation.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
