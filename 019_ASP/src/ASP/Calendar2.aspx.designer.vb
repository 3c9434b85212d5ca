Imports System.Globalization
Imports System.Reflection
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Partial Public Class calendar2_aspx
        Inherits Global.Calendar2

        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object
        Private Shared __PageInspector_SetTraceDataMethod As MethodInfo = __PageInspector_LoadHelper("SetTraceData")
        Private Shared __PageInspector_BeginRenderTracingMethod As MethodInfo = __PageInspector_LoadHelper("BeginRenderTracing")
        Private Shared __PageInspector_EndRenderTracingMethod As MethodInfo = __PageInspector_LoadHelper("EndRenderTracing")

        <DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/Calendar2.aspx"
            If Not __initialized Then
                __stringResource = Nothing
                Dim dependencies(3) As String
                dependencies(0) = "~/Calendar2.aspx"
                dependencies(1) = "~/Results.master"
                dependencies(2) = "~/Results.master.vb"
                dependencies(3) = "~/Calendar2.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            Me.Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf)
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 319, 2, True})
            Return ctrl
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
        Private Sub __BuildControlContent1(ByVal container As Control)
            Dim literal As LiteralControl = __BuildControl__control2()
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(literal)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "    <style type=""text/css"">" & vbCrLf & "        div.RadListBox .rlbText" & vbCrLf & "        {" & vbCrLf & "            white-space: nowrap;" & vbCrLf & "            display: inline-block;" & vbCrLf & "        }" & vbCrLf & "        div.RadListBox .rlbGroup" & vbCrLf & "        {" & vbCrLf & "            overflow: auto;" & vbCrLf & "        }" & vbCrLf & "        div.RadListBox .rlbList" & vbCrLf & "        {" & vbCrLf & "            display: inline-block;" & vbCrLf & "            min-width: 100%;" & vbCrLf & "        }" & vbCrLf & "        * + html div.RadListBox .rlbList" & vbCrLf & "        {" & vbCrLf & "            display: inline;" & vbCrLf & "        }" & vbCrLf & "        * html div.RadListBox .rlbList" & vbCrLf & "        {" & vbCrLf & "            display: inline;" & vbCrLf & "        }" & vbCrLf & "        " & vbCrLf & "    </style>" & vbCrLf & "    ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 422, 576, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadCodeBlock1() As RadCodeBlock
            Dim ctrl As New RadCodeBlock()
            RadCodeBlock1 = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "RadCodeBlock1"
            ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderRadCodeBlock1))
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 998, 3846, False})
            Return ctrl
        End Function

        Private Sub __RenderRadCodeBlock1(ByVal writer As HtmlTextWriter, ByVal parameterContainer As Control)
            Me.__PageInspector_BeginRenderTracing(New Object() {writer, "/Calendar2.aspx", 1054, 198, True})
            writer.Write(vbCrLf & vbCrLf & "        <script language=""javascript"" type=""text/javascript"">" & vbCrLf & vbCrLf & "            function OnAppointmentClick(sender, eventArgs) {" & vbCrLf & "                var hfSelectAppointment = document.getElementById(""")
            Me.__PageInspector_EndRenderTracing(New Object() {writer})
            Me.__PageInspector_BeginRenderTracing(New Object() {writer, "/Calendar2.aspx", 1252, 37, False})
            writer.Write(hfSelectedAppointment.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {writer})
            Me.__PageInspector_BeginRenderTracing(New Object() {writer, "/Calendar2.aspx", 1289, 343, True})
            Me.WriteUTF8ResourceString(writer, 1711, 343, True)
            Me.__PageInspector_EndRenderTracing(New Object() {writer})
            Me.__PageInspector_BeginRenderTracing(New Object() {writer, "/Calendar2.aspx", 1632, 26, False})
            writer.Write(RadToolTip1.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {writer})
            Me.__PageInspector_BeginRenderTracing(New Object() {writer, "/Calendar2.aspx", 1658, 630, True})
            Me.WriteUTF8ResourceString(writer, 2054, 630, True)
            Me.__PageInspector_EndRenderTracing(New Object() {writer})
            Me.__PageInspector_BeginRenderTracing(New Object() {writer, "/Calendar2.aspx", 2288, 47, False})
            writer.Write(SchedulerAppointmentContextMenu.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {writer})
            Me.__PageInspector_BeginRenderTracing(New Object() {writer, "/Calendar2.aspx", 2335, 2486, True})
            Me.WriteUTF8ResourceString(writer, 2684, 2486, True)
            Me.__PageInspector_EndRenderTracing(New Object() {writer})
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "    <div id=""Div1"">" & vbCrLf & "        <br />" & vbCrLf & "        <br />" & vbCrLf & "        ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4844, 63, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhfSelectedAppointment() As HiddenField
            Dim ctrl As New HiddenField()
            hfSelectedAppointment = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "hfSelectedAppointment"
            ctrl.Value = "0"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4907, 71, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "        ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4978, 10, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5131, 14, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5220, 18, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As RadPanelItem
            Dim item As New RadPanelItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "View By Department:"
            Me.__PageInspector_SetTraceData(New Object() {item, Nothing, 5370, 98, False})
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control8(ByVal items As RadPanelItemCollection)
            Dim item As RadPanelItem = __BuildControl__control9()
            items.Add(item)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadPanelBarDepartments() As RadPanelBar
            Dim ctrl As New RadPanelBar()
            RadPanelBarDepartments = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadPanelBarDepartments"
            ctrl.Width = New Unit(100.0R, UnitType.Percentage)
            __BuildControl__control8(ctrl.Items)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5238, 300, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5538, 18, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllistBoxOwnerDepartments() As RadComboBox
            Dim ctrl As New RadComboBox()
            listBoxOwnerDepartments = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "listBoxOwnerDepartments"
            ctrl.AutoPostBack = True
            ctrl.Width = New Unit(100.0R, UnitType.Percentage)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5556, 218, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5774, 18, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As RadPanelItem
            Dim item As New RadPanelItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "Calendars For:"
            Me.__PageInspector_SetTraceData(New Object() {item, Nothing, 5919, 93, False})
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control12(ByVal items As RadPanelItemCollection)
            Dim item As RadPanelItem = __BuildControl__control13()
            items.Add(item)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadPanelBarOwners() As RadPanelBar
            Dim ctrl As New RadPanelBar()
            RadPanelBarOwners = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadPanelBarOwners"
            ctrl.Width = New Unit(100.0R, UnitType.Percentage)
            __BuildControl__control12(ctrl.Items)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5792, 290, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6082, 18, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllistBoxOwners() As RadListBox
            Dim ctrl As New RadListBox()
            listBoxOwners = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "listBoxOwners"
            ctrl.CheckBoxes = True
            ctrl.Width = New Unit(100.0R, UnitType.Percentage)
            ctrl.AutoPostBack = True
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6100, 224, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6324, 14, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlleftPane() As RadPane
            Dim ctrl As New RadPane()
            leftPane = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "leftPane"
            ctrl.Width = New Unit(240.0R, UnitType.Pixel)
            ctrl.Scrolling = SplitterPaneScrolling.Both
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control7())
            parser.AddParsedSubObject(__BuildControlRadPanelBarDepartments())
            parser.AddParsedSubObject(__BuildControl__control10())
            parser.AddParsedSubObject(__BuildControllistBoxOwnerDepartments())
            parser.AddParsedSubObject(__BuildControl__control11())
            parser.AddParsedSubObject(__BuildControlRadPanelBarOwners())
            parser.AddParsedSubObject(__BuildControl__control14())
            parser.AddParsedSubObject(__BuildControllistBoxOwners())
            parser.AddParsedSubObject(__BuildControl__control15())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5145, 1211, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6356, 14, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadSplitBar2() As RadSplitBar
            Dim ctrl As New RadSplitBar()
            RadSplitBar2 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadSplitBar2"
            ctrl.CollapseMode = SplitBarCollapseMode.Forward
            ctrl.EnableResize = False
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6370, 100, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6470, 14, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6548, 18, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As RadToolBarButton
            Dim button As New RadToolBarButton()
            button.ApplyStyleSheetSkin(Me)
            button.Text = "Add Appointment"
            button.Value = "ADD"
            button.ToolTip = "Add Appointment"
            button.ImagePosition = ToolBarImagePosition.Left
            button.ImageUrl = "~/IMAGES/Calendar/Add_New_Row.png"
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 6695, 250, False})
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As RadToolBarButton
            Dim button As New RadToolBarButton()
            button.ApplyStyleSheetSkin(Me)
            button.IsSeparator = True
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 6971, 98, False})
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As RadToolBarButton
            Dim button As New RadToolBarButton()
            button.ApplyStyleSheetSkin(Me)
            button.Text = "Edit Appointment"
            button.Value = "EDIT"
            button.ToolTip = "Edit Appointment"
            button.ImagePosition = ToolBarImagePosition.Left
            button.ImageUrl = "~/IMAGES/Calendar/Editing.png"
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 7095, 249, False})
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As RadToolBarButton
            Dim button As New RadToolBarButton()
            button.ApplyStyleSheetSkin(Me)
            button.IsSeparator = True
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 7370, 98, False})
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As RadToolBarButton
            Dim button As New RadToolBarButton()
            button.ApplyStyleSheetSkin(Me)
            button.Text = "60 Minutes"
            button.Value = "60"
            button.ImagePosition = ToolBarImagePosition.Left
            button.CheckOnClick = True
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 7700, 209, False})
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As RadToolBarButton
            Dim button As New RadToolBarButton()
            button.ApplyStyleSheetSkin(Me)
            button.Text = "30 Minutes"
            button.Value = "30"
            button.ImagePosition = ToolBarImagePosition.Left
            button.CheckOnClick = True
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 7943, 209, False})
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As RadToolBarButton
            Dim button As New RadToolBarButton()
            button.ApplyStyleSheetSkin(Me)
            button.Text = "15 Minutes"
            button.Value = "15"
            button.ImagePosition = ToolBarImagePosition.Left
            button.CheckOnClick = True
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 8186, 209, False})
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control24(ByVal buttons As RadToolBarButtonCollection)
            buttons.Add(__BuildControl__control25())
            buttons.Add(__BuildControl__control26())
            buttons.Add(__BuildControl__control27())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlddTimeSpan() As RadToolBarDropDown
            Dim dropDown As New RadToolBarDropDown()
            ddTimeSpan = dropDown
            dropDown.ApplyStyleSheetSkin(Me)
            dropDown.ID = "ddTimeSpan"
            dropDown.Text = "Minutes Per Row"
            dropDown.DropDownWidth = New Unit(130.0R, UnitType.Pixel)
            __BuildControl__control24(dropDown.Buttons)
            Me.__PageInspector_SetTraceData(New Object() {dropDown, Nothing, 7494, 996, False})
            Return dropDown
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As RadToolBarButton
            Dim button As New RadToolBarButton()
            button.ApplyStyleSheetSkin(Me)
            button.IsSeparator = True
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 8516, 98, False})
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnExportToPDF() As RadToolBarButton
            Dim button As New RadToolBarButton()
            btnExportToPDF = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "btnExportToPDF"
            button.Text = "Export To PDF"
            button.Value = "ExportPDF"
            button.ToolTip = "Export To PDF"
            button.ImagePosition = ToolBarImagePosition.Left
            button.ImageUrl = "~/IMAGES/Calendar/smallPdf.png"
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 8640, 298, False})
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control19(ByVal items As RadToolBarItemCollection)
            items.Add(__BuildControl__control20())
            items.Add(__BuildControl__control21())
            items.Add(__BuildControl__control22())
            items.Add(__BuildControl__control23())
            items.Add(__BuildControlddTimeSpan())
            items.Add(__BuildControl__control28())
            items.Add(__BuildControlbtnExportToPDF())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadToolBarScheduler() As RadToolBar
            Dim ctrl As New RadToolBar()
            RadToolBarScheduler = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadToolBarScheduler"
            ctrl.Height = New Unit(22.0R, UnitType.Pixel)
            __BuildControl__control19(ctrl.Items)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6566, 2441, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 9007, 18, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                    ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 9153, 22, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                            ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 11061, 30, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control34() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                                ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 11150, 34, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control35() As System.Web.UI.WebControls.Image
            Dim img As New System.Web.UI.WebControls.Image()
            img.ApplyStyleSheetSkin(Me)
            img.ID = "imgAppointmentCompleted"
            img.ImageUrl = "~/IMAGES/Calendar/db2_post_16x16.png"
            AddHandler img.DataBinding, AddressOf __DataBinding__control35
            Me.__PageInspector_SetTraceData(New Object() {img, Nothing, 11184, 301, False})
            Return img
        End Function

        Public Sub __DataBinding__control35(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As System.Web.UI.WebControls.Image = CType(sender, System.Web.UI.WebControls.Image)
            Dim container As SchedulerAppointmentContainer = CType(target.BindingContainer, SchedulerAppointmentContainer)
            target.Visible = If(String.IsNullOrEmpty(container.Appointment.Attributes("Completed")), False, Boolean.Parse(container.Appointment.Attributes("Completed")))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control36() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                            ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 11485, 30, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            div.TemplateControl = Me
            div.ID = "divCompleted"
            CType(div, IAttributeAccessor).SetAttribute("style", "float: left;")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(__BuildControl__control34())
            parser.AddParsedSubObject(__BuildControl__control35())
            parser.AddParsedSubObject(__BuildControl__control36())
            Me.__PageInspector_SetTraceData(New Object() {div, Nothing, 11091, 430, False})
            Return div
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control37() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                            ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 11521, 30, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control38() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                            ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 11962, 30, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control40() As DataBoundLiteralControl
            Dim ctrl As New DataBoundLiteralControl(2, 1)
            ctrl.SetStaticString(0, vbCrLf & "                                ")
            ctrl.SetStaticString(1, vbCrLf & "                            ")
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control40
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12049, 55, False})
            Return ctrl
        End Function

        Public Sub __DataBind__control40(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As SchedulerAppointmentContainer = CType(target.BindingContainer, SchedulerAppointmentContainer)
            target.SetDataBoundString(0, Convert.ToString(Me.Eval("Subject"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control39() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            div.TemplateControl = Me
            div.ID = "divSubject"
            CType(div, IAttributeAccessor).SetAttribute("style", "float: left;")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(__BuildControl__control40())
            Me.__PageInspector_SetTraceData(New Object() {div, Nothing, 11992, 148, False})
            Return div
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control41() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                        ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12140, 26, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control31(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(__BuildControl__control32())
            parser.AddParsedSubObject(__BuildControl__control33())
            parser.AddParsedSubObject(__BuildControl__control37())
            parser.AddParsedSubObject(__BuildControl__control38())
            parser.AddParsedSubObject(__BuildControl__control39())
            parser.AddParsedSubObject(__BuildControl__control41())
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control42(ByVal settings As ContextMenuSettings)
            settings.EnableDefault = False
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control43(ByVal settings As ContextMenuSettings)
            settings.EnableDefault = True
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control46() As RadMenuItem
            Dim item As New RadMenuItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "Completed"
            item.Value = "Completed"
            Me.__PageInspector_SetTraceData(New Object() {item, Nothing, 10114, 116, False})
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control47() As RadMenuItem
            Dim item As New RadMenuItem()
            item.ApplyStyleSheetSkin(Me)
            item.IsSeparator = True
            Me.__PageInspector_SetTraceData(New Object() {item, Nothing, 10268, 100, False})
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control48() As RadMenuItem
            Dim item As New RadMenuItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "High"
            item.Value = "H"
            Me.__PageInspector_SetTraceData(New Object() {item, Nothing, 10406, 103, False})
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control49() As RadMenuItem
            Dim item As New RadMenuItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "Normal"
            item.Value = "N"
            Me.__PageInspector_SetTraceData(New Object() {item, Nothing, 10547, 105, False})
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control50() As RadMenuItem
            Dim item As New RadMenuItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "Low"
            item.Value = "L"
            Me.__PageInspector_SetTraceData(New Object() {item, Nothing, 10690, 102, False})
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control45(ByVal items As RadMenuItemCollection)
            items.Add(__BuildControl__control46())
            items.Add(__BuildControl__control47())
            items.Add(__BuildControl__control48())
            items.Add(__BuildControl__control49())
            items.Add(__BuildControl__control50())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlSchedulerAppointmentContextMenu() As RadSchedulerContextMenu
            Dim menu As New RadSchedulerContextMenu()
            SchedulerAppointmentContextMenu = menu
            menu.ApplyStyleSheetSkin(Me)
            menu.ID = "SchedulerAppointmentContextMenu"
            __BuildControl__control45(menu.Items)
            Me.__PageInspector_SetTraceData(New Object() {menu, Nothing, 9950, 948, False})
            Return menu
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control44(ByVal menus As RadSchedulerContextMenuCollection)
            menus.Add(__BuildControlSchedulerAppointmentContextMenu())
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control51(ByVal reminders As ReminderSettings)
            reminders.Enabled = True
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control52(ByVal settings As TimelineViewSettings)
            settings.UserSelectable = True
            settings.ColumnHeaderDateFormat = "HH:mm"
            settings.GroupingDirection = GroupingDirection.Vertical
            settings.SlotDuration = TimeSpan.Parse("01:00:00")
            settings.NumberOfSlots = 24
            settings.ShowInsertArea = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadScheduler1() As RadScheduler
            Dim scheduler As New RadScheduler()
            RadScheduler1 = scheduler
            scheduler.ApplyStyleSheetSkin(Me)
            scheduler.AppointmentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control31))
            scheduler.ID = "RadScheduler1"
            scheduler.AppointmentStyleMode = AppointmentStyleMode.Default
            scheduler.Height = New Unit(100.0R, UnitType.Percentage)
            scheduler.EnableAdvancedForm = False
            scheduler.DisplayDeleteConfirmation = False
            scheduler.OnClientAppointmentDeleting = "OnClientAppointmentDeleting"
            scheduler.OnClientAppointmentClick = "OnAppointmentClick"
            scheduler.OnClientAppointmentContextMenu = "AppointmentContextMenu"
            scheduler.OnClientRecurrenceActionDialogShowing = "OnClientRecurrenceActionDialogShowing"
            __BuildControl__control42(scheduler.TimeSlotContextMenuSettings)
            __BuildControl__control43(scheduler.AppointmentContextMenuSettings)
            __BuildControl__control44(scheduler.AppointmentContextMenus)
            __BuildControl__control51(scheduler.Reminders)
            __BuildControl__control52(scheduler.TimelineView)
            Me.__PageInspector_SetTraceData(New Object() {scheduler, Nothing, 9175, 3290, False})
            Return scheduler
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control53() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12465, 18, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadAjaxPanel1() As RadAjaxPanel
            Dim panel As New RadAjaxPanel()
            RadAjaxPanel1 = panel
            panel.ApplyStyleSheetSkin(Me)
            panel.ID = "RadAjaxPanel1"
            panel.LoadingPanelID = "RadAjaxLoadingPanel1"
            CType(panel, WebControl).Height = New Unit(95.0R, UnitType.Percentage)
            Dim parser As IParserAccessor = panel
            parser.AddParsedSubObject(__BuildControl__control30())
            parser.AddParsedSubObject(__BuildControlRadScheduler1())
            parser.AddParsedSubObject(__BuildControl__control53())
            Me.__PageInspector_SetTraceData(New Object() {panel, Nothing, 9025, 3481, False})
            Return panel
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control54() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12506, 14, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlrightPane() As RadPane
            Dim ctrl As New RadPane()
            rightPane = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "rightPane"
            ctrl.Scrolling = SplitterPaneScrolling.None
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control18())
            parser.AddParsedSubObject(__BuildControlRadToolBarScheduler())
            parser.AddParsedSubObject(__BuildControl__control29())
            parser.AddParsedSubObject(__BuildControlRadAjaxPanel1())
            parser.AddParsedSubObject(__BuildControl__control54())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6484, 6054, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control55() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12538, 10, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadSplitter1() As RadSplitter
            Dim splitter As New RadSplitter()
            RadSplitter1 = splitter
            splitter.TemplateControl = Me
            splitter.ApplyStyleSheetSkin(Me)
            splitter.ID = "RadSplitter1"
            splitter.PanesBorderSize = 0
            splitter.Width = New Unit(100.0R, UnitType.Percentage)
            splitter.Height = New Unit(650.0R, UnitType.Pixel)
            splitter.ResizeWithParentPane = True
            Dim parser As IParserAccessor = splitter
            parser.AddParsedSubObject(__BuildControl__control6())
            parser.AddParsedSubObject(__BuildControlleftPane())
            parser.AddParsedSubObject(__BuildControl__control16())
            parser.AddParsedSubObject(__BuildControlRadSplitBar2())
            parser.AddParsedSubObject(__BuildControl__control17())
            parser.AddParsedSubObject(__BuildControlrightPane())
            parser.AddParsedSubObject(__BuildControl__control55())
            Me.__PageInspector_SetTraceData(New Object() {splitter, Nothing, 4988, 7582, False})
            Return splitter
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control56() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "        ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12570, 10, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control57() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "            <div id=""contentContainer"">" & vbCrLf & "                <div id=""descriptionDiv"">" & vbCrLf & "                </div>" & vbCrLf & "            </div>" & vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12730, 138, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadToolTip1() As RadToolTip
            Dim toolTip As New RadToolTip()
            RadToolTip1 = toolTip
            toolTip.TemplateControl = Me
            toolTip.ApplyStyleSheetSkin(Me)
            toolTip.ID = "RadToolTip1"
            toolTip.RelativeTo = ToolTipRelativeDisplay.Element
            toolTip.Position = ToolTipPosition.BottomCenter
            toolTip.AutoCloseDelay = 0
            toolTip.ShowEvent = ToolTipShowEvent.FromCode
            Dim parser As IParserAccessor = toolTip
            parser.AddParsedSubObject(__BuildControl__control57())
            Me.__PageInspector_SetTraceData(New Object() {toolTip, Nothing, 12580, 309, False})
            Return toolTip
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control58() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "        ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12889, 10, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control62() As AjaxUpdatedControl
            Dim updated As New AjaxUpdatedControl()
            updated.ControlID = "RadScheduler1"
            updated.LoadingPanelID = "RadAjaxLoadingPanel1"
            Return updated
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control61(ByVal updatedControls As AjaxUpdatedControlsCollection)
            updatedControls.Add(__BuildControl__control62())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control60() As AjaxSetting
            Dim setting As New AjaxSetting()
            setting.AjaxControlID = "listBoxOwners"
            __BuildControl__control61(setting.UpdatedControls)
            Return setting
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control65() As AjaxUpdatedControl
            Dim updated As New AjaxUpdatedControl()
            updated.ControlID = "RadScheduler1"
            updated.LoadingPanelID = "RadAjaxLoadingPanel1"
            Return updated
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control64(ByVal updatedControls As AjaxUpdatedControlsCollection)
            updatedControls.Add(__BuildControl__control65())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control63() As AjaxSetting
            Dim setting As New AjaxSetting()
            setting.AjaxControlID = "RadScheduler1"
            __BuildControl__control64(setting.UpdatedControls)
            Return setting
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control59(ByVal settings As AjaxSettingsCollection)
            settings.Add(__BuildControl__control60())
            settings.Add(__BuildControl__control63())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadAjaxManager1() As RadAjaxManagerProxy
            Dim proxy As New RadAjaxManagerProxy()
            RadAjaxManager1 = proxy
            proxy.TemplateControl = Me
            proxy.ID = "RadAjaxManager1"
            __BuildControl__control59(proxy.AjaxSettings)
            Me.__PageInspector_SetTraceData(New Object() {proxy, Nothing, 12899, 884, False})
            Return proxy
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control66() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "        ")
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 13783, 10, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control67() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 13881, 10, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadAjaxLoadingPanel1() As RadAjaxLoadingPanel
            Dim loadingPanel As New RadAjaxLoadingPanel()
            RadAjaxLoadingPanel1 = loadingPanel
            loadingPanel.TemplateControl = Me
            loadingPanel.ApplyStyleSheetSkin(Me)
            loadingPanel.ID = "RadAjaxLoadingPanel1"
            loadingPanel.Transparency = 25
            Dim parser As IParserAccessor = loadingPanel
            parser.AddParsedSubObject(__BuildControl__control67())
            Me.__PageInspector_SetTraceData(New Object() {loadingPanel, Nothing, 13793, 128, False})
            Return loadingPanel
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control68() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "    </div>" & vbCrLf)
            ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 13921, 14, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent2(ByVal container As Control)
            Dim styleLiteral As LiteralControl = __BuildControl__control3()
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(styleLiteral)
            parser.AddParsedSubObject(__BuildControlRadCodeBlock1())
            parser.AddParsedSubObject(__BuildControl__control4())
            parser.AddParsedSubObject(__BuildControlhfSelectedAppointment())
            parser.AddParsedSubObject(__BuildControl__control5())
            parser.AddParsedSubObject(__BuildControlRadSplitter1())
            parser.AddParsedSubObject(__BuildControl__control56())
            parser.AddParsedSubObject(__BuildControlRadToolTip1())
            parser.AddParsedSubObject(__BuildControl__control58())
            parser.AddParsedSubObject(__BuildControlRadAjaxManager1())
            parser.AddParsedSubObject(__BuildControl__control66())
            parser.AddParsedSubObject(__BuildControlRadAjaxLoadingPanel1())
            parser.AddParsedSubObject(__BuildControl__control68())
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal page As calendar2_aspx)
            page.Title = "Calendar"
            page.MasterPageFile = "~/Results.master"
            Me.InitializeCulture()
            Me.AddContentTemplate("head", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent1)))
            Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent2)))
            Dim parser As IParserAccessor = page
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
            Return 373568875
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
