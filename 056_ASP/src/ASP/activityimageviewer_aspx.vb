' Builds the page's fixed control tree in code: a doctype literal, a head with an empty title, and
' a form holding the script manager, the red info label and the image gallery, with whitespace
' literals in between. FrameworkInitialize drives the build through __BuildControlTree, which
' calls each builder and appends its result to the parent through IParserAccessor, so the order of
' those calls is the order of the rendered markup. Builders for named controls also store the
' instance in the page's field (RadScriptManager1, lblInfo, RadImageGallery1, form1) so
' ActivityImageViewer code can reach it. Two shared fields cache the file dependency list across
' instances.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class activityimageviewer_aspx
        Inherits Global.ActivityImageViewer

        ''' <summary>
        ''' Set by the first constructed instance so the dependency array is built only once per
        ''' application domain; later instances reuse __fileDependencies.
        ''' </summary>
        Private Shared __initialized As Boolean
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            ' Runs for every instance, before the shared one-time block.
            Me.AppRelativeVirtualPath = "~/ActivityImageViewer.aspx"
            If Not __initialized Then
                Dim dependencies As String() = New String(1) {}
                dependencies(0) = "~/ActivityImageViewer.aspx"
                dependencies(1) = "~/ActivityImageViewer.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' Applied on every construction, not only the first; the value is in seconds.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' False stops the page from wiring handlers by method name; Page_Load still runs because
        ''' it is attached with Handles Me.Load.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlTitle
            Dim title As New HtmlTitle()
            Return title
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlHead
            ' The argument is the tag name rendered for the head element.
            Dim head As New HtmlHead("head")
            Dim title As HtmlTitle = __BuildControl__control4()
            Dim parser As IParserAccessor = head
            ' The title becomes the head's only child.
            parser.AddParsedSubObject(title)
            Return head
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    ")
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    ")
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadScriptManager1() As Telerik.Web.UI.RadScriptManager
            Dim manager As New Telerik.Web.UI.RadScriptManager()
            ' Stored in the page field before the ID is set, so code-behind sees the same instance
            ' that is added to the form.
            RadScriptManager1 = manager
            manager.ID = "RadScriptManager1"
            Return manager
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        <div>" & vbCrLf & "            ")
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblInfo() As Label
            Dim label As New Label()
            lblInfo = label
            ' The skin is applied first, so the CSS class, bold font and red colour set below
            ' override any skin values.
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblInfo"
            label.CssClass = "ValroRixText"
            label.Font.Bold = True
            label.ForeColor = System.Drawing.Color.Red
            Return label
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "            ")
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control9(ByVal __ctrl As Telerik.Web.UI.ImageGalleryThumbnailsAreaSettings)
            __ctrl.Position = Telerik.Web.UI.ImageGalleryThumbnailsAreaPosition.Top
            __ctrl.ScrollOrientation = Telerik.Web.UI.ImageGalleryScrollOrientation.Vertical
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadImageGallery1() As Telerik.Web.UI.RadImageGallery
            Dim gallery As New Telerik.Web.UI.RadImageGallery()
            RadImageGallery1 = gallery
            gallery.ApplyStyleSheetSkin(Me)
            gallery.ID = "RadImageGallery1"
            ' These field names match the Description and ImageUrl columns returned by
            ' GetDataTable; renaming either side leaves the gallery without captions or images.
            gallery.DataDescriptionField = "Description"
            gallery.DataImageField = "ImageUrl"
            ' Configures the thumbnails area in place: thumbnails sit above the main image and
            ' scroll vertically.
            __BuildControl__control9(gallery.ThumbnailsAreaSettings)
            ' The gallery asks for its data through this event, whose handler assigns the DataView
            ' built by GetDataTable.
            AddHandler gallery.NeedDataSource, AddressOf Me.RadImageGallery1_NeedDataSource
            Return gallery
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        </div>" & vbCrLf & "    ")
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlform1() As HtmlForm
            Dim form As New HtmlForm()
            form1 = form
            form.ID = "form1"
            Dim literal1 As LiteralControl = __BuildControl__control6()
            Dim manager As Telerik.Web.UI.RadScriptManager
            Dim literal2 As LiteralControl
            Dim label As Label
            Dim literal3 As LiteralControl
            Dim gallery As Telerik.Web.UI.RadImageGallery
            Dim literal4 As LiteralControl
            ' Children are appended in call order, so the script manager renders first, then the
            ' label, then the gallery, each separated by whitespace literals.
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(literal1)
            manager = __BuildControlRadScriptManager1()
            parser.AddParsedSubObject(manager)
            literal2 = __BuildControl__control7()
            parser.AddParsedSubObject(literal2)
            label = __BuildControllblInfo()
            parser.AddParsedSubObject(label)
            literal3 = __BuildControl__control8()
            parser.AddParsedSubObject(literal3)
            gallery = __BuildControlRadImageGallery1()
            parser.AddParsedSubObject(gallery)
            literal4 = __BuildControl__control10()
            parser.AddParsedSubObject(literal4)
            Return form
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As activityimageviewer_aspx)
            ' The culture is set before any control is created.
            Me.InitializeCulture()
            Dim literal1 As LiteralControl = __BuildControl__control2()
            Dim head As HtmlHead
            Dim literal2 As LiteralControl
            Dim form As HtmlForm
            Dim literal3 As LiteralControl
            Dim parser As IParserAccessor = __ctrl
            ' Top-level order is the doctype literal, the head, the opening body literal, the
            ' form, then the closing body and html literal.
            parser.AddParsedSubObject(literal1)
            head = __BuildControl__control3()
            parser.AddParsedSubObject(head)
            literal2 = __BuildControl__control5()
            parser.AddParsedSubObject(literal2)
            form = __BuildControlform1()
            parser.AddParsedSubObject(form)
            literal3 = __BuildControl__control11()
            parser.AddParsedSubObject(literal3)
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' The tree is built after base initialization and before the dependencies are
            ' registered.
            __BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' Turns on validation of request collections such as the query string, so potentially
            ' dangerous input raises an error when DocIDs is read in Page_Load.
            Me.Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' Returns a fixed value for the page type rather than computing one.
            Return 1386722806
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            ' Adds nothing to the base request processing.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
