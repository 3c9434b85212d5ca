Option Strict On
Option Explicit On

Imports System.Globalization
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class renvarel_documents_aspx
        Inherits Global.RENVAREL_Documents

        Private Shared initialized As Boolean
        Private Shared stringResource As Object
        Private Shared fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/RENVAREL_Documents.aspx"
            If Not initialized Then
                stringResource = Nothing
                Dim dependencies(3) As String
                dependencies(0) = "~/RENVAREL_Documents.aspx"
                dependencies(1) = "~/Results.master"
                dependencies(2) = "~/Results.master.vb"
                dependencies(3) = "~/RENVAREL_Documents.aspx.vb"
                fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                initialized = True
            End If
            Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function BuildHeadLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf)
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildHeadContent(ctrl As Control)
            Dim literal As LiteralControl = BuildHeadLiteral()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(literal)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildStyleLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                "    <style type=""text/css"">" & vbCrLf &
                "            .myClass:hover" & vbCrLf &
                "        {" & vbCrLf &
                "            opacity:0.6;" & vbCrLf &
                "            filter:alpha(opacity=60); " & vbCrLf &
                "        }" & vbCrLf &
                "        .list" & vbCrLf &
                "        {" & vbCrLf &
                "            max-width: 900px;" & vbCrLf &
                "        }" & vbCrLf &
                " " & vbCrLf &
                "        .selected" & vbCrLf &
                "        {" & vbCrLf &
                "            position: absolute;" & vbCrLf &
                "            top: 2px;" & vbCrLf &
                "            cursor: pointer;" & vbCrLf &
                "        }" & vbCrLf &
                " " & vbCrLf &
                "        .demo-container " & vbCrLf &
                "        {" & vbCrLf &
                "            max-width: 856px;" & vbCrLf &
                "        }" & vbCrLf &
                "        span.RadButton_Silk.rbSkinnedButton, span.RadButton_Silk.rbVerticalButton {" & vbCrLf &
                "            margin-left: 7px;" & vbCrLf &
                "        }" & vbCrLf &
                "    </style>" & vbCrLf &
                "    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildRadCodeBlock1() As RadCodeBlock
            Dim codeBlock As New RadCodeBlock()
            RadCodeBlock1 = codeBlock
            codeBlock.TemplateControl = Me
            codeBlock.ID = "RadCodeBlock1"
            codeBlock.SetRenderMethodDelegate(New RenderMethod(AddressOf RenderRadCodeBlock1))
            Return codeBlock
        End Function

        Private Sub RenderRadCodeBlock1(writer As HtmlTextWriter, parameterContainer As Control)
            writer.Write(vbCrLf &
                "        <script type=""text/javascript"">" & vbCrLf &
                "            function pageLoad() {" & vbCrLf &
                "                listView = $find(""")
            writer.Write(RadListView1.ClientID)
            writer.Write(""");" & vbCrLf &
                "            }" & vbCrLf &
                vbCrLf &
                "            var listView = null;" & vbCrLf &
                "            function ToggleSelection(command, itemIndex) {" & vbCrLf &
                "                listView.fireCommand(command, itemIndex);" & vbCrLf &
                "            }" & vbCrLf &
                "        </script>" & vbCrLf &
                "    ")
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildContainerOpenLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & vbCrLf & "    <div class=""demo-container"">" & vbCrLf & "        ")
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildRadAjaxLoadingPanel1() As RadAjaxLoadingPanel
            Dim loadingPanel As New RadAjaxLoadingPanel()
            RadAjaxLoadingPanel1 = loadingPanel
            loadingPanel.TemplateControl = Me
            loadingPanel.ApplyStyleSheetSkin(Me)
            loadingPanel.ID = "RadAjaxLoadingPanel1"
            loadingPanel.MinDisplayTime = 200
            Return loadingPanel
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildSpacerAfterLoadingPanel() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        ")
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildButton1() As RadButton
            Dim button As New RadButton()
            Button1 = button
            button.TemplateControl = Me
            button.ApplyStyleSheetSkin(Me)
            button.RenderMode = Telerik.Web.UI.RenderMode.Lightweight
            button.Text = "Download selected images"
            button.ID = "Button1"
            AddHandler button.Click, AddressOf Button1_Click
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildSpacerAfterButton1() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        ")
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildButton2() As RadButton
            Dim button As New RadButton()
            Button2 = button
            button.TemplateControl = Me
            button.ApplyStyleSheetSkin(Me)
            button.RenderMode = Telerik.Web.UI.RenderMode.Lightweight
            button.Text = "Download all images"
            button.ID = "Button2"
            AddHandler button.Click, AddressOf Button2_Click
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildSpacerAfterButton2() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        ")
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildAjaxPanelOpenLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "            <br />" & vbCrLf & "            ")
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildLayoutOpenLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                "                    <div class=""list"">" & vbCrLf &
                "                        <div style=""clear: both;"">" & vbCrLf &
                "                        </div>" & vbCrLf &
                "                        ")
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildPlaceholderLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                        ")
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildItemPlaceholder() As System.Web.UI.WebControls.Panel
            Dim placeholder As New System.Web.UI.WebControls.Panel()
            placeholder.TemplateControl = Me
            placeholder.ApplyStyleSheetSkin(Me)
            placeholder.ID = "itemPlaceholder"
            Dim literal As LiteralControl = BuildPlaceholderLiteral()
            Dim parser As IParserAccessor = placeholder
            parser.AddParsedSubObject(literal)
            Return placeholder
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildLayoutCloseLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                "                        <div style=""clear: both;"">" & vbCrLf &
                "                        </div>" & vbCrLf &
                "                    </div>" & vbCrLf &
                "                ")
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildLayoutTemplate(ctrl As Control)
            Dim openLiteral As LiteralControl = BuildLayoutOpenLiteral()
            Dim placeholder As System.Web.UI.WebControls.Panel
            Dim closeLiteral As LiteralControl
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(openLiteral)
            placeholder = BuildItemPlaceholder()
            parser.AddParsedSubObject(placeholder)
            closeLiteral = BuildLayoutCloseLiteral()
            parser.AddParsedSubObject(closeLiteral)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildItemOpenLiteral() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.TemplateControl = Me
            literal.SetStaticString(0, vbCrLf &
                "                    <div style=""float: left; margin: 5px; padding: 2px; position: relative; background: #eeeeee;""" & vbCrLf &
                "                        class=""myClass"" onclick='ToggleSelection(""Select"", """)
            literal.SetStaticString(1, """);'>" & vbCrLf & "                        ")
            AddHandler literal.DataBinding, AddressOf BindItemOpenLiteral
            Return literal
        End Function

        Public Sub BindItemOpenLiteral(sender As Object, e As EventArgs)
            Dim literal As DataBoundLiteralControl = DirectCast(sender, DataBoundLiteralControl)
            Dim container As RadListViewDataItem = DirectCast(literal.BindingContainer, RadListViewDataItem)
            literal.SetDataBoundString(0, Convert.ToString(container.DataItemIndex, CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildItemImage() As RadBinaryImage
            Dim image As New RadBinaryImage()
            image.TemplateControl = Me
            image.ApplyStyleSheetSkin(Me)
            CType(image, IAttributeAccessor).SetAttribute("Style", "cursor: pointer; display: block;")
            image.ID = "RadBinaryImage1"
            Dim size As New Unit(200.0R, UnitType.Pixel)
            image.Height = size
            size = New Unit(200.0R, UnitType.Pixel)
            image.Width = size
            image.ResizeMode = BinaryImageResizeMode.Fit
            AddHandler image.DataBinding, AddressOf BindItemImage
            Return image
        End Function

        Public Sub BindItemImage(sender As Object, e As EventArgs)
            Dim image As RadBinaryImage = DirectCast(sender, RadBinaryImage)
            Dim container As RadListViewDataItem = DirectCast(image.BindingContainer, RadListViewDataItem)
            image.DataValue = CType(Me.Eval("Data"), Byte())
            image.AlternateText = Convert.ToString(Me.Eval("Name"), CultureInfo.CurrentCulture)
            image.ToolTip = Convert.ToString(Me.Eval("Name"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildItemCloseLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                    </div>" & vbCrLf & "                ")
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildItemTemplate(ctrl As Control)
            Dim openLiteral As DataBoundLiteralControl = BuildItemOpenLiteral()
            Dim image As RadBinaryImage
            Dim closeLiteral As LiteralControl
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(openLiteral)
            image = BuildItemImage()
            parser.AddParsedSubObject(image)
            closeLiteral = BuildItemCloseLiteral()
            parser.AddParsedSubObject(closeLiteral)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildSelectedItemOpenLiteral() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.TemplateControl = Me
            literal.SetStaticString(0, vbCrLf &
                "                    <div style=""float: left; margin: 5px; padding: 2px; position: relative; background: #eeeeee;""" & vbCrLf &
                "                        onclick='ToggleSelection(""Deselect"",""")
            literal.SetStaticString(1, """);'>" & vbCrLf & "                        ")
            AddHandler literal.DataBinding, AddressOf BindSelectedItemOpenLiteral
            Return literal
        End Function

        Public Sub BindSelectedItemOpenLiteral(sender As Object, e As EventArgs)
            Dim literal As DataBoundLiteralControl = DirectCast(sender, DataBoundLiteralControl)
            Dim container As RadListViewDataItem = DirectCast(literal.BindingContainer, RadListViewDataItem)
            literal.SetDataBoundString(0, Convert.ToString(container.DataItemIndex, CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildSelectedItemImage() As RadBinaryImage
            Dim image As New RadBinaryImage()
            image.TemplateControl = Me
            image.ApplyStyleSheetSkin(Me)
            CType(image, IAttributeAccessor).SetAttribute("Style", "cursor: pointer; display: block;")
            image.ID = "RadBinaryImage1"
            Dim size As New Unit(200.0R, UnitType.Pixel)
            image.Height = size
            size = New Unit(200.0R, UnitType.Pixel)
            image.Width = size
            image.ResizeMode = BinaryImageResizeMode.Fit
            AddHandler image.DataBinding, AddressOf BindSelectedItemImage
            Return image
        End Function

        Public Sub BindSelectedItemImage(sender As Object, e As EventArgs)
            Dim image As RadBinaryImage = DirectCast(sender, RadBinaryImage)
            Dim container As RadListViewDataItem = DirectCast(image.BindingContainer, RadListViewDataItem)
            image.DataValue = CType(Me.Eval("Data"), Byte())
            image.AlternateText = Convert.ToString(Me.Eval("Name"), CultureInfo.CurrentCulture)
            image.ToolTip = Convert.ToString(Me.Eval("Name"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildSelectedMarkerSpacer() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                        ")
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildSelectedMarkerImage() As System.Web.UI.WebControls.Image
            Dim image As New System.Web.UI.WebControls.Image()
            image.TemplateControl = Me
            image.ApplyStyleSheetSkin(Me)
            image.CssClass = "selected"
            image.ID = "Image1"
            image.ImageUrl = "~/IMAGES/selected_img.png"
            image.AlternateText = "Selected item"
            Return image
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildSelectedItemCloseLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & " " & vbCrLf & "                    </div>" & vbCrLf & "                ")
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildSelectedItemTemplate(ctrl As Control)
            Dim openLiteral As DataBoundLiteralControl = BuildSelectedItemOpenLiteral()
            Dim image As RadBinaryImage
            Dim spacer As LiteralControl
            Dim marker As System.Web.UI.WebControls.Image
            Dim closeLiteral As LiteralControl
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(openLiteral)
            image = BuildSelectedItemImage()
            parser.AddParsedSubObject(image)
            spacer = BuildSelectedMarkerSpacer()
            parser.AddParsedSubObject(spacer)
            marker = BuildSelectedMarkerImage()
            parser.AddParsedSubObject(marker)
            closeLiteral = BuildSelectedItemCloseLiteral()
            parser.AddParsedSubObject(closeLiteral)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildRadListView1() As RadListView
            Dim listView As New RadListView()
            RadListView1 = listView
            listView.ApplyStyleSheetSkin(Me)
            listView.LayoutTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildLayoutTemplate))
            listView.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf BuildItemTemplate), Nothing)
            listView.SelectedItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf BuildSelectedItemTemplate), Nothing)
            listView.ID = "RadListView1"
            listView.AllowPaging = True
            listView.AllowMultiItemSelection = True
            listView.PageSize = 10
            Dim keyNames(0) As String
            keyNames(0) = "Id"
            listView.DataKeyNames = keyNames
            AddHandler listView.NeedDataSource, AddressOf RadListView1_NeedDataSource
            Return listView
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildAjaxPanelCloseLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        ")
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildRadAjaxPanel1() As RadAjaxPanel
            Dim ajaxPanel As New RadAjaxPanel()
            RadAjaxPanel1 = ajaxPanel
            ajaxPanel.TemplateControl = Me
            ajaxPanel.ApplyStyleSheetSkin(Me)
            ajaxPanel.ID = "RadAjaxPanel1"
            ajaxPanel.LoadingPanelID = "RadAjaxLoadingPanel1"
            ajaxPanel.CssClass = "list"
            Dim openLiteral As LiteralControl = BuildAjaxPanelOpenLiteral()
            Dim listView As RadListView
            Dim closeLiteral As LiteralControl
            Dim parser As IParserAccessor = ajaxPanel
            parser.AddParsedSubObject(openLiteral)
            listView = BuildRadListView1()
            parser.AddParsedSubObject(listView)
            closeLiteral = BuildAjaxPanelCloseLiteral()
            parser.AddParsedSubObject(closeLiteral)
            Return ajaxPanel
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildContainerCloseLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    </div>" & vbCrLf & vbCrLf)
            literal.TemplateControl = Me
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildMainContent(ctrl As Control)
            Dim styleLiteral As LiteralControl = BuildStyleLiteral()
            Dim ajaxPanel As RadAjaxPanel
            Dim containerClose As LiteralControl
            Dim codeBlock As RadCodeBlock
            Dim containerOpen As LiteralControl
            Dim loadingPanel As RadAjaxLoadingPanel
            Dim spacer1 As LiteralControl
            Dim firstButton As RadButton
            Dim spacer2 As LiteralControl
            Dim secondButton As RadButton
            Dim spacer3 As LiteralControl
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(styleLiteral)
            codeBlock = BuildRadCodeBlock1()
            parser.AddParsedSubObject(codeBlock)
            containerOpen = BuildContainerOpenLiteral()
            parser.AddParsedSubObject(containerOpen)
            loadingPanel = BuildRadAjaxLoadingPanel1()
            parser.AddParsedSubObject(loadingPanel)
            spacer1 = BuildSpacerAfterLoadingPanel()
            parser.AddParsedSubObject(spacer1)
            firstButton = BuildButton1()
            parser.AddParsedSubObject(firstButton)
            spacer2 = BuildSpacerAfterButton1()
            parser.AddParsedSubObject(spacer2)
            secondButton = BuildButton2()
            parser.AddParsedSubObject(secondButton)
            spacer3 = BuildSpacerAfterButton2()
            parser.AddParsedSubObject(spacer3)
            ajaxPanel = BuildRadAjaxPanel1()
            parser.AddParsedSubObject(ajaxPanel)
            containerClose = BuildContainerCloseLiteral()
            parser.AddParsedSubObject(containerClose)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildControlTree(ctrl As renvarel_documents_aspx)
            ctrl.Title = ""
            ctrl.MasterPageFile = "~/Results.master"
            InitializeCulture()
            AddContentTemplate("head", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildHeadContent)))
            AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildMainContent)))
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(stringResource, 0)
            BuildControlTree(Me)
            AddWrappedFileDependencies(fileDependencies)
            Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 1993178649
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
