Option Strict On
Option Explicit On

Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Namespace ASP
Partial Public Class results_master
    Inherits Global.Results

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control27() As RibbonBarButton
        Dim button As New RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = RibbonBarItemSize.Medium
        button.Text = "My Service Orders"
        button.Value = "mylinks.serviceorders"
        button.ImageUrl = "~/IMAGES/Master/property_sheet_my_16x16.png"
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 6192, 151, False})
        Return button
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control28() As RibbonBarButton
        Dim button As New RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = RibbonBarItemSize.Medium
        button.Text = "My Projects & Contracts"
        button.Value = "mylinks.projects"
        button.ImageUrl = "~/IMAGES/Master/prepare_my_16x16.png"
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 6377, 145, False})
        Return button
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control29() As RibbonBarButton
        Dim button As New RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = RibbonBarItemSize.Medium
        button.Text = "My Invoices"
        button.Value = "mylinks.invoices"
        button.ImageUrl = "~/IMAGES/Master/invoice_my_16x16.png"
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 6556, 133, False})
        Return button
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control30() As RibbonBarButton
        Dim button As New RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = RibbonBarItemSize.Medium
        button.Text = "My Expenses"
        button.Value = "mylinks.expenses"
        button.ImageUrl = "~/IMAGES/Master/record_expense_my_16x16.png"
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 6723, 140, False})
        Return button
    End Function

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control21(ByVal items As RibbonBarItemCollection)
        Dim button1 As RibbonBarButton = __BuildControl__control22()
        items.Add(button1)
        Dim button2 As RibbonBarButton = __BuildControl__control23()
        items.Add(button2)
        Dim button3 As RibbonBarButton = __BuildControl__control24()
        items.Add(button3)
        Dim button4 As RibbonBarButton = __BuildControl__control25()
        items.Add(button4)
        Dim button5 As RibbonBarButton = __BuildControl__control26()
        items.Add(button5)
        Dim button6 As RibbonBarButton = __BuildControl__control27()
        items.Add(button6)
        Dim button7 As RibbonBarButton = __BuildControl__control28()
        items.Add(button7)
        Dim button8 As RibbonBarButton = __BuildControl__control29()
        items.Add(button8)
        Dim button9 As RibbonBarButton = __BuildControl__control30()
        items.Add(button9)
    End Sub

    <DebuggerNonUserCode()> _
    Private Function __BuildControlRibbonBarTabHomeMyLinks() As RibbonBarGroup
        Dim group As New RibbonBarGroup()
        RibbonBarTabHomeMyLinks = group
        group.ApplyStyleSheetSkin(Me.Page)
        group.ID = "RibbonBarTabHomeMyLinks"
        group.Value = "mylinks"
        group.Text = "My Results Items"
        __BuildControl__control21(group.Items)
        Me.__PageInspector_SetTraceData(New Object() {group, Nothing, 5185, 1728, False})
        Return group
    End Function

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control15(ByVal groups As RibbonBarGroupCollection)
        Dim group1 As RibbonBarGroup = __BuildControlRibbonBarGroupHome()
        groups.Add(group1)
        Dim group2 As RibbonBarGroup = __BuildControlRibbonBarTabHomeMyLinks()
        groups.Add(group2)
    End Sub

    <DebuggerNonUserCode()> _
    Private Function __BuildControlRibbonBarTabHome() As RibbonBarTab
        Dim tab As New RibbonBarTab()
        RibbonBarTabHome = tab
        tab.ApplyStyleSheetSkin(Me.Page)
        tab.ID = "RibbonBarTabHome"
        tab.Value = "home"
        tab.Text = "Home"
        __BuildControl__control15(tab.Groups)
        Me.__PageInspector_SetTraceData(New Object() {tab, Nothing, 3781, 3162, False})
        Return tab
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control33() As RibbonBarButton
        Dim button As New RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = RibbonBarItemSize.Large
        button.Text = "Manage"
        button.Value = "contact.manage"
        button.ImageUrlLarge = "~/IMAGES/Master/contact_32x32.png"
        button.BorderWidth = New Unit(10.0R, UnitType.Pixel)
        button.BorderStyle = BorderStyle.Ridge
        button.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 7176, 190, False})
        Return button
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control34() As RibbonBarButton
        Dim button As New RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = RibbonBarItemSize.Large
        button.Text = "Add"
        button.Value = "contact.add"
        button.ImageUrlLarge = "~/IMAGES/Master/contact_add_32x32.png"
        button.BorderWidth = New Unit(10.0R, UnitType.Pixel)
        button.BorderStyle = BorderStyle.Ridge
        button.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 7376, 188, False})
        Return button
    End Function

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control32(ByVal items As RibbonBarItemCollection)
        Dim button1 As RibbonBarButton = __BuildControl__control33()
        items.Add(button1)
        Dim button2 As RibbonBarButton = __BuildControl__control34()
        items.Add(button2)
    End Sub

    <DebuggerNonUserCode()> _
    Private Function __BuildControlRibbonBarGroupContact() As RibbonBarGroup
        Dim group As New RibbonBarGroup()
        RibbonBarGroupContact = group
        group.ApplyStyleSheetSkin(Me.Page)
        group.ID = "RibbonBarGroupContact"
        group.Value = "contact"
        group.Text = "Contacts"
        __BuildControl__control32(group.Items)
        Me.__PageInspector_SetTraceData(New Object() {group, Nothing, 7052, 562, False})
        Return group
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control36() As RibbonBarButton
        Dim button As New RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = RibbonBarItemSize.Large
        button.Text = "Manage"
        button.Value = "associate.manage"
        button.ImageUrlLarge = "~/IMAGES/Master/associate_32x32.png"
        button.BorderWidth = New Unit(10.0R, UnitType.Pixel)
        button.BorderStyle = BorderStyle.Ridge
        button.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 7770, 194, False})
        Return button
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control37() As RibbonBarButton
        Dim button As New RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = RibbonBarItemSize.Large
        button.Text = "Add"
        button.Value = "associate.add"
        button.ImageUrlLarge = "~/IMAGES/Master/associate_add_32x32.png"
        button.BorderWidth = New Unit(10.0R, UnitType.Pixel)
        button.BorderStyle = BorderStyle.Ridge
        button.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 7974, 192, False})
        Return button
    End Function

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control35(ByVal items As RibbonBarItemCollection)
        Dim button1 As RibbonBarButton = __BuildControl__control36()
        items.Add(button1)
        Dim button2 As RibbonBarButton = __BuildControl__control37()
        items.Add(button2)
    End Sub

    <DebuggerNonUserCode()> _
    Private Function __BuildControlRibbonBarGroupAssociate() As RibbonBarGroup
        Dim group As New RibbonBarGroup()
        RibbonBarGroupAssociate = group
        group.ApplyStyleSheetSkin(Me.Page)
        group.ID = "RibbonBarGroupAssociate"
        group.Value = "associate"
        group.Text = "Associates"
        __BuildControl__control35(group.Items)
        Me.__PageInspector_SetTraceData(New Object() {group, Nothing, 7640, 576, False})
        Return group
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control39() As RibbonBarButton
        Dim button As New RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = RibbonBarItemSize.Large
        button.Text = "Standard"
        button.Value = "reports.contactsstandard"
        button.ImageUrlLarge = "~/IMAGES/Master/simple_report_32x32.png"
        button.BorderWidth = New Unit(10.0R, UnitType.Pixel)
        button.BorderStyle = BorderStyle.Ridge
        button.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 8348, 208, False})
        Return button
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control40() As RibbonBarButton
        Dim button As New RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = RibbonBarItemSize.Large
        button.Text = "Contacts Labels"
        button.Value = "contactreports.contactslabels"
        button.ImageUrlLarge = "~/IMAGES/Master/print_titles_32x32.png"
        button.BorderWidth = New Unit(10.0R, UnitType.Pixel)
        button.BorderStyle = BorderStyle.Ridge
        button.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 8566, 219, False})
        Return button
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control41() As RibbonBarButton
        Dim button As New RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = RibbonBarItemSize.Large
        button.Text = "Potential Duplicates"
        button.Value = "contactreports.duplicates"
        button.ImageUrlLarge = "~/IMAGES/Master/data_remove_duplicates_32x32.png"
        button.BorderWidth = New Unit(10.0R, UnitType.Pixel)
        button.BorderStyle = BorderStyle.Ridge
        button.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 8795, 230, False})
        Return button
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control42() As RibbonBarButton
        Dim button As New RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = RibbonBarItemSize.Large
        button.Text = "Summary"
        button.Value = "reports.contactssummary"
        button.ImageUrlLarge = "~/IMAGES/Master/function_autosum_32x32.png"
        button.BorderWidth = New Unit(10.0R, UnitType.Pixel)
        button.BorderStyle = BorderStyle.Ridge
        button.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 9035, 209, False})
        Return button
    End Function

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control38(ByVal items As RibbonBarItemCollection)
        Dim button1 As RibbonBarButton = __BuildControl__control39()
        items.Add(button1)
        Dim button2 As RibbonBarButton = __BuildControl__control40()
        items.Add(button2)
        Dim button3 As RibbonBarButton = __BuildControl__control41()
        items.Add(button3)
        Dim button4 As RibbonBarButton = __BuildControl__control42()
        items.Add(button4)
    End Sub

    <DebuggerNonUserCode()> _
    Private Function __BuildControlRibbonBarGroup1() As RibbonBarGroup
        Dim group As New RibbonBarGroup()
        RibbonBarGroup1 = group
        group.ApplyStyleSheetSkin(Me.Page)
        group.ID = "RibbonBarGroup1"
        group.Value = "contactreports"
        group.Text = "Reports"
        __BuildControl__control38(group.Items)
        Me.__PageInspector_SetTraceData(New Object() {group, Nothing, 8224, 1070, False})
        Return group
    End Function

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control31(ByVal groups As RibbonBarGroupCollection)
        Dim group1 As RibbonBarGroup = __BuildControlRibbonBarGroupContact()
        groups.Add(group1)
        Dim group2 As RibbonBarGroup = __BuildControlRibbonBarGroupAssociate()
        groups.Add(group2)
        Dim group3 As RibbonBarGroup = __BuildControlRibbonBarGroup1()
        groups.Add(group3)
    End Sub

    <DebuggerNonUserCode()> _
    Private Function __BuildControlRibbonBarTabContact() As RibbonBarTab
        Dim tab As New RibbonBarTab()
        RibbonBarTabContact = tab
        tab.ApplyStyleSheetSkin(Me.Page)
        tab.ID = "RibbonBarTabContact"
        tab.Value = "contact"
        tab.Text = "Contacts"
        __BuildControl__control31(tab.Groups)
        Me.__PageInspector_SetTraceData(New Object() {tab, Nothing, 6950, 2374, False})
        Return tab
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control45() As RibbonBarButton
        Dim button As New RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = RibbonBarItemSize.Large
        button.Text = "Calendar"
        button.Value = "calendar.calendar"
        button.ImageUrlLarge = "~/IMAGES/Master/calendar_32x32.png"
        button.BorderWidth = New Unit(10.0R, UnitType.Pixel)
        button.BorderStyle = BorderStyle.Ridge
        button.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 9576, 196, False})
        Return button
    End Function

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control44(ByVal items As RibbonBarItemCollection)
        Dim button1 As RibbonBarButton = __BuildControl__control45()
        items.Add(button1)
    End Sub

    <DebuggerNonUserCode()> _
    Private Function __BuildControlRibbonBarGroupCalendar() As RibbonBarGroup
        Dim group As New RibbonBarGroup()
        RibbonBarGroupCalendar = group
        group.ApplyStyleSheetSkin(Me.Page)
        group.ID = "RibbonBarGroupCalendar"
        group.Value = "calendar"
        group.Text = "Calendar"
        __BuildControl__control44(group.Items)
        Me.__PageInspector_SetTraceData(New Object() {group, Nothing, 9450, 372, False})
        Return group
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control47() As RibbonBarButton
        Dim button As New RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = RibbonBarItemSize.Large
        button.Text = "Manage"
        button.Value = "activities.manage"
        button.ImageUrlLarge = "~/IMAGES/Master/scheduling_32x32.png"
        button.BorderWidth = New Unit(10.0R, UnitType.Pixel)
        button.BorderStyle = BorderStyle.Ridge
        button.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 9962, 196, False})
        Return button
    End Function
End Class
End Namespace
