' Builds the server control tree for a preview page where a user picks a sender, sees recipient
' addresses as a check-box list, chooses the BCC and activity options, and can e-mail, print or
' return, with the previewed content placed in a div below. FrameworkInitialize calls
' BuildControlTree, which writes the HTML head and body as literal text and calls
' BuildControlForm1. BuildControlForm1 calls the control builders in page order, so each control
' lands between the literal markup around it. The shared flag and dependency object are filled by
' the first constructor and reused by every later instance. The control fields assigned here are
' not declared in this class, so they come from the inherited SWPreview type.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace ASP
    ''' <summary>
    ''' The page class for ~/SWPreview.aspx; it inherits SWPreview so each builder can store its
    ''' control in a field of that type.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class swpreview_aspx
        Inherits Global.SWPreview

        ''' <summary>
        ''' Shared by all instances, and false until the first constructor runs; it is set only
        ''' after fileDependencies is filled, so later instances skip straight past the dependency
        ''' setup.
        ''' </summary>
        Private Shared initialized As Boolean
        ''' <summary>
        ''' Holds whatever GetWrappedFileDependencies returns; this class never inspects it and only
        ''' hands it back to AddWrappedFileDependencies in FrameworkInitialize.
        ''' </summary>
        Private Shared fileDependencies As Object

        ''' <summary>
        ''' Sets the page's app-relative path before the dependency list is built from the same
        ''' path.
        ''' </summary>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/SWPreview.aspx"
            If Not initialized Then
                ' A VB array declared with upper bound 1 has two slots, one for the markup file
                ' and one for its code file.
                Dim dependencies(1) As String
                dependencies(0) = "~/SWPreview.aspx"
                dependencies(1) = "~/SWPreview.aspx.vb"
                fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                initialized = True
            End If
            ' ScriptTimeout is in seconds, so 30000000 is about 347 days (30000000 / 86400).
            ' Unlike the block above, it runs on every construction.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False means the framework does not bind handlers such as Page_Load by name.
        ''' Any handler must be attached explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Server-side title element, stored in the title field so code can change it at run time;
        ''' its only child is the literal text "Preview".
        ''' </summary>
        Private Function BuildControlTitle() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("title")
            title = ctrl
            ctrl.ID = "title"
            CType(ctrl, IParserAccessor).AddParsedSubObject(New LiteralControl("Preview"))
            Return ctrl
        End Function

        Private Function BuildControlLblSendfromHeader() As Label
            Dim ctrl As New Label()
            lblSendfromHeader = ctrl
            ' Applies the page's style-sheet skin first, so the explicit font, class and height
            ' set below override any skin values.
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblSendfromHeader"
            ctrl.CssClass = "ValroRixText"
            ' The same 10-point size is set on every labelled input control in the form, so a size
            ' change has to be made in each builder.
            ctrl.Font.Size = New FontUnit(New Unit(10.0, UnitType.Point))
            ctrl.Font.Bold = True
            ctrl.Height = New Unit(0.0, UnitType.Percentage)
            CType(ctrl, IParserAccessor).AddParsedSubObject(New LiteralControl("Send from:"))
            Return ctrl
        End Function

        Private Function BuildControlTxtSendfrom() As TextBox
            Dim ctrl As New TextBox()
            txtSendfrom = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtSendfrom"
            ctrl.Font.Size = New FontUnit(New Unit(10.0, UnitType.Point))
            ctrl.CssClass = "ValroRixText"
            ctrl.Height = New Unit(0.0, UnitType.Percentage)
            Return ctrl
        End Function

        ''' <summary>
        ''' Checked = True is only the state on a fresh request; on a postback the posted value
        ''' replaces it when the control loads.
        ''' </summary>
        Private Function BuildControlCbBCC() As CheckBox
            Dim ctrl As New CheckBox()
            cbBCC = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cbBCC"
            ctrl.Width = New Unit(100.0, UnitType.Percentage)
            ctrl.CssClass = "ValroRixText"
            ctrl.Font.Size = New FontUnit(New Unit(10.0, UnitType.Point))
            ctrl.Checked = True
            ctrl.Text = "Add your e-mail to BCC line?"
            ctrl.Height = New Unit(0.0, UnitType.Percentage)
            Return ctrl
        End Function

        Private Function BuildControlLblText() As Label
            Dim ctrl As New Label()
            lblText = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblText"
            ctrl.CssClass = "ValroRixText"
            ctrl.Font.Size = New FontUnit(New Unit(10.0, UnitType.Point))
            ctrl.Font.Bold = True
            ctrl.Height = New Unit(0.0, UnitType.Percentage)
            CType(ctrl, IParserAccessor).AddParsedSubObject(New LiteralControl("Send to following e-mail addresses:"))
            Return ctrl
        End Function

        ''' <summary>
        ''' No items are added here, so the list renders empty until other code fills it.
        ''' </summary>
        Private Function BuildControlCblEmailAddresses() As CheckBoxList
            Dim ctrl As New CheckBoxList()
            cblEmailAddresses = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cblEmailAddresses"
            ctrl.Font.Size = New FontUnit(New Unit(10.0, UnitType.Point))
            ctrl.CssClass = "ValroRixText"
            ctrl.Height = New Unit(0.0, UnitType.Percentage)
            Return ctrl
        End Function

        Private Function BuildControlCbAddActivity() As CheckBox
            Dim ctrl As New CheckBox()
            cbAddActivity = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cbAddActivity"
            ctrl.CssClass = "ValroRixText"
            ctrl.Width = New Unit(100.0, UnitType.Percentage)
            ctrl.Font.Size = New FontUnit(New Unit(10.0, UnitType.Point))
            ' Starts unchecked, the opposite default to the BCC box, and is the only check box
            ' drawn bold.
            ctrl.Checked = False
            ctrl.Text = "Add an activity record?"
            ctrl.Font.Bold = True
            Return ctrl
        End Function

        ''' <summary>
        ''' A server Button that posts Form1 back; no click handler is attached to it in this class.
        ''' </summary>
        Private Function BuildControlEmailhtml() As Button
            Dim ctrl As New Button()
            emailhtml = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "emailhtml"
            ctrl.Text = "E-mail"
            Return ctrl
        End Function

        ''' <summary>
        ''' The onclick calls printPage() from the head script, which hides divNoPrint and opens the
        ''' print dialog. Because the type is submit and the handler does not cancel the click, the
        ''' form is also submitted afterwards.
        ''' </summary>
        Private Function BuildControlPrint() As HtmlInputSubmit
            Dim ctrl As New HtmlInputSubmit()
            print = ctrl
            ctrl.ID = "print"
            CType(ctrl, IAttributeAccessor).SetAttribute("onclick", "printPage();")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "submit")
            ctrl.Value = "Print"
            ctrl.Name = "print"
            Return ctrl
        End Function

        ''' <summary>
        ''' A plain submit input with no client script; clicking it only posts Form1 back.
        ''' </summary>
        Private Function BuildControlReturntoletters() As HtmlInputSubmit
            Dim ctrl As New HtmlInputSubmit()
            returntoletters = ctrl
            ctrl.ID = "returntoletters"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "submit")
            ctrl.Value = "Return to Mail Merge Grid"
            ctrl.Name = "returntoletters"
            Return ctrl
        End Function

        ''' <summary>
        ''' Empty red bold label in its own row below the buttons. It is still inside divNoPrint, so
        ''' printPage hides it along with the controls.
        ''' </summary>
        Private Function BuildControlLblSentMessage() As Label
            Dim ctrl As New Label()
            lblSentMessage = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblSentMessage"
            ctrl.ForeColor = System.Drawing.Color.Red
            ctrl.Font.Bold = True
            Return ctrl
        End Function

        ''' <summary>
        ''' The DIV with ID "document" is added after divNoPrint closes, so it stays visible when
        ''' printPage hides the controls; its content is not set here.
        ''' </summary>
        Private Function BuildControlDocument() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("DIV")
            document = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "WIDTH: 90%; HEIGHT: 90%")
            CType(ctrl, IAttributeAccessor).SetAttribute("align", "left")
            ctrl.ID = "document"
            Return ctrl
        End Function

        ''' <summary>
        ''' Child order here is render order: each literal opens the table cells that the following
        ''' control fills, and the next literal closes them. Reordering calls without moving the
        ''' literals breaks the table nesting.
        ''' </summary>
        Private Function BuildControlForm1() As HtmlForm
            Dim ctrl As New HtmlForm()
            Form1 = ctrl
            ctrl.ID = "Form1"
            ctrl.Method = "post"
            Dim parser As IParserAccessor = ctrl

            ' Opens the div whose id "divNoPrint" must match the lookup in printPage; renaming
            ' either one stops printing from hiding the controls.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(3, vbTab) & "<div id=""divNoPrint"" align=""left"">" & vbCrLf &
                StrDup(4, vbTab) & "<table cellSpacing=""0"" border=""0"" width=""90%"">" & vbCrLf &
                StrDup(5, vbTab) & "<tr>" & vbCrLf &
                StrDup(6, vbTab) & "<td>" & vbCrLf &
                StrDup(7, vbTab) & "<table align=""left"" width=""100%"">" & vbCrLf &
                StrDup(7, vbTab) & vbCrLf &
                StrDup(7, vbTab) & "   <tr>" & vbCrLf &
                StrDup(9, vbTab) & "<td>"))
            parser.AddParsedSubObject(BuildControlLblSendfromHeader())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(9, vbTab) & "</td>" & vbCrLf &
                StrDup(8, vbTab) & "</tr>" & vbCrLf &
                StrDup(8, vbTab) & "<tr>" & vbCrLf &
                StrDup(9, vbTab) & "<td>"))
            parser.AddParsedSubObject(BuildControlTxtSendfrom())
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf &
                StrDup(8, vbTab) & "</tr>" & StrDup(8, vbTab) & vbCrLf &
                StrDup(7, vbTab) & vbCrLf &
                StrDup(7, vbTab) & "   <tr width=""100%"">" & vbCrLf &
                StrDup(9, vbTab) & "<td width=""100%"">"))
            parser.AddParsedSubObject(BuildControlCbBCC())
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf &
                StrDup(8, vbTab) & "</tr>" & vbCrLf &
                StrDup(8, vbTab) & vbCrLf &
                StrDup(8, vbTab) & vbCrLf &
                StrDup(8, vbTab) & "<tr>" & vbCrLf &
                StrDup(9, vbTab) & "<td>"))
            parser.AddParsedSubObject(BuildControlLblText())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(9, vbTab) & "</td>" & vbCrLf &
                StrDup(8, vbTab) & "</tr>" & vbCrLf &
                StrDup(8, vbTab) & "<tr>" & vbCrLf &
                StrDup(9, vbTab) & "<td>"))
            parser.AddParsedSubObject(BuildControlCblEmailAddresses())
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf &
                StrDup(8, vbTab) & "</tr>" & vbCrLf &
                StrDup(8, vbTab) & "<tr>" & vbCrLf &
                StrDup(9, vbTab) & "<td>&nbsp;</td>" & vbCrLf &
                StrDup(8, vbTab) & "</tr>" & StrDup(16, vbTab) & vbCrLf &
                StrDup(8, vbTab) & vbCrLf &
                StrDup(8, vbTab) & "<tr width=""100%"">" & vbCrLf &
                StrDup(9, vbTab) & "<td width=""100%"">"))
            parser.AddParsedSubObject(BuildControlCbAddActivity())
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf &
                StrDup(8, vbTab) & "</tr>" & vbCrLf &
                StrDup(8, vbTab) & "<tr>" & vbCrLf &
                StrDup(9, vbTab) & "<td>"))
            parser.AddParsedSubObject(BuildControlEmailhtml())
            ' The e-mail, print and return buttons share one table cell, separated only by
            ' whitespace.
            parser.AddParsedSubObject(New LiteralControl(StrDup(9, vbTab) & vbCrLf & StrDup(9, vbTab)))
            parser.AddParsedSubObject(BuildControlPrint())
            parser.AddParsedSubObject(BuildControlReturntoletters())
            ' Closes the inner table and starts a full-width row for the sent-message label.
            parser.AddParsedSubObject(New LiteralControl("</input></td>" & vbCrLf &
                StrDup(8, vbTab) & "</tr>" & vbCrLf &
                StrDup(7, vbTab) & "</table>" & vbCrLf &
                StrDup(6, vbTab) & "</td>" & vbCrLf &
                StrDup(5, vbTab) & "</tr>" & vbCrLf &
                StrDup(5, vbTab) & "<tr>" & vbCrLf &
                StrDup(6, vbTab) & "<td colspan=""2""><br>" & vbCrLf &
                StrDup(7, vbTab)))
            parser.AddParsedSubObject(BuildControlLblSentMessage())
            ' The literal ends with the horizontal rule, the closing of both tables and
            ' divNoPrint, and a line break, so the document div comes after all of the
            ' print-hidden markup.
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf &
                StrDup(5, vbTab) & "</tr>" & vbCrLf &
                StrDup(5, vbTab) & "<tr width=""100%"">" & vbCrLf &
                StrDup(6, vbTab) & "<td width=""100%"" colspan=""2""><hr style=""BORDER-TOP-STYLE: groove; BORDER-RIGHT-STYLE: groove; BORDER-LEFT-STYLE: groove; BORDER-BOTTOM-STYLE: groove"">" & vbCrLf &
                StrDup(6, vbTab) & "</td>" & vbCrLf &
                StrDup(5, vbTab) & "</tr>" & vbCrLf &
                StrDup(4, vbTab) & "</table>" & vbCrLf &
                StrDup(3, vbTab) & "</div>" & vbCrLf &
                StrDup(3, vbTab) & "<br>" & vbCrLf &
                StrDup(3, vbTab)))
            parser.AddParsedSubObject(BuildControlDocument())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab))
            Return ctrl
        End Function

        ''' <summary>
        ''' InitializeCulture runs first so that culture settings are in place before any control is
        ''' created. The page then receives the doctype and head, the title, the rest of the head
        ''' with the script, and finally the form and closing tags.
        ''' </summary>
        Private Sub BuildControlTree(ByVal page As swpreview_aspx)
            Me.InitializeCulture()
            Dim parser As IParserAccessor = page
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">" & vbCrLf &
                "<HTML>" & vbCrLf &
                vbTab & "<HEAD>" & vbCrLf &
                vbTab & vbTab))
            parser.AddParsedSubObject(BuildControlTitle())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf &
                vbTab & vbTab & "<meta content=""Microsoft Visual Studio .NET 7.1"" name=""GENERATOR"">" & vbCrLf &
                vbTab & vbTab & "<meta content=""Visual Basic .NET 7.1"" name=""CODE_LANGUAGE"">" & vbCrLf &
                vbTab & vbTab & "<meta content=""JavaScript"" name=""vs_defaultClientScript"">" & vbCrLf &
                vbTab & vbTab & "<meta content=""http://schemas.microsoft.com/intellisense/ie5"" name=""vs_targetSchema"">" & vbCrLf &
                vbTab & vbTab & "<META HTTP-EQUIV=""Pragma"" CONTENT=""no-cache"">" & vbCrLf &
                "<META HTTP-EQUIV=""Expires"" CONTENT=""-1"">" & vbCrLf &
                vbTab & vbTab & "<LINK title=""ElriVia"" href=""ValroRix.css"" type=""text/css"" rel=""stylesheet"">" & vbCrLf &
                vbTab & vbTab & "<SCRIPT language=""javascript"">" & vbCrLf &
                StrDup(4, vbTab) & "function printPage() {" & vbCrLf &
                StrDup(5, vbTab) & "document.all['divNoPrint'].style.display = 'none';" & vbCrLf &
                StrDup(5, vbTab) & "window.print();" & vbCrLf &
                StrDup(4, vbTab) & "}" & vbCrLf &
                "function emailhtml_onclick() {" & vbCrLf &
                vbCrLf &
                "}" & vbCrLf &
                vbCrLf &
                vbTab & vbTab & "</SCRIPT>" & vbCrLf &
                vbTab & "</HEAD>" & vbCrLf &
                vbTab & "<body>" & vbCrLf &
                vbTab & vbTab))
            parser.AddParsedSubObject(BuildControlForm1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & "</body>" & vbCrLf & "</HTML>" & vbCrLf))
        End Sub

        ''' <summary>
        ''' The base call runs first, then the tree is built. Finally the page is tied to both files
        ''' from the constructor, so an edit to either one makes the runtime rebuild the page.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            BuildControlTree(Me)
            Me.AddWrappedFileDependencies(fileDependencies)
        End Sub

        ''' <summary>
        ''' Returns a fixed value for this page type; it does not depend on any instance state.
        ''' </summary>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -959408142
        End Function
    End Class
End Namespace
