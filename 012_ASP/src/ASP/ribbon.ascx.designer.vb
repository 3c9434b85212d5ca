Option Strict On
Option Explicit On

Namespace ASP
Partial Public Class results_master
    Inherits Global.Results

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control163() As Telerik.Web.UI.RibbonBarButton
        Dim button As Telerik.Web.UI.RibbonBarButton = New Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "User Manual"
        button.Value = "resources.manual"
        button.ImageUrlLarge = "~/IMAGES/Master/library_logical_32x32.png"
        button.BorderWidth = New System.Web.UI.WebControls.Unit(10.0R, System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 30026, 206, False})
        Return button
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control164() As Telerik.Web.UI.RibbonBarButton
        Dim button As Telerik.Web.UI.RibbonBarButton = New Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "Online Videos"
        button.Value = "resources.videos"
        button.ImageUrlLarge = "~/IMAGES/Master/movie_32x32.png"
        button.BorderWidth = New System.Web.UI.WebControls.Unit(10.0R, System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 30242, 197, False})
        Return button
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control162(ByVal __ctrl As Telerik.Web.UI.RibbonBarItemCollection)
        Dim firstButton As Telerik.Web.UI.RibbonBarButton = __BuildControl__control163()
        __ctrl.Add(firstButton)
        Dim secondButton As Telerik.Web.UI.RibbonBarButton = __BuildControl__control164()
        __ctrl.Add(secondButton)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRibbonBarGroupResources() As Telerik.Web.UI.RibbonBarGroup
        Dim group As Telerik.Web.UI.RibbonBarGroup = New Telerik.Web.UI.RibbonBarGroup()
        RibbonBarGroupResources = group
        group.ApplyStyleSheetSkin(Me.Page)
        group.ID = "RibbonBarGroupResources"
        group.Text = "Resources"
        __BuildControl__control162(group.Items)
        Me.__PageInspector_SetTraceData(New Object() {group, Nothing, 29915, 792, False})
        Return group
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control166() As Telerik.Web.UI.RibbonBarButton
        Dim button As Telerik.Web.UI.RibbonBarButton = New Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "Email Support"
        button.Value = "support.contactsupport"
        button.ImageUrlLarge = "~/IMAGES/Master/email_32x32.png"
        button.BorderWidth = New System.Web.UI.WebControls.Unit(10.0R, System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 30822, 203, False})
        Return button
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control167() As Telerik.Web.UI.RibbonBarButton
        Dim button As Telerik.Web.UI.RibbonBarButton = New Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "Contact Support"
        button.Value = "support.contactresults"
        button.ImageUrlLarge = "~/IMAGES/Master/Results_R_32x32.png"
        button.BorderWidth = New System.Web.UI.WebControls.Unit(10.0R, System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 31035, 209, False})
        Return button
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control165(ByVal __ctrl As Telerik.Web.UI.RibbonBarItemCollection)
        Dim firstButton As Telerik.Web.UI.RibbonBarButton = __BuildControl__control166()
        __ctrl.Add(firstButton)
        Dim secondButton As Telerik.Web.UI.RibbonBarButton = __BuildControl__control167()
        __ctrl.Add(secondButton)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRibbonBarGroupSupport() As Telerik.Web.UI.RibbonBarGroup
        Dim group As Telerik.Web.UI.RibbonBarGroup = New Telerik.Web.UI.RibbonBarGroup()
        RibbonBarGroupSupport = group
        group.ApplyStyleSheetSkin(Me.Page)
        group.ID = "RibbonBarGroupSupport"
        group.Text = "Support"
        __BuildControl__control165(group.Items)
        Me.__PageInspector_SetTraceData(New Object() {group, Nothing, 30715, 579, False})
        Return group
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control161(ByVal __ctrl As Telerik.Web.UI.RibbonBarGroupCollection)
        Dim resourcesGroup As Telerik.Web.UI.RibbonBarGroup = __BuildControlRibbonBarGroupResources()
        __ctrl.Add(resourcesGroup)
        Dim supportGroup As Telerik.Web.UI.RibbonBarGroup = __BuildControlRibbonBarGroupSupport()
        __ctrl.Add(supportGroup)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRibbonBarHelp() As Telerik.Web.UI.RibbonBarTab
        Dim tab As Telerik.Web.UI.RibbonBarTab = New Telerik.Web.UI.RibbonBarTab()
        RibbonBarHelp = tab
        tab.ApplyStyleSheetSkin(Me.Page)
        tab.ID = "RibbonBarHelp"
        tab.Value = "help"
        tab.Text = "Help"
        __BuildControl__control161(tab.Groups)
        Me.__PageInspector_SetTraceData(New Object() {tab, Nothing, 29826, 1498, False})
        Return tab
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control170() As Telerik.Web.UI.RibbonBarButton
        Dim button As Telerik.Web.UI.RibbonBarButton = New Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "View"
        button.Value = "info.activities.manage"
        button.ImageUrlLarge = "~/IMAGES/Master/scheduling_32x32.png"
        button.BorderWidth = New System.Web.UI.WebControls.Unit(10.0R, System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 31635, 199, False})
        Return button
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control169(ByVal __ctrl As Telerik.Web.UI.RibbonBarItemCollection)
        Dim viewButton As Telerik.Web.UI.RibbonBarButton = __BuildControl__control170()
        __ctrl.Add(viewButton)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRibbonBarGroupInfoActivities() As Telerik.Web.UI.RibbonBarGroup
        Dim group As Telerik.Web.UI.RibbonBarGroup = New Telerik.Web.UI.RibbonBarGroup()
        RibbonBarGroupInfoActivities = group
        group.ApplyStyleSheetSkin(Me.Page)
        group.ID = "RibbonBarGroupInfoActivities"
        group.Text = "Activities"
        __BuildControl__control169(group.Items)
        Me.__PageInspector_SetTraceData(New Object() {group, Nothing, 31518, 366, False})
        Return group
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control168(ByVal __ctrl As Telerik.Web.UI.RibbonBarGroupCollection)
        Dim activitiesGroup As Telerik.Web.UI.RibbonBarGroup = __BuildControlRibbonBarGroupInfoActivities()
        __ctrl.Add(activitiesGroup)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRibbonBarInfoActivities() As Telerik.Web.UI.RibbonBarTab
        Dim tab As Telerik.Web.UI.RibbonBarTab = New Telerik.Web.UI.RibbonBarTab()
        RibbonBarInfoActivities = tab
        tab.ApplyStyleSheetSkin(Me.Page)
        tab.ID = "RibbonBarInfoActivities"
        tab.Value = "infoactivities"
        tab.Text = "Activities"
        tab.Enabled = False
        tab.Visible = False
        __BuildControl__control168(tab.Groups)
        Me.__PageInspector_SetTraceData(New Object() {tab, Nothing, 31370, 544, False})
        Return tab
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control173() As Telerik.Web.UI.RibbonBarButton
        Dim button As Telerik.Web.UI.RibbonBarButton = New Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "View"
        button.Value = "info.invoices.manage"
        button.ImageUrlLarge = "~/IMAGES/Master/invoice_32x32.png"
        button.BorderWidth = New System.Web.UI.WebControls.Unit(10.0R, System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 32176, 194, False})
        Return button
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control172(ByVal __ctrl As Telerik.Web.UI.RibbonBarItemCollection)
        Dim viewButton As Telerik.Web.UI.RibbonBarButton = __BuildControl__control173()
        __ctrl.Add(viewButton)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRibbonBarGroupInfoInvoices() As Telerik.Web.UI.RibbonBarGroup
        Dim group As Telerik.Web.UI.RibbonBarGroup = New Telerik.Web.UI.RibbonBarGroup()
        RibbonBarGroupInfoInvoices = group
        group.ApplyStyleSheetSkin(Me.Page)
        group.ID = "RibbonBarGroupInfoInvoices"
        group.Text = "Invoices"
        __BuildControl__control172(group.Items)
        Me.__PageInspector_SetTraceData(New Object() {group, Nothing, 32063, 357, False})
        Return group
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control171(ByVal __ctrl As Telerik.Web.UI.RibbonBarGroupCollection)
        Dim invoicesGroup As Telerik.Web.UI.RibbonBarGroup = __BuildControlRibbonBarGroupInfoInvoices()
        __ctrl.Add(invoicesGroup)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRibbonBarInfoInvoices() As Telerik.Web.UI.RibbonBarTab
        Dim tab As Telerik.Web.UI.RibbonBarTab = New Telerik.Web.UI.RibbonBarTab()
        RibbonBarInfoInvoices = tab
        tab.ApplyStyleSheetSkin(Me.Page)
        tab.ID = "RibbonBarInfoInvoices"
        tab.Value = "infoinvoices"
        tab.Text = "Invoices"
        tab.Enabled = False
        tab.Visible = False
        __BuildControl__control171(tab.Groups)
        Me.__PageInspector_SetTraceData(New Object() {tab, Nothing, 31921, 529, False})
        Return tab
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control176() As Telerik.Web.UI.RibbonBarButton
        Dim button As Telerik.Web.UI.RibbonBarButton = New Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "Manage"
        button.Value = "portal.documents.manage"
        button.ImageUrlLarge = "~/IMAGES/Master/document_inspect_32x32.png"
        button.BorderWidth = New System.Web.UI.WebControls.Unit(10.0R, System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 32796, 208, False})
        Return button
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control175(ByVal __ctrl As Telerik.Web.UI.RibbonBarItemCollection)
        Dim manageButton As Telerik.Web.UI.RibbonBarButton = __BuildControl__control176()
        __ctrl.Add(manageButton)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRibbonBarGroupPortalDocuments() As Telerik.Web.UI.RibbonBarGroup
        Dim group As Telerik.Web.UI.RibbonBarGroup = New Telerik.Web.UI.RibbonBarGroup()
        RibbonBarGroupPortalDocuments = group
        group.ApplyStyleSheetSkin(Me.Page)
        group.ID = "RibbonBarGroupPortalDocuments"
        group.Text = "Documents"
        __BuildControl__control175(group.Items)
        Me.__PageInspector_SetTraceData(New Object() {group, Nothing, 32679, 375, False})
        Return group
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control174(ByVal __ctrl As Telerik.Web.UI.RibbonBarGroupCollection)
        Dim documentsGroup As Telerik.Web.UI.RibbonBarGroup = __BuildControlRibbonBarGroupPortalDocuments()
        __ctrl.Add(documentsGroup)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRibbonBarPortalDocuments() As Telerik.Web.UI.RibbonBarTab
        Dim tab As Telerik.Web.UI.RibbonBarTab = New Telerik.Web.UI.RibbonBarTab()
        RibbonBarPortalDocuments = tab
        tab.ApplyStyleSheetSkin(Me.Page)
        tab.ID = "RibbonBarPortalDocuments"
        tab.Value = "portaldocuments"
        tab.Text = "Documents"
        tab.Enabled = False
        tab.Visible = False
        __BuildControl__control174(tab.Groups)
        Me.__PageInspector_SetTraceData(New Object() {tab, Nothing, 32530, 554, False})
        Return tab
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control179() As Telerik.Web.UI.RibbonBarButton
        Dim button As Telerik.Web.UI.RibbonBarButton = New Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "Email Support"
        button.Value = "portal.support.emailsupport"
        button.ImageUrlLarge = "~/IMAGES/Master/email_32x32.png"
        button.BorderWidth = New System.Web.UI.WebControls.Unit(10.0R, System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 33391, 208, False})
        Return button
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control180() As Telerik.Web.UI.RibbonBarButton
        Dim button As Telerik.Web.UI.RibbonBarButton = New Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "Contact Us"
        button.Value = "portal.support.contactus"
        button.ImageUrlLarge = "~/IMAGES/Master/internet_link_32x32.png"
        button.BorderWidth = New System.Web.UI.WebControls.Unit(10.0R, System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 33609, 210, False})
        Return button
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control178(ByVal __ctrl As Telerik.Web.UI.RibbonBarItemCollection)
        Dim emailButton As Telerik.Web.UI.RibbonBarButton = __BuildControl__control179()
        __ctrl.Add(emailButton)
        Dim contactButton As Telerik.Web.UI.RibbonBarButton = __BuildControl__control180()
        __ctrl.Add(contactButton)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRibbonBarGroupPortalSupport() As Telerik.Web.UI.RibbonBarGroup
        Dim group As Telerik.Web.UI.RibbonBarGroup = New Telerik.Web.UI.RibbonBarGroup()
        RibbonBarGroupPortalSupport = group
        group.ApplyStyleSheetSkin(Me.Page)
        group.ID = "RibbonBarGroupPortalSupport"
        group.Text = "Support"
        __BuildControl__control178(group.Items)
        Me.__PageInspector_SetTraceData(New Object() {group, Nothing, 33278, 591, False})
        Return group
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control177(ByVal __ctrl As Telerik.Web.UI.RibbonBarGroupCollection)
        Dim supportGroup As Telerik.Web.UI.RibbonBarGroup = __BuildControlRibbonBarGroupPortalSupport()
        __ctrl.Add(supportGroup)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRibbonBarPortalHelp() As Telerik.Web.UI.RibbonBarTab
        Dim tab As Telerik.Web.UI.RibbonBarTab = New Telerik.Web.UI.RibbonBarTab()
        RibbonBarPortalHelp = tab
        tab.ApplyStyleSheetSkin(Me.Page)
        tab.ID = "RibbonBarPortalHelp"
        tab.Value = "portalhelp"
        tab.Text = "Help"
        tab.Enabled = False
        tab.Visible = False
        __BuildControl__control177(tab.Groups)
        Me.__PageInspector_SetTraceData(New Object() {tab, Nothing, 33144, 755, False})
        Return tab
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control183() As Telerik.Web.UI.RibbonBarButton
        Dim button As Telerik.Web.UI.RibbonBarButton = New Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "Contact"
        button.Value = "prototype.screen"
        button.ImageUrlLarge = "~/IMAGES/Master/contact_32x32.png"
        button.BorderWidth = New System.Web.UI.WebControls.Unit(10.0R, System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 34207, 193, False})
        Return button
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control184() As Telerik.Web.UI.RibbonBarButton
        Dim button As Telerik.Web.UI.RibbonBarButton = New Telerik.Web.UI.RibbonBarButton()
        button.ApplyStyleSheetSkin(Me.Page)
        button.Size = Telerik.Web.UI.RibbonBarItemSize.Large
        button.Text = "Tools"
        button.Value = "prototype.tools"
        button.ImageUrlLarge = "~/IMAGES/Master/tools_32x32.png"
        button.BorderWidth = New System.Web.UI.WebControls.Unit(10.0R, System.Web.UI.WebControls.UnitType.Pixel)
        button.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        button.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 34410, 188, False})
        Return button
    End Function

End Class
End Namespace
