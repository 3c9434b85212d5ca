Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Namespace ASP
    Partial Public Class renvarel_contactassociates_aspx
        Inherits Global.RENVAREL_ContactAssociates

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadPane2() As RadPane
            Dim pane As New RadPane()
            RadPane2 = pane
            pane.ApplyStyleSheetSkin(Me)
            pane.ID = "RadPane2"
            pane.Scrolling = SplitterPaneScrolling.X
            Dim leadingLiteral As LiteralControl = __BuildControl__control54()
            Dim grid As RadGrid
            Dim trailingLiteral As LiteralControl
            Dim parser As IParserAccessor = pane
            parser.AddParsedSubObject(leadingLiteral)
            grid = __BuildControlRadGrid1()
            parser.AddParsedSubObject(grid)
            trailingLiteral = __BuildControl__control173()
            parser.AddParsedSubObject(trailingLiteral)
            Me.__PageInspector_SetTraceData(New Object() {pane, Nothing, 17174, 20753, False})
            Return pane
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control174() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 37927, 10, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadSplitter1() As RadSplitter
            Dim splitter As New RadSplitter()
            RadSplitter1 = splitter
            splitter.TemplateControl = Me
            splitter.ApplyStyleSheetSkin(Me)
            splitter.ID = "RadSplitter1"
            Dim firstLiteral As LiteralControl
            Dim firstPane As RadPane
            Dim middleLiteral As LiteralControl
            Dim secondPane As RadPane
            Dim lastLiteral As LiteralControl
            Dim parser As IParserAccessor
            Dim splitterWidth As New Unit(99.0R, UnitType.Percentage)
            splitter.Width = splitterWidth
            splitter.OnClientLoad = "SplitterLoaded"
            firstLiteral = __BuildControl__control16()
            parser = splitter
            parser.AddParsedSubObject(firstLiteral)
            firstPane = __BuildControlRadPane1()
            parser.AddParsedSubObject(firstPane)
            middleLiteral = __BuildControl__control53()
            parser.AddParsedSubObject(middleLiteral)
            secondPane = __BuildControlRadPane2()
            parser.AddParsedSubObject(secondPane)
            lastLiteral = __BuildControl__control174()
            parser.AddParsedSubObject(lastLiteral)
            Me.__PageInspector_SetTraceData(New Object() {splitter, Nothing, 4413, 33546, False})
            Return splitter
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control175() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    </div>" & vbCrLf)
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 37959, 14, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent2(__ctrl As Control)
            Dim openingLiteral As LiteralControl = __BuildControl__control3()
            Dim infoLabel As Label
            Dim labelLiteral As LiteralControl
            Dim splitter As RadSplitter
            Dim closingLiteral As LiteralControl
            Dim codeBlock As RadCodeBlock
            Dim codeBlockLiteral As LiteralControl
            Dim persistenceManager As RadPersistenceManager
            Dim persistenceLiteral As LiteralControl
            Dim ajaxManager As RadAjaxManager
            Dim ajaxManagerLiteral As LiteralControl
            Dim loadingPanel As RadAjaxLoadingPanel
            Dim loadingPanelLiteral As LiteralControl
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(openingLiteral)
            codeBlock = __BuildControl__control4()
            parser.AddParsedSubObject(codeBlock)
            codeBlockLiteral = __BuildControl__control5()
            parser.AddParsedSubObject(codeBlockLiteral)
            persistenceManager = __BuildControlRadPersistenceManager1()
            parser.AddParsedSubObject(persistenceManager)
            persistenceLiteral = __BuildControl__control8()
            parser.AddParsedSubObject(persistenceLiteral)
            ajaxManager = __BuildControlRadAjaxManager1()
            parser.AddParsedSubObject(ajaxManager)
            ajaxManagerLiteral = __BuildControl__control13()
            parser.AddParsedSubObject(ajaxManagerLiteral)
            loadingPanel = __BuildControlRadAjaxLoadingPane1()
            parser.AddParsedSubObject(loadingPanel)
            loadingPanelLiteral = __BuildControl__control14()
            parser.AddParsedSubObject(loadingPanelLiteral)
            infoLabel = __BuildControllblInfo()
            parser.AddParsedSubObject(infoLabel)
            labelLiteral = __BuildControl__control15()
            parser.AddParsedSubObject(labelLiteral)
            splitter = __BuildControlRadSplitter1()
            parser.AddParsedSubObject(splitter)
            closingLiteral = __BuildControl__control175()
            parser.AddParsedSubObject(closingLiteral)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(__ctrl As renvarel_contactassociates_aspx)
            __ctrl.Title = "Associates Data Management Center"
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
            Return 1378411832
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
