Namespace ASP
Partial Public Class renvarel_contacts_aspx
    Inherits Global.RENVAREL_Contacts

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlRadSlidingPane2() As Global.Telerik.Web.UI.RadSlidingPane
        Dim __ctrl As Global.Telerik.Web.UI.RadSlidingPane
        __ctrl = New Global.Telerik.Web.UI.RadSlidingPane
        Me.RadSlidingPane2 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RadSlidingPane2"
        __ctrl.Title = "Advanced Search"
        __ctrl.Width = New System.Web.UI.WebControls.Unit(400, System.Web.UI.WebControls.UnitType.Pixel)
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl,System.Web.UI.IParserAccessor)
        
        Dim __ctrl1 As System.Web.UI.LiteralControl
        __ctrl1 = Me.__BuildControl__control54
        __parser.AddParsedSubObject(__ctrl1)
        
        Dim __ctrl2 As System.Web.UI.WebControls.Panel
        __ctrl2 = Me.__BuildControlpnlNamedSearch
        __parser.AddParsedSubObject(__ctrl2)
        
        Dim __ctrl3 As System.Web.UI.LiteralControl
        __ctrl3 = Me.__BuildControl__control59
        __parser.AddParsedSubObject(__ctrl3)
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 18651, 1909, False})
        __BuildControlRadSlidingPane2 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control60() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl
        __ctrl.Text = "" & ChrW(13) & ChrW(10) & "                "
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 20560, 18, True})
        __BuildControl__control60 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlRadSlidingZone1() As Global.Telerik.Web.UI.RadSlidingZone
        Dim __ctrl As Global.Telerik.Web.UI.RadSlidingZone
        __ctrl = New Global.Telerik.Web.UI.RadSlidingZone
        Me.RadSlidingZone1 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RadSlidingZone1"
        __ctrl.ClickToOpen = True
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl,System.Web.UI.IParserAccessor)
        
        Dim __ctrl1 As System.Web.UI.LiteralControl
        __ctrl1 = Me.__BuildControl__control19
        __parser.AddParsedSubObject(__ctrl1)
        
        Dim __ctrl2 As Global.Telerik.Web.UI.RadSlidingPane
        __ctrl2 = Me.__BuildControlRadSlidingPane1
        __parser.AddParsedSubObject(__ctrl2)
        
        Dim __ctrl3 As System.Web.UI.LiteralControl
        __ctrl3 = Me.__BuildControl__control53
        __parser.AddParsedSubObject(__ctrl3)
        
        Dim __ctrl4 As Global.Telerik.Web.UI.RadSlidingPane
        __ctrl4 = Me.__BuildControlRadSlidingPane2
        __parser.AddParsedSubObject(__ctrl4)
        
        Dim __ctrl5 As System.Web.UI.LiteralControl
        __ctrl5 = Me.__BuildControl__control60
        __parser.AddParsedSubObject(__ctrl5)
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4574, 16029, False})
        __BuildControlRadSlidingZone1 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control61() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl
        __ctrl.Text = "" & ChrW(13) & ChrW(10) & "            "
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 20603, 14, True})
        __BuildControl__control61 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlRadPane1() As Global.Telerik.Web.UI.RadPane
        Dim __ctrl As Global.Telerik.Web.UI.RadPane
        __ctrl = New Global.Telerik.Web.UI.RadPane
        Me.RadPane1 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RadPane1"
        __ctrl.Width = New System.Web.UI.WebControls.Unit(25, System.Web.UI.WebControls.UnitType.Pixel)
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl,System.Web.UI.IParserAccessor)
        
        Dim __ctrl1 As System.Web.UI.LiteralControl
        __ctrl1 = Me.__BuildControl__control18
        __parser.AddParsedSubObject(__ctrl1)
        
        Dim __ctrl2 As Global.Telerik.Web.UI.RadSlidingZone
        __ctrl2 = Me.__BuildControlRadSlidingZone1
        __parser.AddParsedSubObject(__ctrl2)
        
        Dim __ctrl3 As System.Web.UI.LiteralControl
        __ctrl3 = Me.__BuildControl__control61
        __parser.AddParsedSubObject(__ctrl3)
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4497, 16138, False})
        __BuildControlRadPane1 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control62() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl
        __ctrl.Text = "" & ChrW(13) & ChrW(10) & "            "
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 20635, 14, True})
        __BuildControl__control62 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control63() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl
        __ctrl.Text = "" & ChrW(13) & ChrW(10) & "                "
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 20712, 18, True})
        __BuildControl__control63 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control64(ByVal __ctrl As Global.Telerik.Web.UI.GridGroupingSettings)
        __ctrl.CaseSensitive = false
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control67() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl
        __ctrl.Text = "" & ChrW(13) & ChrW(10) & "                            <div style=""padding: 5px;"">" & ChrW(13) & ChrW(10) & "                                "
        __ctrl.TemplateControl = Me
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 21463, 91, True})
        __BuildControl__control67 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control69(ByVal __ctrl As Global.Telerik.Web.UI.RadButtonIcon)
        __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/document_add_16x16.png"
        __ctrl.PrimaryIconHeight = New System.Web.UI.WebControls.Unit(25, System.Web.UI.WebControls.UnitType.Pixel)
        __ctrl.PrimaryIconWidth = New System.Web.UI.WebControls.Unit(25, System.Web.UI.WebControls.UnitType.Pixel)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control68() As Global.Telerik.Web.UI.RadButton
        Dim __ctrl As Global.Telerik.Web.UI.RadButton
        __ctrl = New Global.Telerik.Web.UI.RadButton
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "cmdNew"
        __ctrl.CommandName = "New"
        __ctrl.Text = "Add a New Contact"
        __ctrl.ToolTip = "Add a New Contact"
        Me.__BuildControl__control69(__ctrl.Icon)
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 21554, 356, False})
        __BuildControl__control68 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control70() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl
        __ctrl.Text = "" & ChrW(13) & ChrW(10) & "                                &nbsp;" & _
            "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & ChrW(13) & ChrW(10) & "                                "
        __ctrl.TemplateControl = Me
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 21910, 116, True})
        __BuildControl__control70 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control72(ByVal __ctrl As Global.Telerik.Web.UI.RadButtonIcon)
        __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/export_excel_16x16.png"
        __ctrl.PrimaryIconHeight = New System.Web.UI.WebControls.Unit(25, System.Web.UI.WebControls.UnitType.Pixel)
        __ctrl.PrimaryIconWidth = New System.Web.UI.WebControls.Unit(25, System.Web.UI.WebControls.UnitType.Pixel)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control71() As Global.Telerik.Web.UI.RadButton
        Dim __ctrl As Global.Telerik.Web.UI.RadButton
        __ctrl = New Global.Telerik.Web.UI.RadButton
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "cmdExportExcel"
        __ctrl.CommandName = "ExportExcel"
        __ctrl.Text = "Export to Excel"
        __ctrl.ToolTip = "Export to Excel"
        Me.__BuildControl__control72(__ctrl.Icon)
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 22026, 368, False})
        __BuildControl__control71 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control73() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl
        __ctrl.Text = "" & ChrW(13) & ChrW(10) & "                                &nbsp;" & _
            "&nbsp;&nbsp;&nbsp;" & ChrW(13) & ChrW(10) & "                                "
        __ctrl.TemplateControl = Me
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 22394, 92, True})
        __BuildControl__control73 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control75(ByVal __ctrl As Global.Telerik.Web.UI.RadButtonIcon)
        __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/export_acrobat_16x16.png"
        __ctrl.PrimaryIconHeight = New System.Web.UI.WebControls.Unit(25, System.Web.UI.WebControls.UnitType.Pixel)
        __ctrl.PrimaryIconWidth = New System.Web.UI.WebControls.Unit(25, System.Web.UI.WebControls.UnitType.Pixel)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control74() As Global.Telerik.Web.UI.RadButton
        Dim __ctrl As Global.Telerik.Web.UI.RadButton
        __ctrl = New Global.Telerik.Web.UI.RadButton
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "cmdExportPDF"
        __ctrl.CommandName = "ExportPDF"
        __ctrl.Text = "Export to PDF"
        __ctrl.ToolTip = "Export to PDF"
        Me.__BuildControl__control75(__ctrl.Icon)
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 22486, 362, False})
        __BuildControl__control74 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control76() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl
        __ctrl.Text = "" & ChrW(13) & ChrW(10) & "                                &nbsp;" & _
            "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & ChrW(13) & ChrW(10) & "                                "
        __ctrl.TemplateControl = Me
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 22848, 116, True})
        __BuildControl__control76 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control78(ByVal __ctrl As Global.Telerik.Web.UI.RadButtonIcon)
        __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/save_workspace_16x16.png"
        __ctrl.PrimaryIconHeight = New System.Web.UI.WebControls.Unit(25, System.Web.UI.WebControls.UnitType.Pixel)
        __ctrl.PrimaryIconWidth = New System.Web.UI.WebControls.Unit(25, System.Web.UI.WebControls.UnitType.Pixel)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control77() As Global.Telerik.Web.UI.RadButton
        Dim __ctrl As Global.Telerik.Web.UI.RadButton
        __ctrl = New Global.Telerik.Web.UI.RadButton
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "cmdSaveSettings"
        __ctrl.CommandName = "SaveSettings"
        __ctrl.Text = "Save Grid Settings"
        __ctrl.ToolTip = "Save Grid Settings"
        Me.__BuildControl__control78(__ctrl.Icon)
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 22964, 378, False})
        __BuildControl__control77 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control79() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl
        __ctrl.Text = "" & ChrW(13) & ChrW(10) & "                                &nbsp;" & _
            "&nbsp;&nbsp;&nbsp;" & ChrW(13) & ChrW(10) & "                                "
        __ctrl.TemplateControl = Me
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 23342, 92, True})
        __BuildControl__control79 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control81(ByVal __ctrl As Global.Telerik.Web.UI.RadButtonIcon)
        __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/clear_16x16.png"
        __ctrl.PrimaryIconHeight = New System.Web.UI.WebControls.Unit(25, System.Web.UI.WebControls.UnitType.Pixel)
        __ctrl.PrimaryIconWidth = New System.Web.UI.WebControls.Unit(25, System.Web.UI.WebControls.UnitType.Pixel)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control80() As Global.Telerik.Web.UI.RadButton
        Dim __ctrl As Global.Telerik.Web.UI.RadButton
        __ctrl = New Global.Telerik.Web.UI.RadButton
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "cmdClearSettings"
        __ctrl.CommandName = "ClearSettings"
        __ctrl.Text = "Clear Grid Settings"
        __ctrl.ToolTip = "Clear Grid Settings"
        Me.__BuildControl__control81(__ctrl.Icon)
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 23434, 373, False})
        __BuildControl__control80 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control82() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl
        __ctrl.Text = "&nbsp;" & _
            "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & ChrW(13) & ChrW(10) & "                                "
        __ctrl.TemplateControl = Me
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 23807, 82, True})
        __BuildControl__control82 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control87() As Global.Telerik.Web.UI.RadToolBarButton
        Dim __ctrl As Global.Telerik.Web.UI.RadToolBarButton
        __ctrl = New Global.Telerik.Web.UI.RadToolBarButton
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.Text = "Attach & View BelnoRen Docs"
        __ctrl.ImageUrl = "~/IMAGES/RENVAREL/folder_open_16x16.png"
        __ctrl.CommandName = "SV_Docs"
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 24333, 159, False})
        __BuildControl__control87 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control88() As Global.Telerik.Web.UI.RadToolBarButton
        Dim __ctrl As Global.Telerik.Web.UI.RadToolBarButton
        __ctrl = New Global.Telerik.Web.UI.RadToolBarButton
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.Text = "Enter & View BelnoRen Notes"
        __ctrl.ImageUrl = "~/IMAGES/RENVAREL/notepad_16x16.png"
        __ctrl.CommandName = "SV_Notes"
        __ctrl.Visible = false
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 24542, 171, False})
        __BuildControl__control88 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control86(ByVal __ctrl As Global.Telerik.Web.UI.RadToolBarButtonCollection)
        
        Dim __ctrl1 As Global.Telerik.Web.UI.RadToolBarButton
        __ctrl1 = Me.__BuildControl__control87
        __ctrl.Add(__ctrl1)
        
        Dim __ctrl2 As Global.Telerik.Web.UI.RadToolBarButton
        __ctrl2 = Me.__BuildControl__control88
        __ctrl.Add(__ctrl2)
        
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control85() As Global.Telerik.Web.UI.RadToolBarDropDown
        Dim __ctrl As Global.Telerik.Web.UI.RadToolBarDropDown
        __ctrl = New Global.Telerik.Web.UI.RadToolBarDropDown
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.Text = "BelnoRen"
        __ctrl.ForeColor = Global.System.Drawing.Color.Green
        __ctrl.ImageUrl = "~/IMAGES/RENVAREL/BelnoRen_Icon_16x16.png"
        Me.__BuildControl__control86(__ctrl.Buttons)
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 24112, 728, False})
        __BuildControl__control85 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control84(ByVal __ctrl As Global.Telerik.Web.UI.RadToolBarItemCollection)
        
        Dim __ctrl1 As Global.Telerik.Web.UI.RadToolBarDropDown
        __ctrl1 = Me.__BuildControl__control85
        __ctrl.Add(__ctrl1)
        
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control83() As Global.Telerik.Web.UI.RadToolBar
        Dim __ctrl As Global.Telerik.Web.UI.RadToolBar
        __ctrl = New Global.Telerik.Web.UI.RadToolBar
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "rtbSV"
        __ctrl.AutoPostBack = true
        __ctrl.Visible = true
        __ctrl.OnClientButtonClicking = "onToolBarClientButtonClicking"
        Me.__BuildControl__control84(__ctrl.Items)
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 23889, 1052, False})
        __BuildControl__control83 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control89() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl
        __ctrl.Text = "" & ChrW(13) & ChrW(10) & "                            </div>" & ChrW(13) & ChrW(10) & "                        "
        __ctrl.TemplateControl = Me
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 24941, 62, True})
        __BuildControl__control89 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control66(ByVal __ctrl As Global.System.Web.UI.Control)
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl,System.Web.UI.IParserAccessor)
        
        Dim __ctrl1 As Global.System.Web.UI.LiteralControl
        __ctrl1 = Me.__BuildControl__control67
        __parser.AddParsedSubObject(__ctrl1)
        
        Dim __ctrl2 As Global.Telerik.Web.UI.RadButton
        __ctrl2 = Me.__BuildControl__control68
        __parser.AddParsedSubObject(__ctrl2)
        
        Dim __ctrl3 As Global.System.Web.UI.LiteralControl
        __ctrl3 = Me.__BuildControl__control70
        __parser.AddParsedSubObject(__ctrl3)
        
        Dim __ctrl4 As Global.Telerik.Web.UI.RadButton
        __ctrl4 = Me.__BuildControl__control71
        __parser.AddParsedSubObject(__ctrl4)
        
        Dim __ctrl5 As Global.System.Web.UI.LiteralControl
        __ctrl5 = Me.__BuildControl__control73
        __parser.AddParsedSubObject(__ctrl5)
        
        Dim __ctrl6 As Global.Telerik.Web.UI.RadButton
        __ctrl6 = Me.__BuildControl__control74
        __parser.AddParsedSubObject(__ctrl6)
        
        Dim __ctrl7 As Global.System.Web.UI.LiteralControl
        __ctrl7 = Me.__BuildControl__control76
        __parser.AddParsedSubObject(__ctrl7)
        
        Dim __ctrl8 As Global.Telerik.Web.UI.RadButton
        __ctrl8 = Me.__BuildControl__control77
        __parser.AddParsedSubObject(__ctrl8)
        
        Dim __ctrl9 As Global.System.Web.UI.LiteralControl
        __ctrl9 = Me.__BuildControl__control79
        __parser.AddParsedSubObject(__ctrl9)
        
        Dim __ctrl10 As Global.Telerik.Web.UI.RadButton
        __ctrl10 = Me.__BuildControl__control80
        __parser.AddParsedSubObject(__ctrl10)
        
        Dim __ctrl11 As Global.System.Web.UI.LiteralControl
        __ctrl11 = Me.__BuildControl__control82
        __parser.AddParsedSubObject(__ctrl11)
        
        Dim __ctrl12 As Global.Telerik.Web.UI.RadToolBar
        __ctrl12 = Me.__BuildControl__control83
        __parser.AddParsedSubObject(__ctrl12)
        
        Dim __ctrl13 As Global.System.Web.UI.LiteralControl
        __ctrl13 = Me.__BuildControl__control89
        __parser.AddParsedSubObject(__ctrl13)
        
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control91() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl
        __ctrl.Text = "" & ChrW(13) & ChrW(10) & "                            "
        __ctrl.TemplateControl = Me
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 25476, 30, True})
        __BuildControl__control91 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control93() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl
        __ctrl.Text = "" & ChrW(13) & ChrW(10) & "                                <div style=""margi" & _
            "n: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;"">" & ChrW(13) & ChrW(10) & "                                    <span style=""marg" & _
            "in-right: 3px;"">Page size:</span>" & ChrW(13) & ChrW(10) & "                                    "
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 25588, 255, True})
        __BuildControl__control93 = __ctrl
        
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control94() As Global.Telerik.Web.UI.RadComboBox
        Dim __ctrl As Global.Telerik.Web.UI.RadComboBox
        __ctrl = New Global.Telerik.Web.UI.RadComboBox
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RadComboBox1"
        DirectCast(__ctrl,Global.System.Web.UI.IAttributeAccessor).SetAttribute("Style", "margin-right: 20px;")
        __ctrl.Width = New System.Web.UI.WebControls.Unit(40, System.Web.UI.WebControls.UnitType.Pixel)
        __ctrl.OnClientSelectedIndexChanged = "RadComboBox1_SelectedIndexChanged"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control94
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 25843, 440, False})
        __BuildControl__control94 = __ctrl
        
    End Function

    Public Sub __DataBinding__control94(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As Global.Telerik.Web.UI.GridItem
        
        Dim dataBindingExpressionBuilderTarget As Global.Telerik.Web.UI.RadComboBox = CType(sender,Global.Telerik.Web.UI.RadComboBox)
        Container = CType(dataBindingExpressionBuilderTarget.BindingContainer,Global.Telerik.Web.UI.GridItem)
        
        dataBindingExpressionBuilderTarget.DataSource = New Object(8) {10, 15, 20, 25, 30, 35, 40, 45, 50}
        dataBindingExpressionBuilderTarget.SelectedValue = System.Convert.ToString(System.Web.UI.DataBinder.Eval(Container,"Paging.PageSize"), System.Globalization.CultureInfo.CurrentCulture)
        
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control95() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl
        __ctrl = New Global.System.Web.UI.LiteralControl
        __ctrl.Text = "" & ChrW(13) & ChrW(10) & "                                </div>" & ChrW(13) & ChrW(10) & "                                <div styl" & _
            "e=""margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowr" & _
            "ap;"">" & ChrW(13) & ChrW(10) & "                                    "
        
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 26283, 207, True})
        __BuildControl__control95 = __ctrl
        
    End Function


End Class
End Namespace
