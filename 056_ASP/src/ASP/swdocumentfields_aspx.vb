' Builds the page's control tree in code, in the order the markup renders, for a page class that
' derives from SWDocumentFields. FrameworkInitialize runs the base setup, then BuildControlTree,
' which appends literal HTML and server controls to the page. The title, the form and the
' tblFields table are stored in inherited fields, so the base class's Page_Load can fill tblFields
' with merge fields. The body carries a doSelect script that sets window.returnValue and closes
' the window, which passes a chosen value back to the window that opened it.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP

    ''' <summary>
    ''' The page class that is served for the app-relative path set in the constructor. The markup
    ''' and controls come from the Build methods; all data handling stays in the SWDocumentFields
    ''' base class.
    ''' </summary>
    Public Class swdocumentfields_aspx
        Inherits Global.SWDocumentFields

        ''' <summary>
        ''' Sets the virtual path that app-relative references resolve against and raises the server
        ''' script timeout before any request processing runs.
        ''' </summary>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/SWDocumentFields.aspx"
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' With automatic event wiring off, handlers fire only through Handles clauses, such as
        ''' Page_Load and Page_Init in the base class; a handler that relies on its name alone will
        ''' not run.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' The trailing tabs indent the title element that BuildControlTree adds right after this
        ''' literal.
        ''' </summary>
        Private Function BuildHeadStartLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">" & vbCrLf & _
                                      "<HTML>" & vbCrLf & _
                                      vbTab & "<HEAD>" & vbCrLf & _
                                      vbTab & vbTab)
        End Function

        Private Function BuildTitleTextLiteral() As LiteralControl
            Return New LiteralControl("DocumentFields")
        End Function

        ''' <summary>
        ''' The control is stored in the inherited title field before it is returned, so code-behind
        ''' can reach it; the text is added through IParserAccessor in the same way the parser adds
        ''' parsed children.
        ''' </summary>
        Private Function BuildTitle() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("title")
            title = ctrl
            ctrl.ID = "title"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(BuildTitleTextLiteral())
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the head and opens the body. When this window was opened as a dialog, doSelect(v)
        ''' hands v to the caller as its return value and closes the window.
        ''' </summary>
        Private Function BuildHeadEndLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & _
                                      vbTab & vbTab & "<meta name=""GENERATOR"" content=""Microsoft Visual Studio .NET 7.1"">" & vbCrLf & _
                                      vbTab & vbTab & "<meta name=""CODE_LANGUAGE"" content=""Visual Basic .NET 7.1"">" & vbCrLf & _
                                      vbTab & vbTab & "<meta name=""vs_defaultClientScript"" content=""JavaScript"">" & vbCrLf & _
                                      vbTab & vbTab & "<meta name=""vs_targetSchema"" content=""http://schemas.microsoft.com/intellisense/ie3-2nav3-0"">" & vbCrLf & _
                                      vbTab & vbTab & " <LINK title=""ElriVia"" href=""ValroRix.css"" type=""text/css"" rel=""stylesheet"">" & vbCrLf & _
                                      vbTab & vbTab & vbTab & " <META http-equiv=""Pragma"" content=""no-cache"">" & vbCrLf & _
                                      vbTab & vbTab & "<META http-equiv=""Expires"" content=""-1"">" & vbCrLf & _
                                      vbTab & "</HEAD>" & vbCrLf & _
                                      vbTab & "<body>" & vbCrLf & _
                                      vbTab & vbTab & "<SCRIPT>" & vbCrLf & _
                                      "    function doSelect(v_strValue) {" & vbCrLf & _
                                      "      window.returnValue = v_strValue;" & vbCrLf & _
                                      "      window.close();}" & vbCrLf & _
                                      vbTab & vbTab & "</SCRIPT>" & vbCrLf & _
                                      vbTab & vbTab)
        End Function

        ''' <summary>
        ''' Opens the layout table cell that wraps tblFields; BuildTableEndLiteral closes it, so
        ''' BuildForm must keep the three controls in this order.
        ''' </summary>
        Private Function BuildTableStartLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & _
                                      vbTab & vbTab & vbTab & "<TABLE id=""Table1"" cellSpacing=""2"" cellPadding=""0"" border=""0"">" & vbCrLf & _
                                      vbTab & vbTab & vbTab & vbTab & "<TR>" & vbCrLf & _
                                      vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>" & vbCrLf & _
                                      vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        End Function

        ''' <summary>
        ''' ApplyStyleSheetSkin runs before the explicit settings, so the border, spacing and CSS
        ''' values below override any theme skin values.
        ''' </summary>
        Private Function BuildFieldsTable() As Table
            Dim ctrl As New Table()
            tblFields = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "tblFields"
            ctrl.BorderColor = System.Drawing.Color.Navy
            ctrl.BorderWidth = New Unit(1.0R, UnitType.Pixel)
            ctrl.CellPadding = 0
            ctrl.CellSpacing = 0
            ctrl.BorderStyle = BorderStyle.Solid
            ctrl.CssClass = "ValroRixText"
            Return ctrl
        End Function

        Private Function BuildTableEndLiteral() As LiteralControl
            Return New LiteralControl("</TD>" & vbCrLf & _
                                      vbTab & vbTab & vbTab & vbTab & "</TR>" & vbCrLf & _
                                      vbTab & vbTab & vbTab & "</TABLE>" & vbCrLf & _
                                      vbTab & vbTab)
        End Function

        ''' <summary>
        ''' Posts back to the same page, with the fields table inside the form.
        ''' </summary>
        Private Function BuildForm() As HtmlForm
            Dim ctrl As New HtmlForm()
            Form1 = ctrl
            ctrl.ID = "Form1"
            ctrl.Method = "post"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(BuildTableStartLiteral())
            parser.AddParsedSubObject(BuildFieldsTable())
            parser.AddParsedSubObject(BuildTableEndLiteral())
            Return ctrl
        End Function

        Private Function BuildBodyEndLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & vbTab & "</body>" & vbCrLf & "</HTML>" & vbCrLf)
        End Function

        ''' <summary>
        ''' The order of AddParsedSubObject calls is the order of the rendered HTML: head, title,
        ''' rest of head and script, form, then closing tags. InitializeCulture runs first so the
        ''' culture is set before any control is created.
        ''' </summary>
        Private Sub BuildControlTree(ByVal page As swdocumentfields_aspx)
            Me.InitializeCulture()
            Dim parser As IParserAccessor = page
            parser.AddParsedSubObject(BuildHeadStartLiteral())
            parser.AddParsedSubObject(BuildTitle())
            parser.AddParsedSubObject(BuildHeadEndLiteral())
            parser.AddParsedSubObject(BuildForm())
            parser.AddParsedSubObject(BuildBodyEndLiteral())
        End Sub

        ''' <summary>
        ''' The base setup runs first, then the tree is built. ValidateInput then marks the request
        ''' so that form, query string and cookie values are validated when the code reads them.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            BuildControlTree(Me)
            Me.Request.ValidateInput()
        End Sub

    End Class

End Namespace
