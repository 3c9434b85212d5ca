' Builds the server control tree for the Attachments popup page and serves requests for it.
' FrameworkInitialize calls BuildControlTree, which fans out to Build* helpers. Each helper
' creates one control, stores it in the inherited member of the same name and appends its children
' through IParserAccessor.AddParsedSubObject, so the order of those calls is the order of the
' rendered markup. The page is a header with a client script, a multipart form holding buttons, a
' hidden FinalFile field, a file chooser, a message span and a hidden details panel, then a
' footer. The shared dependency list is filled by the first constructed instance and reused by
' every later one.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class attachments_aspx
        Inherits Global.Attachments

        ''' <summary>
        ''' Shared across all instances in the application domain; set to True once the first
        ''' constructor has filled pageDependencies, so later constructions skip rebuilding it.
        ''' </summary>
        Private Shared pageInitialized As Boolean
        ''' <summary>
        ''' Wrapped dependency list for the .aspx file and its code file; FrameworkInitialize hands
        ''' it to each new instance through AddWrappedFileDependencies.
        ''' </summary>
        Private Shared pageDependencies As Object

        ''' <summary>
        ''' The virtual path is assigned before the shared check, so every instance gets it, while
        ''' the dependency array is built only on the first construction.
        ''' </summary>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/Attachments.aspx"
            If Not pageInitialized Then
                Dim dependencies(1) As String
                dependencies(0) = "~/Attachments.aspx"
                dependencies(1) = "~/Attachments.aspx.vb"
                pageDependencies = Me.GetWrappedFileDependencies(dependencies)
                pageInitialized = True
            End If
            ' ScriptTimeout is measured in seconds, so 30000000 allows a single request to run for
            ' about 347 days before the runtime aborts it.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False stops the page from wiring handlers such as Page_Load by name, so any
        ''' event code has to be attached explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Returns a line break followed by the given number of tab characters, e.g. tabs=2 gives
        ''' CRLF+Tab+Tab and tabs=0 gives just CRLF; a negative count makes the String constructor
        ''' throw ArgumentOutOfRangeException.
        ''' </summary>
        Private Shared Function NewLineTabs(ByVal tabs As Integer) As String
            Return vbCrLf & New String(ControlChars.Tab, tabs)
        End Function

        ''' <summary>
        ''' Emits everything up to and including the opening body tag as a single static literal.
        ''' The post_value script reads the element with id FinalFile and writes its value into the
        ''' SW102 field of the SWMain form in the opener window, then closes itself. It therefore
        ''' only works when this page was opened by a window containing that form.
        ''' </summary>
        Private Function BuildPageHeader() As LiteralControl
            Dim text As String = vbCrLf & "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">" &
                vbCrLf & "<HTML>" &
                NewLineTabs(1) & "<HEAD>" &
                NewLineTabs(2) & "<title>Attachments</title>" &
                NewLineTabs(2) & "<META http-equiv=""Content-Type"" content=""text/html; charset=windows-1252"">" &
                NewLineTabs(2) & "<meta content=""Microsoft Visual Studio .NET 7.1"" name=""GENERATOR"">" &
                NewLineTabs(2) & "<meta content=""Visual Basic .NET 7.1"" name=""CODE_LANGUAGE"">" &
                NewLineTabs(2) & "<meta content=""JavaScript"" name=""vs_defaultClientScript"">" &
                NewLineTabs(2) & "<meta content=""http://schemas.microsoft.com/intellisense/ie5"" name=""vs_targetSchema"">" &
                NewLineTabs(2) & "<META HTTP-EQUIV=""Pragma"" CONTENT=""no-cache"">" &
                vbCrLf & "<META HTTP-EQUIV=""Expires"" CONTENT=""-1"">" &
                NewLineTabs(2) & "<LINK title=""ElriVia"" href=""ValroRix.css"" type=""text/css"" rel=""stylesheet"">" &
                NewLineTabs(2) & "<script language=""javascript"">" &
                NewLineTabs(5) & "function post_value(){" &
                NewLineTabs(7) & "var s = document.getElementById(""FinalFile"").value;" &
                NewLineTabs(7) & "opener.document.SWMain.SW102.value = s;" &
                NewLineTabs(7) & "self.close();" &
                NewLineTabs(5) & "}" &
                NewLineTabs(2) & "</script>" &
                NewLineTabs(1) & "</HEAD>" &
                NewLineTabs(1) & "<body >" &
                NewLineTabs(2)
            Return New LiteralControl(text)
        End Function

        ''' <summary>
        ''' Opens the layout table, its first row and the first cell, which stays open for the two
        ''' buttons until BuildRowBreak closes it.
        ''' </summary>
        Private Function BuildFormOpening() As LiteralControl
            Return New LiteralControl(NewLineTabs(3) & "<table cellSpacing=""0"" cellPadding=""0"" width=""100%"" border=""0"">" &
                NewLineTabs(4) & "<TR>" &
                NewLineTabs(5) & "<TD>&nbsp;")
        End Function

        Private Function BuildReturnCaption() As LiteralControl
            Return New LiteralControl("Return")
        End Function

        ''' <summary>
        ''' Builds a button of type button, so clicking it never submits the form; its onclick runs
        ''' post_value from the header script. The caption is added as a child literal, so it
        ''' renders between the button tags.
        ''' </summary>
        Private Function BuildReturnButton() As HtmlButton
            Dim button As New HtmlButton()
            cmdReturn = button
            ' Attributes set through IAttributeAccessor go into the control's attribute collection
            ' and render exactly as given.
            DirectCast(button, IAttributeAccessor).SetAttribute("value", "return")
            DirectCast(button, IAttributeAccessor).SetAttribute("type", "button")
            button.ID = "cmdReturn"
            DirectCast(button, IAttributeAccessor).SetAttribute("name", "cmdUpload")
            DirectCast(button, IAttributeAccessor).SetAttribute("onclick", "post_value();")
            Dim caption As LiteralControl = BuildReturnCaption()
            Dim parser As IParserAccessor = button
            parser.AddParsedSubObject(caption)
            Return button
        End Function

        Private Function BuildButtonSeparator() As LiteralControl
            Return New LiteralControl(NewLineTabs(6))
        End Function

        ''' <summary>
        ''' Builds the submit input that posts the form back to this page together with the chosen
        ''' file; the ID and Name are both cmdUpload.
        ''' </summary>
        Private Function BuildUploadButton() As HtmlInputSubmit
            Dim button As New HtmlInputSubmit()
            cmdUpload = button
            DirectCast(button, IAttributeAccessor).SetAttribute("Type", "submit")
            button.Value = "Upload"
            button.ID = "cmdUpload"
            button.Name = "cmdUpload"
            Return button
        End Function

        ''' <summary>
        ''' Closes the button cell and row, then opens the second row and cell that hold the
        ''' remaining controls until BuildFormClosing closes them.
        ''' </summary>
        Private Function BuildRowBreak() As LiteralControl
            Return New LiteralControl(NewLineTabs(5) & "</TD>" &
                NewLineTabs(4) & "</TR>" &
                NewLineTabs(4) & "<tr>" &
                NewLineTabs(5) & "<td>")
        End Function

        ''' <summary>
        ''' Builds the hidden input that post_value looks up by id, so its ID has to stay FinalFile
        ''' for the client script to find it.
        ''' </summary>
        Private Function BuildFinalFileField() As HtmlInputHidden
            Dim field As New HtmlInputHidden()
            FinalFile = field
            DirectCast(field, IAttributeAccessor).SetAttribute("type", "hidden")
            field.Name = "FinalFile"
            field.ID = "FinalFile"
            Return field
        End Function

        Private Function BuildFieldSeparator() As LiteralControl
            Return New LiteralControl(" ")
        End Function

        Private Function BuildChooserOpening() As LiteralControl
            Return New LiteralControl(NewLineTabs(7) & "<br>" & NewLineTabs(7))
        End Function

        Private Function BuildUploadLabelText() As LiteralControl
            Return New LiteralControl("Choose Your File To Upload:")
        End Function

        ''' <summary>
        ''' ApplyStyleSheetSkin runs before the properties are set, so the CssClass and bold font
        ''' assigned afterwards take precedence over any stylesheet skin values.
        ''' </summary>
        Private Function BuildUploadLabel() As Label
            Dim label As New Label()
            lblUpload = label
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblUpload"
            label.CssClass = "valrorixText"
            label.Font.Bold = True
            Dim text As LiteralControl = BuildUploadLabelText()
            Dim parser As IParserAccessor = label
            parser.AddParsedSubObject(text)
            Return label
        End Function

        Private Function BuildLabelBreak() As LiteralControl
            Return New LiteralControl(NewLineTabs(7) & "<BR>" & NewLineTabs(7))
        End Function

        ''' <summary>
        ''' Builds the file picker whose posted file reaches the server only because BuildForm sets
        ''' the form's enctype to multipart/form-data. Size 63 asks for a 63-character box, but the
        ''' inline style also fixes the width at 496px.
        ''' </summary>
        Private Function BuildFileInput() As HtmlInputFile
            Dim input As New HtmlInputFile()
            MyFile = input
            input.ID = "MyFile"
            DirectCast(input, IAttributeAccessor).SetAttribute("Type", "file")
            input.Size = 63
            input.Name = "MyFile"
            DirectCast(input, IAttributeAccessor).SetAttribute("class", "rforwtextbox")
            DirectCast(input, IAttributeAccessor).SetAttribute("style", "WIDTH: 496px; HEIGHT: 18px")
            Return input
        End Function

        Private Function BuildChooserClosing() As LiteralControl
            Return New LiteralControl(NewLineTabs(7) & "<BR>" & NewLineTabs(6))
        End Function

        ''' <summary>
        ''' Wraps the chooser markup in one span, appending a line break, the bold label, another
        ''' break, the file input and a closing break, in that order.
        ''' </summary>
        Private Function BuildChooserSpan() As HtmlGenericControl
            Dim span As New HtmlGenericControl("Span")
            Span2 = span
            span.ID = "Span2"
            Dim opening As LiteralControl = BuildChooserOpening()
            Dim label As Label
            Dim labelBreak As LiteralControl
            Dim input As HtmlInputFile
            Dim closing As LiteralControl
            Dim parser As IParserAccessor = span
            parser.AddParsedSubObject(opening)
            label = BuildUploadLabel()
            parser.AddParsedSubObject(label)
            labelBreak = BuildLabelBreak()
            parser.AddParsedSubObject(labelBreak)
            input = BuildFileInput()
            parser.AddParsedSubObject(input)
            closing = BuildChooserClosing()
            parser.AddParsedSubObject(closing)
            Return span
        End Function

        ''' <summary>
        ''' Builds an empty span styled bold and red; it renders with no content unless code
        ''' elsewhere fills it.
        ''' </summary>
        Private Function BuildMessageSpan() As HtmlGenericControl
            Dim span As New HtmlGenericControl("Span")
            Span1 = span
            span.ID = "Span1"
            DirectCast(span, IAttributeAccessor).SetAttribute("Style", "FONT-WEIGHT: bold; COLOR: red")
            DirectCast(span, IAttributeAccessor).SetAttribute("class", "rforwtext")
            Return span
        End Function

        Private Function BuildDetailsBreak() As LiteralControl
            Return New LiteralControl(NewLineTabs(6) & "<br>" & NewLineTabs(6))
        End Function

        ''' <summary>
        ''' Opens a FONT element that stays open across the name, content and size spans and is
        ''' closed in BuildDetailsClosing.
        ''' </summary>
        Private Function BuildDetailsOpening() As LiteralControl
            Return New LiteralControl(NewLineTabs(7) & "<BR>" &
                NewLineTabs(7) & "<FONT class=""rforwtext"">File Name: ")
        End Function

        Private Function BuildFileNameText() As LiteralControl
            Return New LiteralControl(NewLineTabs(8))
        End Function

        ''' <summary>
        ''' The FileName span starts out holding only whitespace.
        ''' </summary>
        Private Function BuildFileNameSpan() As HtmlGenericControl
            Dim span As New HtmlGenericControl("SPAN")
            FileName = span
            DirectCast(span, IAttributeAccessor).SetAttribute("class", "rforwtext")
            span.ID = "FileName"
            Dim text As LiteralControl = BuildFileNameText()
            Dim parser As IParserAccessor = span
            parser.AddParsedSubObject(text)
            Return span
        End Function

        Private Function BuildFileContentCaption() As LiteralControl
            Return New LiteralControl(NewLineTabs(8) & "<BR>" & NewLineTabs(8) & "File Content: ")
        End Function

        Private Function BuildFileContentSpan() As HtmlGenericControl
            Dim span As New HtmlGenericControl("SPAN")
            FileContent = span
            DirectCast(span, IAttributeAccessor).SetAttribute("class", "rforwtext")
            span.ID = "FileContent"
            Return span
        End Function

        Private Function BuildFileSizeCaption() As LiteralControl
            Return New LiteralControl(NewLineTabs(8) & "<BR>" & NewLineTabs(8) & "File Size: ")
        End Function

        Private Function BuildFileSizeSpan() As HtmlGenericControl
            Dim span As New HtmlGenericControl("SPAN")
            FileSize = span
            DirectCast(span, IAttributeAccessor).SetAttribute("class", "rforwtext")
            span.ID = "FileSize"
            Return span
        End Function

        ''' <summary>
        ''' The literal begins directly with "bytes", so whatever text the FileSize span renders is
        ''' followed by the unit with no space between them.
        ''' </summary>
        Private Function BuildDetailsClosing() As LiteralControl
            Return New LiteralControl("bytes" & NewLineTabs(8) & "<BR>" &
                NewLineTabs(7) & "</FONT>" &
                NewLineTabs(6))
        End Function

        ''' <summary>
        ''' The panel is created with Visible set to False, so it and every child span render
        ''' nothing until Visible is set to True.
        ''' </summary>
        Private Function BuildUploadDetails() As Panel
            Dim panel As New Panel()
            UploadDetails = panel
            panel.ApplyStyleSheetSkin(Me)
            panel.ID = "UploadDetails"
            panel.Visible = False
            Dim opening As LiteralControl
            Dim nameSpan As HtmlGenericControl
            Dim contentCaption As LiteralControl
            Dim contentSpan As HtmlGenericControl
            Dim sizeCaption As LiteralControl
            Dim sizeSpan As HtmlGenericControl
            Dim closing As LiteralControl
            Dim parser As IParserAccessor
            ' A zero-pixel Unit renders as a height of 0px on the panel's element.
            panel.Height = New Unit(0.0R, UnitType.Pixel)
            opening = BuildDetailsOpening()
            parser = panel
            parser.AddParsedSubObject(opening)
            nameSpan = BuildFileNameSpan()
            parser.AddParsedSubObject(nameSpan)
            contentCaption = BuildFileContentCaption()
            parser.AddParsedSubObject(contentCaption)
            contentSpan = BuildFileContentSpan()
            parser.AddParsedSubObject(contentSpan)
            sizeCaption = BuildFileSizeCaption()
            parser.AddParsedSubObject(sizeCaption)
            sizeSpan = BuildFileSizeSpan()
            parser.AddParsedSubObject(sizeSpan)
            closing = BuildDetailsClosing()
            parser.AddParsedSubObject(closing)
            Return panel
        End Function

        ''' <summary>
        ''' Closes the second cell and row and the layout table that BuildFormOpening and
        ''' BuildRowBreak opened.
        ''' </summary>
        Private Function BuildFormClosing() As LiteralControl
            Return New LiteralControl(NewLineTabs(5) & "</td>" &
                NewLineTabs(4) & "</tr>" &
                NewLineTabs(3) & "</table>" &
                NewLineTabs(2))
        End Function

        ''' <summary>
        ''' The form posts to itself because Action is empty. Multipart/form-data is the encoding
        ''' that carries the HtmlInputFile contents.
        ''' </summary>
        Private Function BuildForm() As HtmlForm
            Dim htmlForm As New HtmlForm()
            Form1 = htmlForm
            htmlForm.ID = "Form1"
            htmlForm.Method = "post"
            htmlForm.Action = ""
            htmlForm.Enctype = "multipart/form-data"
            Dim opening As LiteralControl = BuildFormOpening()
            Dim detailsBreak As LiteralControl
            Dim details As Panel
            Dim closing As LiteralControl
            Dim returnButton As HtmlButton
            Dim buttonSeparator As LiteralControl
            Dim uploadButton As HtmlInputSubmit
            Dim rowBreak As LiteralControl
            Dim finalFileField As HtmlInputHidden
            Dim fieldSeparator As LiteralControl
            Dim chooserSpan, messageSpan As HtmlGenericControl
            Dim parser As IParserAccessor = htmlForm
            ' Children are appended in rendered order: table opening, return button, separator,
            ' upload button, row break, hidden field, a space, chooser span, message span, line
            ' break, details panel and table closing.
            parser.AddParsedSubObject(opening)
            returnButton = BuildReturnButton()
            parser.AddParsedSubObject(returnButton)
            buttonSeparator = BuildButtonSeparator()
            parser.AddParsedSubObject(buttonSeparator)
            uploadButton = BuildUploadButton()
            parser.AddParsedSubObject(uploadButton)
            rowBreak = BuildRowBreak()
            parser.AddParsedSubObject(rowBreak)
            finalFileField = BuildFinalFileField()
            parser.AddParsedSubObject(finalFileField)
            fieldSeparator = BuildFieldSeparator()
            parser.AddParsedSubObject(fieldSeparator)
            chooserSpan = BuildChooserSpan()
            parser.AddParsedSubObject(chooserSpan)
            messageSpan = BuildMessageSpan()
            parser.AddParsedSubObject(messageSpan)
            detailsBreak = BuildDetailsBreak()
            parser.AddParsedSubObject(detailsBreak)
            details = BuildUploadDetails()
            parser.AddParsedSubObject(details)
            closing = BuildFormClosing()
            parser.AddParsedSubObject(closing)
            Return htmlForm
        End Function

        Private Function BuildPageFooter() As LiteralControl
            Return New LiteralControl(NewLineTabs(1) & "</body>" & vbCrLf & "</HTML>" & vbCrLf)
        End Function

        ''' <summary>
        ''' Culture is initialized before any control is built; the header literal, the form and the
        ''' footer are then appended directly to the page.
        ''' </summary>
        Private Sub BuildControlTree(ByVal container As attachments_aspx)
            Me.InitializeCulture()
            Dim header As LiteralControl = BuildPageHeader()
            Dim htmlForm As HtmlForm
            Dim footer As LiteralControl
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(header)
            htmlForm = BuildForm()
            parser.AddParsedSubObject(htmlForm)
            footer = BuildPageFooter()
            parser.AddParsedSubObject(footer)
        End Sub

        ''' <summary>
        ''' The base initialization runs first, then the tree is built and the shared dependencies
        ''' are attached. ValidateInput marks the request collections so that suspicious input
        ''' throws HttpRequestValidationException when those collections are read.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            BuildControlTree(Me)
            Me.AddWrappedFileDependencies(pageDependencies)
            Me.Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed constant, so every instance of this page reports the same type hash.
        ''' </summary>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -89494132
        End Function

        ''' <summary>
        ''' Delegates straight to the base Page, whose lifecycle calls FrameworkInitialize and so
        ''' builds the control tree for each request.
        ''' </summary>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
