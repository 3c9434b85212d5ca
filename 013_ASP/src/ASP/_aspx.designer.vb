Imports System.Globalization
Imports System.Reflection
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class geocoding_aspx
        Inherits Global.Geocoding

        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object
        Private Shared __PageInspector_SetTraceDataMethod As MethodInfo = __PageInspector_LoadHelper("SetTraceData")
        Private Shared __PageInspector_BeginRenderTracingMethod As MethodInfo = __PageInspector_LoadHelper("BeginRenderTracing")
        Private Shared __PageInspector_EndRenderTracingMethod As MethodInfo = __PageInspector_LoadHelper("EndRenderTracing")

        <DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/Geocoding.aspx"
            If Not __initialized Then
                __stringResource = Nothing
                Dim dependencies As String() = New String() {"~/Geocoding.aspx", "~/Results.master", "~/Results.master.vb", "~/Geocoding.aspx.vb"}
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            Me.Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf)
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 221, 2, True})
            Return literal
        End Function

        Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As MethodInfo
            Dim helperType As Type = Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
            If helperType IsNot Nothing Then
                Return helperType.GetMethod(helperName)
            Else
                Return Nothing
            End If
        End Function

        Private Sub __PageInspector_SetTraceData(ByVal parameters As Object())
            If __PageInspector_SetTraceDataMethod IsNot Nothing Then
                __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        Private Sub __PageInspector_BeginRenderTracing(ByVal parameters As Object())
            If __PageInspector_BeginRenderTracingMethod IsNot Nothing Then
                __PageInspector_BeginRenderTracingMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        Private Sub __PageInspector_EndRenderTracing(ByVal parameters As Object())
            If __PageInspector_EndRenderTracingMethod IsNot Nothing Then
                __PageInspector_EndRenderTracingMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent1(ByVal __ctrl As Control)
            Dim literal As LiteralControl = __BuildControl__control2()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(literal)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 324, 6, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadCodeBlock1() As Telerik.Web.UI.RadCodeBlock
            Dim codeBlock As New Telerik.Web.UI.RadCodeBlock()
            RadCodeBlock1 = codeBlock
            codeBlock.TemplateControl = Me
            codeBlock.ID = "RadCodeBlock1"
            codeBlock.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderRadCodeBlock1))
            Me.__PageInspector_SetTraceData(New Object() {codeBlock, Nothing, 330, 2081, False})
            Return codeBlock
        End Function

        Private Sub __RenderRadCodeBlock1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Geocoding.aspx", 386, 164, True})
            __w.Write(vbCrLf & vbCrLf & "        <script type=""text/javascript"">" & vbCrLf & "            var tableView = null;" & vbCrLf & "            function pageLoad(sender, args) {" & vbCrLf & "                var radgrid = $find(""")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Geocoding.aspx", 550, 24, False})
            __w.Write(RadGrid1.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Geocoding.aspx", 574, 782, True})
            Me.WriteUTF8ResourceString(__w, 0, 782, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Geocoding.aspx", 1356, 24, False})
            __w.Write(RadGrid1.UniqueID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Geocoding.aspx", 1380, 1008, True})
            Me.WriteUTF8ResourceString(__w, 782, 1008, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2411, 6, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As Telerik.Web.UI.AjaxUpdatedControl
            Dim updatedControl As New Telerik.Web.UI.AjaxUpdatedControl()
            updatedControl.ControlID = "RadAjaxPanel1"
            updatedControl.LoadingPanelID = "RadAjaxLoadingPane1"
            Return updatedControl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control7(ByVal __ctrl As Telerik.Web.UI.AjaxUpdatedControlsCollection)
            Dim updatedControl As Telerik.Web.UI.AjaxUpdatedControl = __BuildControl__control8()
            __ctrl.Add(updatedControl)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As Telerik.Web.UI.AjaxSetting
            Dim setting As New Telerik.Web.UI.AjaxSetting()
            setting.AjaxControlID = "RadAjaxPanel1"
            __BuildControl__control7(setting.UpdatedControls)
            Return setting
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control5(ByVal __ctrl As Telerik.Web.UI.AjaxSettingsCollection)
            Dim setting As Telerik.Web.UI.AjaxSetting = __BuildControl__control6()
            __ctrl.Add(setting)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadAjaxManager1() As Telerik.Web.UI.RadAjaxManager
            Dim manager As New Telerik.Web.UI.RadAjaxManager()
            RadAjaxManager1 = manager
            manager.TemplateControl = Me
            manager.ApplyStyleSheetSkin(Me)
            manager.ID = "RadAjaxManager1"
            manager.ClientEvents.OnRequestStart = "onRequestStart"
            __BuildControl__control5(manager.AjaxSettings)
            Me.__PageInspector_SetTraceData(New Object() {manager, Nothing, 2417, 472, False})
            Return manager
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2889, 6, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2964, 6, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadAjaxLoadingPane1() As Telerik.Web.UI.RadAjaxLoadingPanel
            Dim loadingPanel As New Telerik.Web.UI.RadAjaxLoadingPanel()
            RadAjaxLoadingPane1 = loadingPanel
            loadingPanel.TemplateControl = Me
            loadingPanel.ApplyStyleSheetSkin(Me)
            loadingPanel.ID = "RadAjaxLoadingPane1"
            Dim literal As LiteralControl = __BuildControl__control10()
            Dim parser As IParserAccessor = loadingPanel
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {loadingPanel, Nothing, 2895, 105, False})
            Return loadingPanel
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    <br />" & vbCrLf & "    <div style=""left: 35px; position: absolute"">" & vbCrLf & "        <table cellspacing=""2"" cellpadding=""1"" border=""0"">" & vbCrLf & "            <tr>" & vbCrLf & "                <td>" & vbCrLf & "                    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3000, 184, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblHeading() As Label
            Dim headingLabel As New Label()
            lblHeading = headingLabel
            headingLabel.TemplateControl = Me
            headingLabel.ApplyStyleSheetSkin(Me)
            headingLabel.ID = "lblHeading"
            headingLabel.Text = "Geocoding Maintenance"
            headingLabel.Font.Bold = True
            Me.__PageInspector_SetTraceData(New Object() {headingLabel, Nothing, 3184, 90, False})
            Return headingLabel
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "        </table>" & vbCrLf & "    </div>" & vbCrLf & "    <br />" & vbCrLf & "    <br />" & vbCrLf & "    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3274, 102, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3410, 10, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3506, 18, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                    <input type=""image"" id=""imgToggle"" src=""IMAGES/collapse.jpg"" alt=""Click for details""" & vbCrLf & "                        style=""border-width: 0px;"" />" & vbCrLf & "                    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3563, 183, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblPanelSetup() As Label
            Dim setupLabel As New Label()
            lblPanelSetup = setupLabel
            setupLabel.ApplyStyleSheetSkin(Me)
            setupLabel.ID = "lblPanelSetup"
            Me.__PageInspector_SetTraceData(New Object() {setupLabel, Nothing, 3746, 47, False})
            Return setupLabel
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3793, 18, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlpHeader() As Panel
            Dim headerPanel As New Panel()
            pHeader = headerPanel
            headerPanel.TemplateControl = Me
            headerPanel.ApplyStyleSheetSkin(Me)
            headerPanel.ID = "pHeader"
            Dim toggleLiteral As LiteralControl = __BuildControl__control16()
            Dim setupLabel As Label
            Dim endLiteral As LiteralControl
            Dim parser As IParserAccessor = headerPanel
            parser.AddParsedSubObject(toggleLiteral)
            setupLabel = __BuildControllblPanelSetup()
            parser.AddParsedSubObject(setupLabel)
            endLiteral = __BuildControl__control17()
            parser.AddParsedSubObject(endLiteral)
            Me.__PageInspector_SetTraceData(New Object() {headerPanel, Nothing, 3524, 299, False})
            Return headerPanel
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3823, 18, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                    <p>" & vbCrLf & "                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3915, 51, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As LiteralControl
            Dim literal As New LiteralControl("Google Usage Limits Apply.")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4235, 26, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllinkQuota() As HyperLink
            Dim quotaLink As New HyperLink()
            linkQuota = quotaLink
            quotaLink.ApplyStyleSheetSkin(Me)
            quotaLink.ID = "linkQuota"
            quotaLink.NavigateUrl = "https://developers.google.com/maps/documentation/geocoding/usage-limits"
            DirectCast(quotaLink, IAttributeAccessor).SetAttribute("onclick", "window.open (this.href, 'popupwindow', 'width=600,height=600,scrollbars,resizable'); return false;")
            Dim literal As LiteralControl = __BuildControl__control20()
            Dim parser As IParserAccessor = quotaLink
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {quotaLink, Nothing, 3966, 311, False})
            Return quotaLink
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                        Consider creating a Google API key to increase the quota limits.</p>" & vbCrLf & "                    <p>" & vbCrLf & "                        To create your API key:</p>" & vbCrLf & "                    <ol>" & vbCrLf & "                        <li>Visit the" & vbCrLf & "                            ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4277, 267, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As LiteralControl
            Dim literal As New LiteralControl("Google APIs Console")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4796, 19, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllinkConsole() As HyperLink
            Dim consoleLink As New HyperLink()
            linkConsole = consoleLink
            consoleLink.ApplyStyleSheetSkin(Me)
            consoleLink.ID = "linkConsole"
            consoleLink.NavigateUrl = "https://code.google.com/apis/console/?noredirect"
            DirectCast(consoleLink, IAttributeAccessor).SetAttribute("onclick", "window.open (this.href, 'popupwindow', 'width=600,height=600,scrollbars,resizable'); return false;")
            Dim literal As LiteralControl = __BuildControl__control22()
            Dim parser As IParserAccessor = consoleLink
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {consoleLink, Nothing, 4544, 287, False})
            Return consoleLink
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                            and log in with your Google Account.</li>" & vbCrLf & "                        <li>Click the <strong>Services</strong> link from the left-hand menu.</li>" & vbCrLf & "                        <li>Activate the <strong>Geocoding API</strong> service.</li>" & vbCrLf & "                        <li>Click the <strong>API Access</strong> link from the left-hand menu. Your API key" & vbCrLf & "                            is available from the <strong>API Access</strong> page, in the <strong>Simple API Access</strong>" & vbCrLf & "                            section. Maps API applications use the <strong>Key for browser apps</strong>." & vbCrLf & "                            <p>" & vbCrLf & "                                ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4831, 669, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlImage1() As WebControls.Image
            Dim keyImage As New WebControls.Image()
            Image1 = keyImage
            keyImage.ApplyStyleSheetSkin(Me)
            keyImage.ID = "Image1"
            keyImage.ImageUrl = "~/IMAGES/api_console_key.jpg"
            Me.__PageInspector_SetTraceData(New Object() {keyImage, Nothing, 5500, 80, False})
            Return keyImage
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As LiteralControl
            Dim literal As New LiteralControl("</p>" & vbCrLf & "                        </li>" & vbCrLf & "                        <li>Enter your Google API key" & vbCrLf & "                            ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 5580, 120, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtAPIKey() As TextBox
            Dim keyTextBox As New TextBox()
            txtAPIKey = keyTextBox
            keyTextBox.ApplyStyleSheetSkin(Me)
            keyTextBox.ID = "txtAPIKey"
            keyTextBox.Width = New Unit(200.0R, UnitType.Pixel)
            keyTextBox.CssClass = "ValroRixTextBox"
            Me.__PageInspector_SetTraceData(New Object() {keyTextBox, Nothing, 5700, 93, False})
            Return keyTextBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                            ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 5793, 30, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnAPIKey() As Button
            Dim keyButton As New Button()
            btnAPIKey = keyButton
            keyButton.ApplyStyleSheetSkin(Me)
            keyButton.ID = "btnAPIKey"
            keyButton.CssClass = "ValroRixText"
            keyButton.Text = "Save Google API Key"
            keyButton.OnClientClick = "SaveAPIKey()"
            keyButton.ToolTip = "Save the API key"
            Me.__PageInspector_SetTraceData(New Object() {keyButton, Nothing, 5823, 182, False})
            Return keyButton
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                        </li>" & vbCrLf & "                    </ol>" & vbCrLf & "                    <p>" & vbCrLf & "                        By default, a key can be used on any site. We strongly recommend that you restrict" & vbCrLf & "                        the use of your key to domains that you administer, to prevent use on unauthorized" & vbCrLf & "                        sites. You can specify which domains are allowed to use your API key by clicking" & vbCrLf & "                        the <strong>Edit allowed referrers...</strong> link for your key.</p>" & vbCrLf & "                ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 6005, 518, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlpBody() As Panel
            Dim bodyPanel As New Panel()
            pBody = bodyPanel
            bodyPanel.TemplateControl = Me
            bodyPanel.ApplyStyleSheetSkin(Me)
            bodyPanel.ID = "pBody"
            bodyPanel.CssClass = "collapsiblePanelContainer"
            Dim introLiteral As LiteralControl = __BuildControl__control19()
            Dim keyButton As Button
            Dim closingLiteral As LiteralControl
            Dim quotaLink As HyperLink
            Dim stepsLiteral As LiteralControl
            Dim consoleLink As HyperLink
            Dim accessLiteral As LiteralControl
            Dim keyImage As WebControls.Image
            Dim enterKeyLiteral As LiteralControl
            Dim keyTextBox As TextBox
            Dim spacerLiteral As LiteralControl
            Dim parser As IParserAccessor = bodyPanel
            parser.AddParsedSubObject(introLiteral)
            quotaLink = __BuildControllinkQuota()
            parser.AddParsedSubObject(quotaLink)
            stepsLiteral = __BuildControl__control21()
            parser.AddParsedSubObject(stepsLiteral)
            consoleLink = __BuildControllinkConsole()
            parser.AddParsedSubObject(consoleLink)
            accessLiteral = __BuildControl__control23()
            parser.AddParsedSubObject(accessLiteral)
            keyImage = __BuildControlImage1()
            parser.AddParsedSubObject(keyImage)
            enterKeyLiteral = __BuildControl__control24()
            parser.AddParsedSubObject(enterKeyLiteral)
            keyTextBox = __BuildControltxtAPIKey()
            parser.AddParsedSubObject(keyTextBox)
            spacerLiteral = __BuildControl__control25()
            parser.AddParsedSubObject(spacerLiteral)
            keyButton = __BuildControlbtnAPIKey()
            parser.AddParsedSubObject(keyButton)
            closingLiteral = __BuildControl__control26()
            parser.AddParsedSubObject(closingLiteral)
            Me.__PageInspector_SetTraceData(New Object() {bodyPanel, Nothing, 3841, 2694, False})
            Return bodyPanel
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 6535, 18, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlCollapsiblePanelExtender1() As AjaxControlToolkit.CollapsiblePanelExtender
            Dim extender As New AjaxControlToolkit.CollapsiblePanelExtender()
            CollapsiblePanelExtender1 = extender
            extender.TemplateControl = Me
            extender.ApplyStyleSheetSkin(Me)
            extender.ID = "CollapsiblePanelExtender1"
            extender.TargetControlID = "pBody"
            extender.CollapseControlID = "pHeader"
            extender.ExpandControlID = "pHeader"
            extender.Collapsed = False
            extender.TextLabelID = "lblPanelSetup"
            extender.CollapsedText = "Obtaining a Google API Key.."
            extender.ExpandedText = "Obtaining a Google API Key"
            extender.ExpandedImage = "~/IMAGES/expand.jpg"
            extender.CollapsedImage = "~/IMAGES/collapse.jpg"
            extender.ImageControlID = "imgToggle"
            extender.CollapsedSize = 0
            extender.BehaviorID = "bCollapsible"
            Me.__PageInspector_SetTraceData(New Object() {extender, Nothing, 6553, 582, False})
            Return extender
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "            ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7135, 14, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control14(ByVal __ctrl As Control)
            Dim startLiteral As LiteralControl = __BuildControl__control15()
            Dim headerPanel As Panel
            Dim headerLiteral As LiteralControl
            Dim bodyPanel As Panel
            Dim bodyLiteral As LiteralControl
            Dim extender As AjaxControlToolkit.CollapsiblePanelExtender
            Dim endLiteral As LiteralControl
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(startLiteral)
            headerPanel = __BuildControlpHeader()
            parser.AddParsedSubObject(headerPanel)
            headerLiteral = __BuildControl__control18()
            parser.AddParsedSubObject(headerLiteral)
            bodyPanel = __BuildControlpBody()
            parser.AddParsedSubObject(bodyPanel)
            bodyLiteral = __BuildControl__control27()
            parser.AddParsedSubObject(bodyLiteral)
            extender = __BuildControlCollapsiblePanelExtender1()
            parser.AddParsedSubObject(extender)
            endLiteral = __BuildControl__control28()
            parser.AddParsedSubObject(endLiteral)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlUpdatePanelSetup() As UpdatePanel
            Dim setupUpdatePanel As New UpdatePanel()
            UpdatePanelSetup = setupUpdatePanel
            setupUpdatePanel.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control14))
            setupUpdatePanel.ID = "UpdatePanelSetup"
            Me.__PageInspector_SetTraceData(New Object() {setupUpdatePanel, Nothing, 3420, 3775, False})
            Return setupUpdatePanel
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7195, 6, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivSetup() As HtmlGenericControl
            Dim setupDiv As New HtmlGenericControl("div")
            divSetup = setupDiv
            setupDiv.TemplateControl = Me
            setupDiv.ID = "divSetup"
            Dim startLiteral As LiteralControl = __BuildControl__control13()
            Dim setupUpdatePanel As UpdatePanel
            Dim endLiteral As LiteralControl
            Dim parser As IParserAccessor = setupDiv
            parser.AddParsedSubObject(startLiteral)
            setupUpdatePanel = __BuildControlUpdatePanelSetup()
            parser.AddParsedSubObject(setupUpdatePanel)
            endLiteral = __BuildControl__control29()
            parser.AddParsedSubObject(endLiteral)
            Me.__PageInspector_SetTraceData(New Object() {setupDiv, Nothing, 3376, 3831, False})
            Return setupDiv
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    <br />" & vbCrLf & "    <br />" & vbCrLf & "    " & vbCrLf & "    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7207, 36, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7299, 6, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnGeoprocess() As Button
            Dim processButton As New Button()
            btnGeoprocess = processButton
            processButton.ApplyStyleSheetSkin(Me)
            processButton.ID = "btnGeoprocess"
            processButton.Text = "Start Geocoding Process"
            Me.__PageInspector_SetTraceData(New Object() {processButton, Nothing, 7305, 80, False})
            Return processButton
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7385, 10, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7516, 10, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlTimerKeepAlive() As System.Web.UI.Timer
            Dim keepAliveTimer As New System.Web.UI.Timer()
            TimerKeepAlive = keepAliveTimer
            keepAliveTimer.ID = "TimerKeepAlive"
            keepAliveTimer.Interval = 10000
            keepAliveTimer.Enabled = False
            Dim literal As LiteralControl = __BuildControl__control33()
            Dim parser As IParserAccessor = keepAliveTimer
            parser.AddParsedSubObject(literal)
            AddHandler keepAliveTimer.Tick, AddressOf TimerKeepAlive_Tick
            Me.__PageInspector_SetTraceData(New Object() {keepAliveTimer, Nothing, 7395, 143, False})
            Return keepAliveTimer
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control34() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7538, 10, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblGeocodeStatus() As Label
            Dim statusLabel As New Label()
            lblGeocodeStatus = statusLabel
            statusLabel.ApplyStyleSheetSkin(Me)
            statusLabel.ID = "lblGeocodeStatus"
            Me.__PageInspector_SetTraceData(New Object() {statusLabel, Nothing, 7548, 60, False})
            Return statusLabel
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control35() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        <br />" & vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7608, 26, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control36() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7670, 14, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control40(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control39() As Telerik.Web.UI.GridBoundColumn
            Dim column As New Telerik.Web.UI.GridBoundColumn()
            column.DataField = "RecordType"
            column.HeaderText = ""
            column.UniqueName = "RecordType"
            column.HeaderStyle.Width = New Unit(200.0R, UnitType.Pixel)
            __BuildControl__control40(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control42(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control41() As Telerik.Web.UI.GridBoundColumn
            Dim column As New Telerik.Web.UI.GridBoundColumn()
            column.DataField = "Total"
            column.HeaderText = "Total Records"
            column.UniqueName = "Total"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control42(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control44(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control43() As Telerik.Web.UI.GridBoundColumn
            Dim column As New Telerik.Web.UI.GridBoundColumn()
            column.DataField = "Geocoded"
            column.HeaderText = "Geocoded"
            column.UniqueName = "Geocoded"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control44(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control46(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control45() As Telerik.Web.UI.GridBoundColumn
            Dim column As New Telerik.Web.UI.GridBoundColumn()
            column.DataField = "NotGeocoded"
            column.HeaderText = "Not Geocoded"
            column.UniqueName = "NotGeocoded"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control46(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control48(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control47() As Telerik.Web.UI.GridBoundColumn
            Dim column As New Telerik.Web.UI.GridBoundColumn()
            column.DataField = "Failed"
            column.HeaderText = "Failed Geocoding"
            column.UniqueName = "Failed"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control48(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control38(ByVal __ctrl As Telerik.Web.UI.GridColumnCollection)
            Dim recordTypeColumn As Telerik.Web.UI.GridBoundColumn = __BuildControl__control39()
            __ctrl.Add(recordTypeColumn)
            Dim totalColumn As Telerik.Web.UI.GridBoundColumn = __BuildControl__control41()
            __ctrl.Add(totalColumn)
            Dim geocodedColumn As Telerik.Web.UI.GridBoundColumn = __BuildControl__control43()
            __ctrl.Add(geocodedColumn)
            Dim notGeocodedColumn As Telerik.Web.UI.GridBoundColumn = __BuildControl__control45()
            __ctrl.Add(notGeocodedColumn)
            Dim failedColumn As Telerik.Web.UI.GridBoundColumn = __BuildControl__control47()
            __ctrl.Add(failedColumn)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control37(ByVal __ctrl As Telerik.Web.UI.GridTableView)
            __ctrl.TableLayout = Telerik.Web.UI.GridTableLayout.Fixed
            __ctrl.CommandItemDisplay = Telerik.Web.UI.GridCommandItemDisplay.None
            __BuildControl__control38(__ctrl.Columns)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control50(ByVal __ctrl As Telerik.Web.UI.GridSelecting)
            __ctrl.AllowRowSelect = False
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control51(ByVal __ctrl As Telerik.Web.UI.GridResizing)
            __ctrl.AllowColumnResize = False
            __ctrl.AllowResizeToFit = False
            __ctrl.ResizeGridOnColumnResize = False
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control49(ByVal __ctrl As Telerik.Web.UI.GridClientSettings)
            __ctrl.AllowGroupExpandCollapse = True
            __ctrl.AllowDragToGroup = True
            __ctrl.AllowColumnsReorder = True
            __BuildControl__control50(__ctrl.Selecting)
            __BuildControl__control51(__ctrl.Resizing)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadGridInfo() As Telerik.Web.UI.RadGrid
            Dim infoGrid As New Telerik.Web.UI.RadGrid()
            RadGridInfo = infoGrid
            infoGrid.ApplyStyleSheetSkin(Me)
            infoGrid.ID = "RadGridInfo"
            infoGrid.GridLines = GridLines.Both
            infoGrid.AutoGenerateColumns = False
            infoGrid.Width = New Unit(700.0R, UnitType.Pixel)
            __BuildControl__control37(infoGrid.MasterTableView)
            __BuildControl__control49(infoGrid.ClientSettings)
            Me.__PageInspector_SetTraceData(New Object() {infoGrid, Nothing, 7684, 2069, False})
            Return infoGrid
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control52() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "            <br />" & vbCrLf & "            <br />" & vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 9753, 50, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivProcess() As HtmlGenericControl
            Dim processDiv As New HtmlGenericControl("div")
            divProcess = processDiv
            processDiv.ID = "divProcess"
            Dim startLiteral As LiteralControl = __BuildControl__control36()
            Dim infoGrid As Telerik.Web.UI.RadGrid
            Dim endLiteral As LiteralControl
            Dim parser As IParserAccessor = processDiv
            parser.AddParsedSubObject(startLiteral)
            infoGrid = __BuildControlRadGridInfo()
            parser.AddParsedSubObject(infoGrid)
            endLiteral = __BuildControl__control52()
            parser.AddParsedSubObject(endLiteral)
            Me.__PageInspector_SetTraceData(New Object() {processDiv, Nothing, 7634, 2175, False})
            Return processDiv
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control53() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 9809, 10, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control54() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "            <h4 id=""failed"" style=""color: Red"">" & vbCrLf & "                Failed Geocoding Records</h4>" & vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 9854, 110, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control55(ByVal __ctrl As Telerik.Web.UI.GridGroupingSettings)
            __ctrl.CaseSensitive = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control58() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                        <div style=""padding: 5px;"">" & vbCrLf & "                            ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 10702, 83, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control60(ByVal __ctrl As Telerik.Web.UI.RadButtonIcon)
            __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/export_excel_16x16.png"
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control59() As Telerik.Web.UI.RadButton
            Dim exportButton As New Telerik.Web.UI.RadButton()
            exportButton.TemplateControl = Me
            exportButton.ApplyStyleSheetSkin(Me)
            exportButton.ID = "cmdExportExcel"
            exportButton.CommandName = "ExportExcel"
            exportButton.Text = "Export to Excel"
            exportButton.ToolTip = "Export to Excel"
            __BuildControl__control60(exportButton.Icon)
            Me.__PageInspector_SetTraceData(New Object() {exportButton, Nothing, 10785, 307, False})
            Return exportButton
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control61() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                            &nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf & "                            ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 11092, 84, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control63(ByVal __ctrl As Telerik.Web.UI.RadButtonIcon)
            __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/export_acrobat_16x16.png"
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control62() As Telerik.Web.UI.RadButton
            Dim exportButton As New Telerik.Web.UI.RadButton()
            exportButton.TemplateControl = Me
            exportButton.ApplyStyleSheetSkin(Me)
            exportButton.ID = "cmdExportPDF"
            exportButton.CommandName = "ExportPDF"
            exportButton.Text = "Export to PDF"
            exportButton.ToolTip = "Export to PDF"
            __BuildControl__control63(exportButton.Icon)
            Me.__PageInspector_SetTraceData(New Object() {exportButton, Nothing, 11176, 301, False})
            Return exportButton
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control64() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                            &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf & "                        </div>" & vbCrLf & "                    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 11477, 132, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control57(ByVal __ctrl As Control)
            Dim startLiteral As LiteralControl = __BuildControl__control58()
            Dim excelButton As Telerik.Web.UI.RadButton
            Dim spacerLiteral As LiteralControl
            Dim pdfButton As Telerik.Web.UI.RadButton
            Dim endLiteral As LiteralControl
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(startLiteral)
            excelButton = __BuildControl__control59()
            parser.AddParsedSubObject(excelButton)
            spacerLiteral = __BuildControl__control61()
            parser.AddParsedSubObject(spacerLiteral)
            pdfButton = __BuildControl__control62()
            parser.AddParsedSubObject(pdfButton)
            endLiteral = __BuildControl__control64()
            parser.AddParsedSubObject(endLiteral)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control66() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                        ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 12058, 26, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control68() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                            <div style=""margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;"">" & vbCrLf & "                                <span style=""margin-right: 3px;"">Page size:</span>" & vbCrLf & "                                ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 12166, 243, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control69() As Telerik.Web.UI.RadComboBox
            Dim pageSizeCombo As New Telerik.Web.UI.RadComboBox()
            pageSizeCombo.ApplyStyleSheetSkin(Me)
            pageSizeCombo.ID = "RadComboBox1"
            DirectCast(pageSizeCombo, IAttributeAccessor).SetAttribute("Style", "margin-right: 20px;")
            pageSizeCombo.Width = New Unit(40.0R, UnitType.Pixel)
            pageSizeCombo.OnClientSelectedIndexChanged = "RadComboBox1_SelectedIndexChanged"
            AddHandler pageSizeCombo.DataBinding, AddressOf __DataBinding__control69
            Me.__PageInspector_SetTraceData(New Object() {pageSizeCombo, Nothing, 12409, 428, False})
            Return pageSizeCombo
        End Function

        Public Sub __DataBinding__control69(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As Telerik.Web.UI.GridItem
            Dim pageSizeCombo As Telerik.Web.UI.RadComboBox = CType(sender, Telerik.Web.UI.RadComboBox)
            container = CType(pageSizeCombo.BindingContainer, Telerik.Web.UI.GridItem)
            pageSizeCombo.DataSource = New Object() {10, 15, 20, 25, 30, 35, 40, 45, 50}
            pageSizeCombo.SelectedValue = Convert.ToString(DataBinder.Eval(container, "Paging.PageSize"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control70() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                            </div>" & vbCrLf & "                            <div style=""margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;"">" & vbCrLf & "                                ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 12837, 195, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control71() As Button
            Dim firstButton As New Button()
            firstButton.ApplyStyleSheetSkin(Me)
            firstButton.ID = "Button1"
            firstButton.OnClientClick = "ChangePage('first'); return false;"
            firstButton.CommandName = "Page"
            firstButton.CommandArgument = "First"
            firstButton.Text = " "
            firstButton.CssClass = "PagerButton FirstPage"
            Me.__PageInspector_SetTraceData(New Object() {firstButton, Nothing, 13032, 260, False})
            Return firstButton
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control72() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                                ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 13292, 34, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control73() As Button
            Dim prevButton As New Button()
            prevButton.ApplyStyleSheetSkin(Me)
            prevButton.ID = "Button2"
            prevButton.OnClientClick = "ChangePage('prev'); return false;"
            prevButton.CommandName = "Page"
            prevButton.CommandArgument = "Prev"
            prevButton.Text = " "
            prevButton.CssClass = "PagerButton PrevPage"
            Me.__PageInspector_SetTraceData(New Object() {prevButton, Nothing, 13326, 257, False})
            Return prevButton
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control74() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                                <span style=""vertical-align: middle;"">Page:</span>" & vbCrLf & "                                ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 13583, 118, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control76(ByVal __ctrl As Telerik.Web.UI.InputClientEvents)
            __ctrl.OnValueChanged = "txtCurrentPage_ValueChanged"
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control77(ByVal __ctrl As Telerik.Web.UI.NumberFormatSettings)
            __ctrl.DecimalDigits = 0
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control75() As Telerik.Web.UI.RadNumericTextBox
            Dim currentPageBox As New Telerik.Web.UI.RadNumericTextBox()
            currentPageBox.ApplyStyleSheetSkin(Me)
            currentPageBox.ID = "txtCurrentPage"
            currentPageBox.Width = New Unit(30.0R, UnitType.Pixel)
            currentPageBox.EnabledStyle.HorizontalAlign = HorizontalAlign.Center
            __BuildControl__control76(currentPageBox.ClientEvents)
            __BuildControl__control77(currentPageBox.NumberFormat)
            AddHandler currentPageBox.DataBinding, AddressOf __DataBinding__control75
            Me.__PageInspector_SetTraceData(New Object() {currentPageBox, Nothing, 13701, 496, False})
            Return currentPageBox
        End Function

        Public Sub __DataBinding__control75(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As Telerik.Web.UI.GridItem
            Dim currentPageBox As Telerik.Web.UI.RadNumericTextBox = CType(sender, Telerik.Web.UI.RadNumericTextBox)
            container = CType(currentPageBox.BindingContainer, Telerik.Web.UI.GridItem)
            currentPageBox.Value = CDbl(CInt(DataBinder.Eval(container, "Paging.CurrentPageIndex")) + 1)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control78() As DataBoundLiteralControl
            Dim boundLiteral As New DataBoundLiteralControl(2, 1)
            boundLiteral.SetStaticString(0, vbCrLf & "                                <span style=""vertical-align: middle;"">of" & vbCrLf & "                                    ")
            boundLiteral.SetStaticString(1, vbCrLf & "                                </span>" & vbCrLf & "                                ")
            AddHandler boundLiteral.DataBinding, AddressOf __DataBind__control78
            Me.__PageInspector_SetTraceData(New Object() {boundLiteral, Nothing, 14197, 164, False})
            Return boundLiteral
        End Function

        Public Sub __DataBind__control78(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As Telerik.Web.UI.GridItem
            Dim boundLiteral As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            container = CType(boundLiteral.BindingContainer, Telerik.Web.UI.GridItem)
            boundLiteral.SetDataBoundString(0, Convert.ToString(DataBinder.Eval(container, "Paging.PageCount"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control79() As Button
            Dim nextButton As New Button()
            nextButton.ApplyStyleSheetSkin(Me)
            nextButton.ID = "Button3"
            nextButton.OnClientClick = "ChangePage('next'); return false;"
            nextButton.CommandName = "Page"
            nextButton.CommandArgument = "Next"
            nextButton.Text = " "
            nextButton.CssClass = "PagerButton NextPage"
            Me.__PageInspector_SetTraceData(New Object() {nextButton, Nothing, 14436, 257, False})
            Return nextButton
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control80() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                                ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 14693, 34, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control81() As Button
            Dim lastButton As New Button()
            lastButton.ApplyStyleSheetSkin(Me)
            lastButton.ID = "Button4"
            lastButton.OnClientClick = "ChangePage('last'); return false;"
            lastButton.CommandName = "Page"
            lastButton.CommandArgument = "Last"
            lastButton.Text = " "
            lastButton.CssClass = "PagerButton LastPage"
            Me.__PageInspector_SetTraceData(New Object() {lastButton, Nothing, 14727, 257, False})
            Return lastButton
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control82() As DataBoundLiteralControl
            Dim boundLiteral As New DataBoundLiteralControl(4, 3)
            boundLiteral.SetStaticString(0, vbCrLf & "                            </div>" & vbCrLf & "                            <div style=""margin: 0px; float: left;"">" & vbCrLf & "                                Item" & vbCrLf & "                                ")
            boundLiteral.SetStaticString(1, vbCrLf & "                                to" & vbCrLf & "                                ")
            boundLiteral.SetStaticString(2, vbCrLf & "                                of" & vbCrLf & "                                ")
            boundLiteral.SetStaticString(3, vbCrLf & "                            </div>" & vbCrLf & "                            ")
            AddHandler boundLiteral.DataBinding, AddressOf __DataBind__control82
            Me.__PageInspector_SetTraceData(New Object() {boundLiteral, Nothing, 14984, 526, False})
            Return boundLiteral
        End Function

        Public Sub __DataBind__control82(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As Telerik.Web.UI.GridItem
            Dim boundLiteral As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            container = CType(boundLiteral.BindingContainer, Telerik.Web.UI.GridItem)
            boundLiteral.SetDataBoundString(0, Convert.ToString(CInt(DataBinder.Eval(container, "Paging.FirstIndexInPage")) + 1, CultureInfo.CurrentCulture))
            boundLiteral.SetDataBoundString(1, Convert.ToString(CInt(DataBinder.Eval(container, "Paging.LastIndexInPage")) + 1, CultureInfo.CurrentCulture))
            boundLiteral.SetDataBoundString(2, Convert.ToString(DataBinder.Eval(container, "Paging.DataSourceCount"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control84() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                            ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 15631, 30, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control83() As Panel
            Dim placeHolderPanel As New Panel()
            placeHolderPanel.ApplyStyleSheetSkin(Me)
            placeHolderPanel.ID = "NumericPagerPlaceHolder"
            Dim literal As LiteralControl = __BuildControl__control84()
            Dim parser As IParserAccessor = placeHolderPanel
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {placeHolderPanel, Nothing, 15576, 97, False})
            Return placeHolderPanel
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control85() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 15673, 26, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control67() As Panel
            Dim pagerPanel As New Panel()
            pagerPanel.TemplateControl = Me
            pagerPanel.ApplyStyleSheetSkin(Me)
            pagerPanel.ID = "PagerPanel"
            DirectCast(pagerPanel, IAttributeAccessor).SetAttribute("Style", "padding: 6px; line-height: 24px")
            Dim pageSizeLiteral As LiteralControl = __BuildControl__control68()
            Dim nextButton As Button
            Dim betweenNextLastLiteral As LiteralControl
            Dim lastButton As Button
            Dim itemRangeLiteral As DataBoundLiteralControl
            Dim placeHolderPanel As Panel
            Dim endLiteral As LiteralControl
            Dim pageSizeCombo As Telerik.Web.UI.RadComboBox
            Dim pageNavLiteral As LiteralControl
            Dim firstButton As Button
            Dim betweenFirstPrevLiteral As LiteralControl
            Dim prevButton As Button
            Dim pageLabelLiteral As LiteralControl
            Dim currentPageBox As Telerik.Web.UI.RadNumericTextBox
            Dim pageCountLiteral As DataBoundLiteralControl
            Dim parser As IParserAccessor = pagerPanel
            parser.AddParsedSubObject(pageSizeLiteral)
            pageSizeCombo = __BuildControl__control69()
            parser.AddParsedSubObject(pageSizeCombo)
            pageNavLiteral = __BuildControl__control70()
            parser.AddParsedSubObject(pageNavLiteral)
            firstButton = __BuildControl__control71()
            parser.AddParsedSubObject(firstButton)
            betweenFirstPrevLiteral = __BuildControl__control72()
            parser.AddParsedSubObject(betweenFirstPrevLiteral)
            prevButton = __BuildControl__control73()
            parser.AddParsedSubObject(prevButton)
            pageLabelLiteral = __BuildControl__control74()
            parser.AddParsedSubObject(pageLabelLiteral)
            currentPageBox = __BuildControl__control75()
            parser.AddParsedSubObject(currentPageBox)
            pageCountLiteral = __BuildControl__control78()
            parser.AddParsedSubObject(pageCountLiteral)
            nextButton = __BuildControl__control79()
            parser.AddParsedSubObject(nextButton)
            betweenNextLastLiteral = __BuildControl__control80()
            parser.AddParsedSubObject(betweenNextLastLiteral)
            lastButton = __BuildControl__control81()
            parser.AddParsedSubObject(lastButton)
            itemRangeLiteral = __BuildControl__control82()
            parser.AddParsedSubObject(itemRangeLiteral)
            placeHolderPanel = __BuildControl__control83()
            parser.AddParsedSubObject(placeHolderPanel)
            endLiteral = __BuildControl__control85()
            parser.AddParsedSubObject(endLiteral)
            Me.__PageInspector_SetTraceData(New Object() {pagerPanel, Nothing, 12084, 3627, False})
            Return pagerPanel
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control86() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 15711, 22, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control65(ByVal __ctrl As Control)
            Dim startLiteral As LiteralControl = __BuildControl__control66()
            Dim pagerPanel As Panel
            Dim endLiteral As LiteralControl
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(startLiteral)
            pagerPanel = __BuildControl__control67()
            parser.AddParsedSubObject(pagerPanel)
            endLiteral = __BuildControl__control86()
            parser.AddParsedSubObject(endLiteral)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control87() As Telerik.Web.UI.GridRowIndicatorColumn
            Dim indicatorColumn As New Telerik.Web.UI.GridRowIndicatorColumn()
            indicatorColumn.FilterControlAltText = "Filter RowIndicator column"
            Return indicatorColumn
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control88() As Telerik.Web.UI.GridExpandColumn
            Dim expandColumn As New Telerik.Web.UI.GridExpandColumn()
            expandColumn.FilterControlAltText = "Filter ExpandColumn column"
            Return expandColumn
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control89(ByVal __ctrl As Telerik.Web.UI.GridPagerStyle)
            __ctrl.AlwaysVisible = True
            __ctrl.PageButtonCount = 10
            __ctrl.Mode = Telerik.Web.UI.GridPagerMode.NumericPages
            __ctrl.Position = Telerik.Web.UI.GridPagerPosition.Bottom
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control93() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                                ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 16038, 34, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control94() As ImageButton
            Dim openButton As New ImageButton()
            openButton.TemplateControl = Me
            openButton.ApplyStyleSheetSkin(Me)
            openButton.ImageUrl = "~/IMAGES/openfile.gif"
            openButton.ID = "OpenColumn"
            openButton.CommandName = "OpenColumn"
            Me.__PageInspector_SetTraceData(New Object() {openButton, Nothing, 16072, 145, False})
            Return openButton
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control95() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                            ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 16217, 30, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control92(ByVal __ctrl As Control)
            Dim startLiteral As LiteralControl = __BuildControl__control93()
            Dim openButton As ImageButton
            Dim endLiteral As LiteralControl
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(startLiteral)
            openButton = __BuildControl__control94()
            parser.AddParsedSubObject(openButton)
            endLiteral = __BuildControl__control95()
            parser.AddParsedSubObject(endLiteral)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control91() As Telerik.Web.UI.GridTemplateColumn
            Dim templateColumn As New Telerik.Web.UI.GridTemplateColumn()
            templateColumn.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control92), Nothing)
            templateColumn.HeaderStyle.Width = New Unit(40.0R, UnitType.Pixel)
            templateColumn.Reorderable = False
            templateColumn.Resizable = False
            templateColumn.ShowSortIcon = False
            templateColumn.UniqueName = "opencolumn"
            templateColumn.AllowFiltering = False
            Return templateColumn
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control97(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
            __ctrl.ForeColor = System.Drawing.Color.Red
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control96() As Telerik.Web.UI.GridBoundColumn
            Dim column As New Telerik.Web.UI.GridBoundColumn()
            column.DataField = "GeocodeStatus"
            column.FilterControlAltText = "Filter GeocodeStatus column"
            column.HeaderText = "GeocodeStatus"
            column.SortExpression = "GeocodeStatus"
            column.UniqueName = "GeocodeStatus"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control97(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control99(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
            __ctrl.ForeColor = System.Drawing.Color.Red
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control98() As Telerik.Web.UI.GridBoundColumn
            Dim column As New Telerik.Web.UI.GridBoundColumn()
            column.DataField = "ContactID"
            column.FilterControlAltText = "Filter ContactID column"
            column.HeaderText = "Contact ID"
            column.SortExpression = "ContactID"
            column.UniqueName = "ContactID"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control99(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control101(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
            __ctrl.ForeColor = System.Drawing.Color.Red
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control100() As Telerik.Web.UI.GridBoundColumn
            Dim column As New Telerik.Web.UI.GridBoundColumn()
            column.DataField = "AssociateID"
            column.FilterControlAltText = "Filter AssociateID column"
            column.HeaderText = "Associate ID"
            column.SortExpression = "AssociateID"
            column.UniqueName = "AssociateID"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control101(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control103(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
            __ctrl.ForeColor = System.Drawing.Color.Red
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control102() As Telerik.Web.UI.GridBoundColumn
            Dim column As New Telerik.Web.UI.GridBoundColumn()
            column.DataField = "DisplayName"
            column.FilterControlAltText = "Filter DisplayName column"
            column.HtmlEncode = True
            column.HeaderText = "Display Name"
            column.SortExpression = "DisplayName"
            column.UniqueName = "DisplayName"
            column.HeaderStyle.Width = New Unit(300.0R, UnitType.Pixel)
            __BuildControl__control103(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control105(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
            __ctrl.ForeColor = System.Drawing.Color.Red
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control104() As Telerik.Web.UI.GridBoundColumn
            Dim column As New Telerik.Web.UI.GridBoundColumn()
            column.DataField = "CompanyName"
            column.FilterControlAltText = "Filter CompanyName column"
            column.HtmlEncode = True
            column.HeaderText = "Company Name"
            column.SortExpression = "CompanyName"
            column.UniqueName = "CompanyName"
            column.HeaderStyle.Width = New Unit(300.0R, UnitType.Pixel)
            __BuildControl__control105(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control107(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
            __ctrl.ForeColor = System.Drawing.Color.Red
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control106() As Telerik.Web.UI.GridBoundColumn
            Dim column As New Telerik.Web.UI.GridBoundColumn()
            column.DataField = "AssignedTo"
            column.FilterControlAltText = "Filter AssignedTo column"
            column.HtmlEncode = True
            column.HeaderText = "Assigned To"
            column.SortExpression = "AssignedTo"
            column.UniqueName = "AssignedTo"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control107(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control109(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
            __ctrl.ForeColor = System.Drawing.Color.Red
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control108() As Telerik.Web.UI.GridBoundColumn
            Dim column As New Telerik.Web.UI.GridBoundColumn()
            column.DataField = "ContactSalesRep"
            column.FilterControlAltText = "Filter ContactSalesRep column"
            column.HtmlEncode = True
            column.HeaderText = "Sales Rep."
            column.SortExpression = "ContactSalesRep"
            column.UniqueName = "ContactSalesRep"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control109(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control111(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
            __ctrl.ForeColor = System.Drawing.Color.Red
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control110() As Telerik.Web.UI.GridBoundColumn
            Dim column As New Telerik.Web.UI.GridBoundColumn()
            column.DataField = "AddressLine1"
            column.FilterControlAltText = "Filter AddressLine1 column"
            column.HtmlEncode = True
            column.HeaderText = "Address Line 1"
            column.SortExpression = "AddressLine1"
            column.UniqueName = "AddressLine1"
            column.HeaderStyle.Width = New Unit(250.0R, UnitType.Pixel)
            __BuildControl__control111(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control113(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
            __ctrl.ForeColor = System.Drawing.Color.Red
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control112() As Telerik.Web.UI.GridBoundColumn
            Dim column As New Telerik.Web.UI.GridBoundColumn()
            column.DataField = "AddressLine2"
            column.FilterControlAltText = "Filter AddressLine2 column"
            column.HtmlEncode = True
            column.HeaderText = "Address Line 2"
            column.SortExpression = "AddressLine2"
            column.UniqueName = "AddressLine2"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control113(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control115(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
            __ctrl.ForeColor = System.Drawing.Color.Red
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control114() As Telerik.Web.UI.GridBoundColumn
            Dim column As New Telerik.Web.UI.GridBoundColumn()
            column.DataField = "City"
            column.FilterControlAltText = "Filter City column"
            column.HtmlEncode = True
            column.HeaderText = "City"
            column.SortExpression = "City"
            column.UniqueName = "City"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control115(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control117(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
            __ctrl.ForeColor = System.Drawing.Color.Red
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control116() As Telerik.Web.UI.GridBoundColumn
            Dim column As New Telerik.Web.UI.GridBoundColumn()
            column.DataField = "State"
            column.FilterControlAltText = "Filter State column"
            column.HeaderText = "State"
            column.SortExpression = "State"
            column.UniqueName = "State"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control117(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control119(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
            __ctrl.ForeColor = System.Drawing.Color.Red
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control118() As Telerik.Web.UI.GridBoundColumn
            Dim column As New Telerik.Web.UI.GridBoundColumn()
            column.DataField = "ZipCode"
            column.FilterControlAltText = "Filter ZipCode column"
            column.HeaderText = "Zip Code"
            column.SortExpression = "ZipCode"
            column.UniqueName = "ZipCode"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control119(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control121(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
            __ctrl.ForeColor = System.Drawing.Color.Red
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control120() As Telerik.Web.UI.GridBoundColumn
            Dim column As New Telerik.Web.UI.GridBoundColumn()
            column.DataField = "Country"
            column.FilterControlAltText = "Filter Country column"
            column.HeaderText = "Country"
            column.SortExpression = "Country"
            column.UniqueName = "Country"
            column.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __BuildControl__control121(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control90(ByVal __ctrl As Telerik.Web.UI.GridColumnCollection)
            Dim openColumn As Telerik.Web.UI.GridTemplateColumn = __BuildControl__control91()
            __ctrl.Add(openColumn)
            Dim addressLine2Column, cityColumn, stateColumn, zipCodeColumn, countryColumn As Telerik.Web.UI.GridBoundColumn
            Dim statusColumn As Telerik.Web.UI.GridBoundColumn = __BuildControl__control96()
            __ctrl.Add(statusColumn)
            Dim contactColumn As Telerik.Web.UI.GridBoundColumn = __BuildControl__control98()
            __ctrl.Add(contactColumn)
            Dim associateColumn As Telerik.Web.UI.GridBoundColumn = __BuildControl__control100()
            __ctrl.Add(associateColumn)
            Dim displayNameColumn As Telerik.Web.UI.GridBoundColumn = __BuildControl__control102()
            __ctrl.Add(displayNameColumn)
            Dim companyColumn As Telerik.Web.UI.GridBoundColumn = __BuildControl__control104()
            __ctrl.Add(companyColumn)
            Dim assignedColumn As Telerik.Web.UI.GridBoundColumn = __BuildControl__control106()
            __ctrl.Add(assignedColumn)
            Dim salesRepColumn As Telerik.Web.UI.GridBoundColumn = __BuildControl__control108()
            __ctrl.Add(salesRepColumn)
            Dim addressLine1Column As Telerik.Web.UI.GridBoundColumn = __BuildControl__control110()
            __ctrl.Add(addressLine1Column)
            addressLine2Column = __BuildControl__control112()
            __ctrl.Add(addressLine2Column)
            cityColumn = __BuildControl__control114()
            __ctrl.Add(cityColumn)
            stateColumn = __BuildControl__control116()
            __ctrl.Add(stateColumn)
            zipCodeColumn = __BuildControl__control118()
            __ctrl.Add(zipCodeColumn)
            countryColumn = __BuildControl__control120()
            __ctrl.Add(countryColumn)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control123(ByVal __ctrl As Telerik.Web.UI.GridEditCommandColumn)
            __ctrl.FilterControlAltText = "Filter EditCommandColumn column"
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control122(ByVal __ctrl As Telerik.Web.UI.GridEditFormSettings)
            __BuildControl__control123(__ctrl.EditColumn)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control124(ByVal __ctrl As Telerik.Web.UI.GridTableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control56(ByVal __ctrl As Telerik.Web.UI.GridTableView)
            __ctrl.CommandItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control57))
            __ctrl.PagerTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control65))
            __ctrl.CommandItemDisplay = Telerik.Web.UI.GridCommandItemDisplay.Top
            __ctrl.ItemStyle.Wrap = False
            __ctrl.RowIndicatorColumn.ItemStyle.Wrap = False
            __ctrl.GroupLoadMode = Telerik.Web.UI.GridGroupLoadMode.Client
            Dim indicatorColumn As Telerik.Web.UI.GridRowIndicatorColumn
            Dim expandColumn As Telerik.Web.UI.GridExpandColumn
            __ctrl.ClientDataKeyNames = New String() {"ContactID", "AssociateID"}
            __ctrl.TableLayout = Telerik.Web.UI.GridTableLayout.Auto
            __ctrl.NoMasterRecordsText = "No Records Have Failed Geocoding."
            indicatorColumn = __BuildControl__control87()
            __ctrl.RowIndicatorColumn = indicatorColumn
            expandColumn = __BuildControl__control88()
            __ctrl.ExpandCollapseColumn = expandColumn
            __BuildControl__control89(__ctrl.PagerStyle)
            __BuildControl__control90(__ctrl.Columns)
            __BuildControl__control122(__ctrl.EditFormSettings)
            __BuildControl__control124(__ctrl.ItemStyle)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control126(ByVal __ctrl As Telerik.Web.UI.GridPdfSettings)
            Dim size As New Unit(420.0R, UnitType.Mm)
            __ctrl.PageHeight = size
            size = New Unit(594.0R, UnitType.Mm)
            __ctrl.PageWidth = size
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control125(ByVal __ctrl As Telerik.Web.UI.GridExportSettings)
            __ctrl.IgnorePaging = True
            __ctrl.HideStructureColumns = True
            __ctrl.ExportOnlyData = True
            __ctrl.OpenInNewWindow = True
            __BuildControl__control126(__ctrl.Pdf)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control128(ByVal __ctrl As Telerik.Web.UI.GridClientEvents)
            __ctrl.OnRowDblClick = "OnRowDblClick"
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control129(ByVal __ctrl As Telerik.Web.UI.GridSelecting)
            __ctrl.AllowRowSelect = True
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control130(ByVal __ctrl As Telerik.Web.UI.GridScrolling)
            __ctrl.AllowScroll = True
            __ctrl.UseStaticHeaders = True
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control131(ByVal __ctrl As Telerik.Web.UI.GridResizing)
            __ctrl.AllowColumnResize = True
            __ctrl.AllowResizeToFit = True
            __ctrl.ResizeGridOnColumnResize = True
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control127(ByVal __ctrl As Telerik.Web.UI.GridClientSettings)
            __ctrl.AllowGroupExpandCollapse = True
            __ctrl.AllowDragToGroup = True
            __ctrl.AllowColumnsReorder = True
            __BuildControl__control128(__ctrl.ClientEvents)
            __BuildControl__control129(__ctrl.Selecting)
            __BuildControl__control130(__ctrl.Scrolling)
            __BuildControl__control131(__ctrl.Resizing)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control132(ByVal __ctrl As Telerik.Web.UI.GridFilterMenu)
            __ctrl.EnableImageSprites = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadGrid1() As Telerik.Web.UI.RadGrid
            Dim failedGrid As New Telerik.Web.UI.RadGrid()
            RadGrid1 = failedGrid
            failedGrid.ApplyStyleSheetSkin(Me)
            failedGrid.ID = "RadGrid1"
            failedGrid.AllowFilteringByColumn = True
            failedGrid.AllowPaging = True
            failedGrid.PageSize = 15
            failedGrid.AllowSorting = True
            failedGrid.CellSpacing = 0
            failedGrid.GridLines = GridLines.None
            failedGrid.ShowStatusBar = True
            failedGrid.AutoGenerateColumns = False
            failedGrid.ShowGroupPanel = True
            failedGrid.EnableHeaderContextMenu = True
            failedGrid.Width = New Unit(99.0R, UnitType.Percentage)
            __BuildControl__control55(failedGrid.GroupingSettings)
            __BuildControl__control56(failedGrid.MasterTableView)
            __BuildControl__control125(failedGrid.ExportSettings)
            __BuildControl__control127(failedGrid.ClientSettings)
            __BuildControl__control132(failedGrid.FilterMenu)
            Me.__PageInspector_SetTraceData(New Object() {failedGrid, Nothing, 9964, 12751, False})
            Return failedGrid
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control133() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 22715, 10, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivFailed() As HtmlGenericControl
            Dim failedDiv As New HtmlGenericControl("div")
            divFailed = failedDiv
            failedDiv.ID = "divFailed"
            Dim headingLiteral As LiteralControl = __BuildControl__control54()
            Dim failedGrid As Telerik.Web.UI.RadGrid
            Dim endLiteral As LiteralControl
            Dim parser As IParserAccessor = failedDiv
            parser.AddParsedSubObject(headingLiteral)
            failedGrid = __BuildControlRadGrid1()
            parser.AddParsedSubObject(failedGrid)
            endLiteral = __BuildControl__control133()
            parser.AddParsedSubObject(endLiteral)
            Me.__PageInspector_SetTraceData(New Object() {failedDiv, Nothing, 9819, 12912, False})
            Return failedDiv
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control134() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 22731, 6, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadAjaxPanel1() As Telerik.Web.UI.RadAjaxPanel
            Dim ajaxPanel As New Telerik.Web.UI.RadAjaxPanel()
            RadAjaxPanel1 = ajaxPanel
            ajaxPanel.TemplateControl = Me
            ajaxPanel.ApplyStyleSheetSkin(Me)
            ajaxPanel.ID = "RadAjaxPanel1"
            Dim startLiteral As LiteralControl = __BuildControl__control31()
            Dim failedDiv As HtmlGenericControl
            Dim endLiteral As LiteralControl
            Dim processButton As Button
            Dim afterButtonLiteral As LiteralControl
            Dim keepAliveTimer As System.Web.UI.Timer
            Dim afterTimerLiteral As LiteralControl
            Dim statusLabel As Label
            Dim afterStatusLiteral As LiteralControl
            Dim processDiv As HtmlGenericControl
            Dim afterProcessLiteral As LiteralControl
            Dim parser As IParserAccessor = ajaxPanel
            parser.AddParsedSubObject(startLiteral)
            processButton = __BuildControlbtnGeoprocess()
            parser.AddParsedSubObject(processButton)
            afterButtonLiteral = __BuildControl__control32()
            parser.AddParsedSubObject(afterButtonLiteral)
            keepAliveTimer = __BuildControlTimerKeepAlive()
            parser.AddParsedSubObject(keepAliveTimer)
            afterTimerLiteral = __BuildControl__control34()
            parser.AddParsedSubObject(afterTimerLiteral)
            statusLabel = __BuildControllblGeocodeStatus()
            parser.AddParsedSubObject(statusLabel)
            afterStatusLiteral = __BuildControl__control35()
            parser.AddParsedSubObject(afterStatusLiteral)
            processDiv = __BuildControldivProcess()
            parser.AddParsedSubObject(processDiv)
            afterProcessLiteral = __BuildControl__control53()
            parser.AddParsedSubObject(afterProcessLiteral)
            failedDiv = __BuildControldivFailed()
            parser.AddParsedSubObject(failedDiv)
            endLiteral = __BuildControl__control134()
            parser.AddParsedSubObject(endLiteral)
            Me.__PageInspector_SetTraceData(New Object() {ajaxPanel, Nothing, 7243, 15517, False})
            Return ajaxPanel
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control135() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf)
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 22760, 2, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent2(ByVal __ctrl As Control)
            Dim startLiteral As LiteralControl = __BuildControl__control3()
            Dim setupDiv As HtmlGenericControl
            Dim afterSetupLiteral As LiteralControl
            Dim ajaxPanel As Telerik.Web.UI.RadAjaxPanel
            Dim endLiteral As LiteralControl
            Dim codeBlock As Telerik.Web.UI.RadCodeBlock
            Dim afterCodeBlockLiteral As LiteralControl
            Dim manager As Telerik.Web.UI.RadAjaxManager
            Dim afterManagerLiteral As LiteralControl
            Dim loadingPanel As Telerik.Web.UI.RadAjaxLoadingPanel
            Dim afterLoadingLiteral As LiteralControl
            Dim headingLabel As Label
            Dim afterHeadingLiteral As LiteralControl
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(startLiteral)
            codeBlock = __BuildControlRadCodeBlock1()
            parser.AddParsedSubObject(codeBlock)
            afterCodeBlockLiteral = __BuildControl__control4()
            parser.AddParsedSubObject(afterCodeBlockLiteral)
            manager = __BuildControlRadAjaxManager1()
            parser.AddParsedSubObject(manager)
            afterManagerLiteral = __BuildControl__control9()
            parser.AddParsedSubObject(afterManagerLiteral)
            loadingPanel = __BuildControlRadAjaxLoadingPane1()
            parser.AddParsedSubObject(loadingPanel)
            afterLoadingLiteral = __BuildControl__control11()
            parser.AddParsedSubObject(afterLoadingLiteral)
            headingLabel = __BuildControllblHeading()
            parser.AddParsedSubObject(headingLabel)
            afterHeadingLiteral = __BuildControl__control12()
            parser.AddParsedSubObject(afterHeadingLiteral)
            setupDiv = __BuildControldivSetup()
            parser.AddParsedSubObject(setupDiv)
            afterSetupLiteral = __BuildControl__control30()
            parser.AddParsedSubObject(afterSetupLiteral)
            ajaxPanel = __BuildControlRadAjaxPanel1()
            parser.AddParsedSubObject(ajaxPanel)
            endLiteral = __BuildControl__control135()
            parser.AddParsedSubObject(endLiteral)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As geocoding_aspx)
            __ctrl.Title = ""
            __ctrl.MasterPageFile = "~/Results.master"
            Me.InitializeCulture()
            Me.AddContentTemplate("head", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent1)))
            Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent2)))
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            Me.Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 781751726
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
