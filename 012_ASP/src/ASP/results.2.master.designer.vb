Option Strict On
Option Explicit On


Namespace ASP
Partial Public Class results_master
    Inherits Global.Results

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control48() As Global.Telerik.Web.UI.RibbonBarButton
        Dim button As New Global.Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "Add"
        button.Value = "activities.add"
        button.ImageUrlLarge = "~/IMAGES/Master/scheduling_add_32x32.png"
        button.BorderWidth = New Global.System.Web.UI.WebControls.Unit(10.0R, Global.System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = Global.System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = Global.System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 10168, 194, False})
        Return button
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control49() As Global.Telerik.Web.UI.RibbonBarButton
        Dim button As New Global.Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "Reports"
        button.Value = "reports.activities"
        button.ImageUrlLarge = "~/IMAGES/Master/scheduling_report_32x32.png"
        button.BorderWidth = New Global.System.Web.UI.WebControls.Unit(10.0R, Global.System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = Global.System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = Global.System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 10372, 205, False})
        Return button
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control50() As Global.Telerik.Web.UI.RibbonBarButton
        Dim button As New Global.Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "Summary"
        button.Value = "activities.summary"
        button.ImageUrlLarge = "~/IMAGES/Master/scheduling_my_32x32.png"
        button.BorderWidth = New Global.System.Web.UI.WebControls.Unit(10.0R, Global.System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = Global.System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = Global.System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 10587, 201, False})
        Return button
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control46(ByVal __ctrl As Global.Telerik.Web.UI.RibbonBarItemCollection)
        Dim manageButton As Global.Telerik.Web.UI.RibbonBarButton = __BuildControl__control47()
        __ctrl.Add(manageButton)
        Dim addButton As Global.Telerik.Web.UI.RibbonBarButton = __BuildControl__control48()
        __ctrl.Add(addButton)
        Dim reportsButton As Global.Telerik.Web.UI.RibbonBarButton = __BuildControl__control49()
        __ctrl.Add(reportsButton)
        Dim summaryButton As Global.Telerik.Web.UI.RibbonBarButton = __BuildControl__control50()
        __ctrl.Add(summaryButton)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRibbonBarGroupActivities() As Global.Telerik.Web.UI.RibbonBarGroup
        Dim group As New Global.Telerik.Web.UI.RibbonBarGroup()
        RibbonBarGroupActivities = group
        group.ApplyStyleSheetSkin(Me.Page)
        group.ID = "RibbonBarGroupActivities"
        group.Value = "activities"
        group.Text = "Activities"
        __BuildControl__control46(group.Items)
        Me.__PageInspector_SetTraceData(New Object() {group, Nothing, 9830, 1008, False})
        Return group
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control43(ByVal __ctrl As Global.Telerik.Web.UI.RibbonBarGroupCollection)
        Dim calendarGroup As Global.Telerik.Web.UI.RibbonBarGroup = __BuildControlRibbonBarGroupCalendar()
        __ctrl.Add(calendarGroup)
        Dim activitiesGroup As Global.Telerik.Web.UI.RibbonBarGroup = __BuildControlRibbonBarGroupActivities()
        __ctrl.Add(activitiesGroup)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRibbonBarTabCalendar() As Global.Telerik.Web.UI.RibbonBarTab
        Dim tab As New Global.Telerik.Web.UI.RibbonBarTab()
        RibbonBarTabCalendar = tab
        tab.ApplyStyleSheetSkin(Me.Page)
        tab.ID = "RibbonBarTabCalendar"
        tab.Value = "activities"
        tab.Text = "Calendar & Activities"
        __BuildControl__control43(tab.Groups)
        Me.__PageInspector_SetTraceData(New Object() {tab, Nothing, 9331, 1537, False})
        Return tab
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control53() As Global.Telerik.Web.UI.RibbonBarButton
        Dim button As New Global.Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "Manage"
        button.Value = "salesopportunities.manage"
        button.ImageUrlLarge = "~/IMAGES/Master/customers_32x32.png"
        button.BorderWidth = New Global.System.Web.UI.WebControls.Unit(10.0R, Global.System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = Global.System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = Global.System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 11136, 203, False})
        Return button
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control54() As Global.Telerik.Web.UI.RibbonBarButton
        Dim button As New Global.Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "Add"
        button.Value = "salesopportunities.add"
        button.ImageUrlLarge = "~/IMAGES/Master/customers_add_2_32x32.png"
        button.BorderWidth = New Global.System.Web.UI.WebControls.Unit(10.0R, Global.System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = Global.System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = Global.System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 11349, 203, False})
        Return button
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control55() As Global.Telerik.Web.UI.RibbonBarButton
        Dim button As New Global.Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "Reports"
        button.Value = "reports.salesopportunities"
        button.ImageUrlLarge = "~/IMAGES/Master/customers_report_32x32.png"
        button.BorderWidth = New Global.System.Web.UI.WebControls.Unit(10.0R, Global.System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = Global.System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = Global.System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 11562, 212, False})
        Return button
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control52(ByVal __ctrl As Global.Telerik.Web.UI.RibbonBarItemCollection)
        Dim manageButton As Global.Telerik.Web.UI.RibbonBarButton = __BuildControl__control53()
        __ctrl.Add(manageButton)
        Dim addButton As Global.Telerik.Web.UI.RibbonBarButton = __BuildControl__control54()
        __ctrl.Add(addButton)
        Dim reportsButton As Global.Telerik.Web.UI.RibbonBarButton = __BuildControl__control55()
        __ctrl.Add(reportsButton)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRibbonBarGroupSalesOpportunities() As Global.Telerik.Web.UI.RibbonBarGroup
        Dim group As New Global.Telerik.Web.UI.RibbonBarGroup()
        RibbonBarGroupSalesOpportunities = group
        group.ApplyStyleSheetSkin(Me.Page)
        group.ID = "RibbonBarGroupSalesOpportunities"
        group.Value = "salesopportunities"
        group.Text = "Sales Opportunities"
        __BuildControl__control52(group.Items)
        Me.__PageInspector_SetTraceData(New Object() {group, Nothing, 10979, 845, False})
        Return group
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control57() As Global.Telerik.Web.UI.RibbonBarButton
        Dim button As New Global.Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "Manage"
        button.Value = "salesquotes.manage"
        button.ImageUrlLarge = "~/IMAGES/Master/accountant_2_32x32.png"
        button.BorderWidth = New Global.System.Web.UI.WebControls.Unit(10.0R, Global.System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = Global.System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = Global.System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 11962, 199, False})
        Return button
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control58() As Global.Telerik.Web.UI.RibbonBarButton
        Dim button As New Global.Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "Add"
        button.Value = "salesquotes.add"
        button.ImageUrlLarge = "~/IMAGES/Master/accountant_2_add_2_32x32.png"
        button.BorderWidth = New Global.System.Web.UI.WebControls.Unit(10.0R, Global.System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = Global.System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = Global.System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 12171, 199, False})
        Return button
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control59() As Global.Telerik.Web.UI.RibbonBarButton
        Dim button As New Global.Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "Reports"
        button.Value = "reports.quotes"
        button.ImageUrlLarge = "~/IMAGES/Master/accountant_2_report_32x32.png"
        button.BorderWidth = New Global.System.Web.UI.WebControls.Unit(10.0R, Global.System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = Global.System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = Global.System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 12380, 203, False})
        Return button
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control56(ByVal __ctrl As Global.Telerik.Web.UI.RibbonBarItemCollection)
        Dim manageButton As Global.Telerik.Web.UI.RibbonBarButton = __BuildControl__control57()
        __ctrl.Add(manageButton)
        Dim addButton As Global.Telerik.Web.UI.RibbonBarButton = __BuildControl__control58()
        __ctrl.Add(addButton)
        Dim reportsButton As Global.Telerik.Web.UI.RibbonBarButton = __BuildControl__control59()
        __ctrl.Add(reportsButton)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRibbonBarGroupSalesQuotes() As Global.Telerik.Web.UI.RibbonBarGroup
        Dim group As New Global.Telerik.Web.UI.RibbonBarGroup()
        RibbonBarGroupSalesQuotes = group
        group.ApplyStyleSheetSkin(Me.Page)
        group.ID = "RibbonBarGroupSalesQuotes"
        group.Value = "salesquotes"
        group.Text = "Quotes"
        __BuildControl__control56(group.Items)
        Me.__PageInspector_SetTraceData(New Object() {group, Nothing, 11832, 801, False})
        Return group
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control61() As Global.Telerik.Web.UI.RibbonBarButton
        Dim button As New Global.Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "Manage"
        button.Value = "salesorders.manage"
        button.ImageUrlLarge = "~/IMAGES/Master/sales_order_3_32x32.png"
        button.BorderWidth = New Global.System.Web.UI.WebControls.Unit(10.0R, Global.System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = Global.System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = Global.System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 12777, 200, False})
        Return button
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control62() As Global.Telerik.Web.UI.RibbonBarButton
        Dim button As New Global.Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "Add"
        button.Value = "salesorders.add"
        button.ImageUrlLarge = "~/IMAGES/Master/sales_order_3_add_2_32x32.png"
        button.BorderWidth = New Global.System.Web.UI.WebControls.Unit(10.0R, Global.System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = Global.System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = Global.System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 12987, 200, False})
        Return button
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control60(ByVal __ctrl As Global.Telerik.Web.UI.RibbonBarItemCollection)
        Dim manageButton As Global.Telerik.Web.UI.RibbonBarButton = __BuildControl__control61()
        __ctrl.Add(manageButton)
        Dim addButton As Global.Telerik.Web.UI.RibbonBarButton = __BuildControl__control62()
        __ctrl.Add(addButton)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRibbonBarGroupSalesOrders() As Global.Telerik.Web.UI.RibbonBarGroup
        Dim group As New Global.Telerik.Web.UI.RibbonBarGroup()
        RibbonBarGroupSalesOrders = group
        group.ApplyStyleSheetSkin(Me.Page)
        group.ID = "RibbonBarGroupSalesOrders"
        group.Value = "salesorders"
        group.Text = "Sales Orders"
        __BuildControl__control60(group.Items)
        Me.__PageInspector_SetTraceData(New Object() {group, Nothing, 12641, 823, False})
        Return group
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control51(ByVal __ctrl As Global.Telerik.Web.UI.RibbonBarGroupCollection)
        Dim opportunitiesGroup As Global.Telerik.Web.UI.RibbonBarGroup = __BuildControlRibbonBarGroupSalesOpportunities()
        __ctrl.Add(opportunitiesGroup)
        Dim quotesGroup As Global.Telerik.Web.UI.RibbonBarGroup = __BuildControlRibbonBarGroupSalesQuotes()
        __ctrl.Add(quotesGroup)
        Dim ordersGroup As Global.Telerik.Web.UI.RibbonBarGroup = __BuildControlRibbonBarGroupSalesOrders()
        __ctrl.Add(ordersGroup)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRibbonBarSales() As Global.Telerik.Web.UI.RibbonBarTab
        Dim tab As New Global.Telerik.Web.UI.RibbonBarTab()
        RibbonBarSales = tab
        tab.ApplyStyleSheetSkin(Me.Page)
        tab.ID = "RibbonBarSales"
        tab.Value = "sales"
        tab.Text = "Sales & Marketing"
        __BuildControl__control51(tab.Groups)
        Me.__PageInspector_SetTraceData(New Object() {tab, Nothing, 10875, 2619, False})
        Return tab
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control65() As Global.Telerik.Web.UI.RibbonBarButton
        Dim button As New Global.Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "Manage"
        button.Value = "serviceorders.manage"
        button.ImageUrlLarge = "~/IMAGES/Master/property_sheet_32x32.png"
        button.BorderWidth = New Global.System.Web.UI.WebControls.Unit(10.0R, Global.System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = Global.System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = Global.System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 13755, 203, False})
        Return button
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control66() As Global.Telerik.Web.UI.RibbonBarButton
        Dim button As New Global.Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "Add"
        button.Value = "serviceorders.add"
        button.ImageUrlLarge = "~/IMAGES/Master/property_sheet_add_32x32.png"
        button.BorderWidth = New Global.System.Web.UI.WebControls.Unit(10.0R, Global.System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = Global.System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = Global.System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 13968, 201, False})
        Return button
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control67() As Global.Telerik.Web.UI.RibbonBarButton
        Dim button As New Global.Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "Reports"
        button.Value = "reports.serviceorders"
        button.ImageUrlLarge = "~/IMAGES/Master/property_sheet_report_32x32.png"
        button.BorderWidth = New Global.System.Web.UI.WebControls.Unit(10.0R, Global.System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = Global.System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = Global.System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 14179, 212, False})
        Return button
    End Function
End Class
End Namespace
