Imports Telerik.Web.UI

Namespace ASP

    Partial Public Class results_master
        Inherits Global.Results

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control108() As RibbonBarButton
            Dim button As New RibbonBarButton()
            button.ApplyStyleSheetSkin(Me.Page)
            button.Size = RibbonBarItemSize.Large
            button.Text = "Sales Opps."
            button.Value = "reports.salesopportunities"
            button.ImageUrlLarge = "~/IMAGES/Master/customers_report_32x32.png"
            button.BorderWidth = New System.Web.UI.WebControls.Unit(10.0R, System.Web.UI.WebControls.UnitType.Pixel)
            button.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
            button.BorderColor = System.Drawing.Color.Transparent
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 22388, 216, False})
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control109() As RibbonBarButton
            Dim button As New RibbonBarButton()
            button.ApplyStyleSheetSkin(Me.Page)
            button.Size = RibbonBarItemSize.Large
            button.Text = "Quotes"
            button.Value = "reports.quotes"
            button.ImageUrlLarge = "~/IMAGES/Master/accountant_2_report_32x32.png"
            button.BorderWidth = New System.Web.UI.WebControls.Unit(10.0R, System.Web.UI.WebControls.UnitType.Pixel)
            button.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
            button.BorderColor = System.Drawing.Color.Transparent
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 22614, 202, False})
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control110() As RibbonBarButton
            Dim button As New RibbonBarButton()
            button.ApplyStyleSheetSkin(Me.Page)
            button.Size = RibbonBarItemSize.Large
            button.Text = "Service Orders"
            button.Value = "reports.serviceorders"
            button.ImageUrlLarge = "~/IMAGES/Master/property_sheet_report_32x32.png"
            button.BorderWidth = New System.Web.UI.WebControls.Unit(10.0R, System.Web.UI.WebControls.UnitType.Pixel)
            button.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
            button.BorderColor = System.Drawing.Color.Transparent
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 22826, 219, False})
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control111() As RibbonBarButton
            Dim button As New RibbonBarButton()
            button.ApplyStyleSheetSkin(Me.Page)
            button.Size = RibbonBarItemSize.Large
            button.Text = "Projects"
            button.Value = "reports.projectscontracts"
            button.ImageUrlLarge = "~/IMAGES/Master/prepare_report_32x32.png"
            button.BorderWidth = New System.Web.UI.WebControls.Unit(10.0R, System.Web.UI.WebControls.UnitType.Pixel)
            button.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
            button.BorderColor = System.Drawing.Color.Transparent
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 23055, 210, False})
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control112() As RibbonBarButton
            Dim button As New RibbonBarButton()
            button.ApplyStyleSheetSkin(Me.Page)
            button.Size = RibbonBarItemSize.Large
            button.Text = "Expenses "
            button.Value = "reports.expenses"
            button.ImageUrlLarge = "~/IMAGES/Master/record_expense_report_32x32.png"
            button.BorderWidth = New System.Web.UI.WebControls.Unit(10.0R, System.Web.UI.WebControls.UnitType.Pixel)
            button.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
            button.BorderColor = System.Drawing.Color.Transparent
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 23275, 209, False})
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control113() As RibbonBarButton
            Dim button As New RibbonBarButton()
            button.ApplyStyleSheetSkin(Me.Page)
            button.Size = RibbonBarItemSize.Large
            button.Text = "Invoices"
            button.Value = "reports.invoices"
            button.ImageUrlLarge = "~/IMAGES/Master/invoice_report_32x32.png"
            button.BorderWidth = New System.Web.UI.WebControls.Unit(10.0R, System.Web.UI.WebControls.UnitType.Pixel)
            button.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
            button.BorderColor = System.Drawing.Color.Transparent
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 23494, 201, False})
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control114() As RibbonBarButton
            Dim button As New RibbonBarButton()
            button.ApplyStyleSheetSkin(Me.Page)
            button.Size = RibbonBarItemSize.Large
            button.Text = "Invoices Detail"
            button.Value = "reports.invoicesdetail"
            button.ImageUrlLarge = "~/IMAGES/Master/invoice_2_32x32.png"
            button.BorderWidth = New System.Web.UI.WebControls.Unit(10.0R, System.Web.UI.WebControls.UnitType.Pixel)
            button.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
            button.BorderColor = System.Drawing.Color.Transparent
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 23705, 209, False})
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control115() As RibbonBarButton
            Dim button As New RibbonBarButton()
            button.ApplyStyleSheetSkin(Me.Page)
            button.Size = RibbonBarItemSize.Large
            button.Text = "Payments"
            button.Value = "reports.payments"
            button.ImageUrlLarge = "~/IMAGES/Master/pay_bills_2_report_32x32.png"
            button.BorderWidth = New System.Web.UI.WebControls.Unit(10.0R, System.Web.UI.WebControls.UnitType.Pixel)
            button.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
            button.BorderColor = System.Drawing.Color.Transparent
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 23924, 205, False})
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control116() As RibbonBarButton
            Dim button As New RibbonBarButton()
            button.ApplyStyleSheetSkin(Me.Page)
            button.Size = RibbonBarItemSize.Large
            button.Text = "Products"
            button.Value = "reports.productspricing"
            button.ImageUrlLarge = "~/IMAGES/Master/inventory_report_32x32.png"
            button.BorderWidth = New System.Web.UI.WebControls.Unit(10.0R, System.Web.UI.WebControls.UnitType.Pixel)
            button.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
            button.BorderColor = System.Drawing.Color.Transparent
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 24139, 210, False})
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control105(ByVal __ctrl As RibbonBarItemCollection)
            Dim firstButton As RibbonBarButton = __BuildControl__control106()
            __ctrl.Add(firstButton)
            Dim paymentsButton, productsButton As RibbonBarButton
            Dim secondButton As RibbonBarButton = __BuildControl__control107()
            __ctrl.Add(secondButton)
            Dim salesOppsButton As RibbonBarButton = __BuildControl__control108()
            __ctrl.Add(salesOppsButton)
            Dim quotesButton As RibbonBarButton = __BuildControl__control109()
            __ctrl.Add(quotesButton)
            Dim serviceOrdersButton As RibbonBarButton = __BuildControl__control110()
            __ctrl.Add(serviceOrdersButton)
            Dim projectsButton As RibbonBarButton = __BuildControl__control111()
            __ctrl.Add(projectsButton)
            Dim expensesButton As RibbonBarButton = __BuildControl__control112()
            __ctrl.Add(expensesButton)
            Dim invoicesButton As RibbonBarButton = __BuildControl__control113()
            __ctrl.Add(invoicesButton)
            Dim invoicesDetailButton As RibbonBarButton = __BuildControl__control114()
            __ctrl.Add(invoicesDetailButton)
            paymentsButton = __BuildControl__control115()
            __ctrl.Add(paymentsButton)
            productsButton = __BuildControl__control116()
            __ctrl.Add(productsButton)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRibbonBarGroupReports() As RibbonBarGroup
            Dim group As New RibbonBarGroup()
            RibbonBarGroupReports = group
            group.ApplyStyleSheetSkin(Me.Page)
            group.ID = "RibbonBarGroupReports"
            group.Value = "reports"
            group.Text = "Reports"
            __BuildControl__control105(group.Items)
            Me.__PageInspector_SetTraceData(New Object() {group, Nothing, 21828, 2571, False})
            Return group
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control104(ByVal __ctrl As RibbonBarGroupCollection)
            Dim group As RibbonBarGroup = __BuildControlRibbonBarGroupReports()
            __ctrl.Add(group)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRibbonBarReports() As RibbonBarTab
            Dim tab As New RibbonBarTab()
            RibbonBarReports = tab
            tab.ApplyStyleSheetSkin(Me.Page)
            tab.ID = "RibbonBarReports"
            tab.Value = "reports"
            tab.Text = "Reports"
            __BuildControl__control104(tab.Groups)
            Me.__PageInspector_SetTraceData(New Object() {tab, Nothing, 21730, 2699, False})
            Return tab
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control121() As RibbonBarMenuItem
            Dim menuItem As New RibbonBarMenuItem()
            menuItem.ApplyStyleSheetSkin(Me.Page)
            menuItem.Text = "Contact Types"
            menuItem.Value = "contacts.types"
            Me.__PageInspector_SetTraceData(New Object() {menuItem, Nothing, 24870, 73, False})
            Return menuItem
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control122() As RibbonBarMenuItem
            Dim menuItem As New RibbonBarMenuItem()
            menuItem.ApplyStyleSheetSkin(Me.Page)
            menuItem.Text = "Contact Sources"
            menuItem.Value = "contacts.sources"
            Me.__PageInspector_SetTraceData(New Object() {menuItem, Nothing, 24955, 77, False})
            Return menuItem
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control123() As RibbonBarMenuItem
            Dim menuItem As New RibbonBarMenuItem()
            menuItem.ApplyStyleSheetSkin(Me.Page)
            menuItem.Text = "Contact Territories"
            menuItem.Value = "contacts.territories"
            Me.__PageInspector_SetTraceData(New Object() {menuItem, Nothing, 25044, 85, False})
            Return menuItem
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control124() As RibbonBarMenuItem
            Dim menuItem As New RibbonBarMenuItem()
            menuItem.ApplyStyleSheetSkin(Me.Page)
            menuItem.Text = "Contact Group/Category Codes"
            menuItem.Value = "contacts.group"
            Me.__PageInspector_SetTraceData(New Object() {menuItem, Nothing, 25141, 88, False})
            Return menuItem
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control125() As RibbonBarMenuItem
            Dim menuItem As New RibbonBarMenuItem()
            menuItem.ApplyStyleSheetSkin(Me.Page)
            menuItem.Text = "Contact Associate Types"
            menuItem.Value = "contacts.associate"
            Me.__PageInspector_SetTraceData(New Object() {menuItem, Nothing, 25241, 87, False})
            Return menuItem
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control126() As RibbonBarMenuItem
            Dim menuItem As New RibbonBarMenuItem()
            menuItem.ApplyStyleSheetSkin(Me.Page)
            menuItem.Text = "Mailing Codes"
            menuItem.Value = "contacts.mailing"
            Me.__PageInspector_SetTraceData(New Object() {menuItem, Nothing, 25340, 75, False})
            Return menuItem
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control127() As RibbonBarMenuItem
            Dim menuItem As New RibbonBarMenuItem()
            menuItem.ApplyStyleSheetSkin(Me.Page)
            menuItem.Text = "States"
            menuItem.Value = "contacts.states"
            Me.__PageInspector_SetTraceData(New Object() {menuItem, Nothing, 25427, 67, False})
            Return menuItem
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control128() As RibbonBarMenuItem
            Dim menuItem As New RibbonBarMenuItem()
            menuItem.ApplyStyleSheetSkin(Me.Page)
            menuItem.Text = "Countries"
            menuItem.Value = "contacts.countries"
            Me.__PageInspector_SetTraceData(New Object() {menuItem, Nothing, 25506, 73, False})
            Return menuItem
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control129() As RibbonBarMenuItem
            Dim menuItem As New RibbonBarMenuItem()
            menuItem.ApplyStyleSheetSkin(Me.Page)
            menuItem.Text = "Zip Codes"
            menuItem.Value = "contacts.zip"
            Me.__PageInspector_SetTraceData(New Object() {menuItem, Nothing, 25591, 67, False})
            Return menuItem
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control120(ByVal __ctrl As RibbonBarMenuItemCollection)
            Dim typesItem As RibbonBarMenuItem = __BuildControl__control121()
            __ctrl.Add(typesItem)
            Dim sourcesItem As RibbonBarMenuItem = __BuildControl__control122()
            __ctrl.Add(sourcesItem)
            Dim territoriesItem As RibbonBarMenuItem = __BuildControl__control123()
            __ctrl.Add(territoriesItem)
            Dim groupItem As RibbonBarMenuItem = __BuildControl__control124()
            __ctrl.Add(groupItem)
            Dim associateItem As RibbonBarMenuItem = __BuildControl__control125()
            __ctrl.Add(associateItem)
            Dim mailingItem As RibbonBarMenuItem = __BuildControl__control126()
            __ctrl.Add(mailingItem)
            Dim statesItem As RibbonBarMenuItem = __BuildControl__control127()
            __ctrl.Add(statesItem)
            Dim countriesItem As RibbonBarMenuItem = __BuildControl__control128()
            __ctrl.Add(countriesItem)
            Dim zipItem As RibbonBarMenuItem = __BuildControl__control129()
            __ctrl.Add(zipItem)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control119() As RibbonBarMenu
            Dim menu As New RibbonBarMenu()
            menu.ApplyStyleSheetSkin(Me.Page)
            menu.Size = RibbonBarItemSize.Large
            menu.Text = "Contacts"
            menu.ImageUrlLarge = "~/IMAGES/Master/contact_edit_32x32.png"
            menu.BorderWidth = New System.Web.UI.WebControls.Unit(10.0R, System.Web.UI.WebControls.UnitType.Pixel)
            menu.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
            menu.BorderColor = System.Drawing.Color.Transparent
            __BuildControl__control120(menu.Items)
            Me.__PageInspector_SetTraceData(New Object() {menu, Nothing, 24670, 1041, False})
            Return menu
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control132() As RibbonBarMenuItem
            Dim menuItem As New RibbonBarMenuItem()
            menuItem.ApplyStyleSheetSkin(Me.Page)
            menuItem.Text = "Activity/Service Types"
            menuItem.Value = "activity.types"
            Me.__PageInspector_SetTraceData(New Object() {menuItem, Nothing, 25926, 82, False})
            Return menuItem
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control133() As RibbonBarMenuItem
            Dim menuItem As New RibbonBarMenuItem()
            menuItem.ApplyStyleSheetSkin(Me.Page)
            menuItem.Text = "Activity/Service Status"
            menuItem.Value = "activity.status"
            Me.__PageInspector_SetTraceData(New Object() {menuItem, Nothing, 26020, 84, False})
            Return menuItem
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control131(ByVal __ctrl As RibbonBarMenuItemCollection)
            Dim typesItem As RibbonBarMenuItem = __BuildControl__control132()
            __ctrl.Add(typesItem)
            Dim statusItem As RibbonBarMenuItem = __BuildControl__control133()
            __ctrl.Add(statusItem)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control130() As RibbonBarMenu
            Dim menu As New RibbonBarMenu()
            menu.ApplyStyleSheetSkin(Me.Page)
            menu.Size = RibbonBarItemSize.Large
            menu.Text = "Activity/Service"
            menu.ImageUrlLarge = "~/IMAGES/Master/task_edit_32x32.png"
            menu.BorderWidth = New System.Web.UI.WebControls.Unit(10.0R, System.Web.UI.WebControls.UnitType.Pixel)
            menu.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
            menu.BorderColor = System.Drawing.Color.Transparent
            __BuildControl__control131(menu.Items)
            Me.__PageInspector_SetTraceData(New Object() {menu, Nothing, 25721, 436, False})
            Return menu
        End Function

    End Class
End Namespace
