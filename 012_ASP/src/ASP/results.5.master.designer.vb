Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Namespace ASP
    Partial Public Class results_master
        Inherits Global.Results

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control136() As RibbonBarMenuItem
            Dim item As New RibbonBarMenuItem()
            item.ApplyStyleSheetSkin(Me.Page)
            item.Text = "Sales Opportunity Types"
            item.Value = "sales.types"
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = item
            traceData(1) = Nothing
            traceData(2) = 26377
            traceData(3) = 80
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control137() As RibbonBarMenuItem
            Dim item As New RibbonBarMenuItem()
            item.ApplyStyleSheetSkin(Me.Page)
            item.Text = "Sales Opportunity Status"
            item.Value = "sales.status"
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = item
            traceData(1) = Nothing
            traceData(2) = 26469
            traceData(3) = 82
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control138() As RibbonBarMenuItem
            Dim item As New RibbonBarMenuItem()
            item.ApplyStyleSheetSkin(Me.Page)
            item.Text = "Sales Opportunity Stage"
            item.Value = "sales.stage"
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = item
            traceData(1) = Nothing
            traceData(2) = 26563
            traceData(3) = 80
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control139() As RibbonBarMenuItem
            Dim item As New RibbonBarMenuItem()
            item.ApplyStyleSheetSkin(Me.Page)
            item.Text = "Quotes Status"
            item.Value = "sales.qoutesstatus"
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = item
            traceData(1) = Nothing
            traceData(2) = 26655
            traceData(3) = 77
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control140() As RibbonBarMenuItem
            Dim item As New RibbonBarMenuItem()
            item.ApplyStyleSheetSkin(Me.Page)
            item.Text = "Document Types"
            item.Value = "sales.documenttypes"
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = item
            traceData(1) = Nothing
            traceData(2) = 26744
            traceData(3) = 79
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control135(ByVal items As RibbonBarMenuItemCollection)
            Dim opportunityTypes As RibbonBarMenuItem = __BuildControl__control136()
            items.Add(opportunityTypes)
            Dim opportunityStatus As RibbonBarMenuItem = __BuildControl__control137()
            items.Add(opportunityStatus)
            Dim opportunityStage As RibbonBarMenuItem = __BuildControl__control138()
            items.Add(opportunityStage)
            Dim quotesStatus As RibbonBarMenuItem = __BuildControl__control139()
            items.Add(quotesStatus)
            Dim documentTypes As RibbonBarMenuItem = __BuildControl__control140()
            items.Add(documentTypes)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control134() As RibbonBarMenu
            Dim menu As New RibbonBarMenu()
            menu.ApplyStyleSheetSkin(Me.Page)
            menu.Size = RibbonBarItemSize.Large
            menu.Text = "Sales & Marketing"
            menu.ImageUrlLarge = "~/IMAGES/Master/customer_edit_32x32.png"
            Dim borderedMenu As RibbonBarMenu = menu
            Dim borderWidth As New Unit(10.0R, UnitType.Pixel)
            borderedMenu.BorderWidth = borderWidth
            menu.BorderStyle = BorderStyle.Ridge
            menu.BorderColor = System.Drawing.Color.Transparent
            __BuildControl__control135(menu.Items)
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = menu
            traceData(1) = Nothing
            traceData(2) = 26167
            traceData(3) = 709
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return menu
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control143() As RibbonBarMenuItem
            Dim item As New RibbonBarMenuItem()
            item.ApplyStyleSheetSkin(Me.Page)
            item.Text = "Project Types"
            item.Value = "project.types"
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = item
            traceData(1) = Nothing
            traceData(2) = 27092
            traceData(3) = 72
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control144() As RibbonBarMenuItem
            Dim item As New RibbonBarMenuItem()
            item.ApplyStyleSheetSkin(Me.Page)
            item.Text = "Project Status"
            item.Value = "project.status"
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = item
            traceData(1) = Nothing
            traceData(2) = 27176
            traceData(3) = 74
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control145() As RibbonBarMenuItem
            Dim item As New RibbonBarMenuItem()
            item.ApplyStyleSheetSkin(Me.Page)
            item.Text = "Project Stage"
            item.Value = "project.stage"
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = item
            traceData(1) = Nothing
            traceData(2) = 27262
            traceData(3) = 72
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control142(ByVal items As RibbonBarMenuItemCollection)
            Dim projectTypes As RibbonBarMenuItem = __BuildControl__control143()
            items.Add(projectTypes)
            Dim projectStatus As RibbonBarMenuItem = __BuildControl__control144()
            items.Add(projectStatus)
            Dim projectStage As RibbonBarMenuItem = __BuildControl__control145()
            items.Add(projectStage)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control141() As RibbonBarMenu
            Dim menu As New RibbonBarMenu()
            menu.ApplyStyleSheetSkin(Me.Page)
            menu.Size = RibbonBarItemSize.Large
            menu.Text = "Services & Projects"
            menu.ImageUrlLarge = "~/IMAGES/Master/prepare_32x32.png"
            Dim borderedMenu As RibbonBarMenu = menu
            Dim borderWidth As New Unit(10.0R, UnitType.Pixel)
            borderedMenu.BorderWidth = borderWidth
            menu.BorderStyle = BorderStyle.Ridge
            menu.BorderColor = System.Drawing.Color.Transparent
            __BuildControl__control142(menu.Items)
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = menu
            traceData(1) = Nothing
            traceData(2) = 26886
            traceData(3) = 501
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return menu
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control148() As RibbonBarMenuItem
            Dim item As New RibbonBarMenuItem()
            item.ApplyStyleSheetSkin(Me.Page)
            item.Text = "Invoice Terms"
            item.Value = "finances.invoiceterms"
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = item
            traceData(1) = Nothing
            traceData(2) = 27596
            traceData(3) = 80
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control149() As RibbonBarMenuItem
            Dim item As New RibbonBarMenuItem()
            item.ApplyStyleSheetSkin(Me.Page)
            item.Text = "Payment Types"
            item.Value = "finances.paymenttypes"
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = item
            traceData(1) = Nothing
            traceData(2) = 27688
            traceData(3) = 80
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control150() As RibbonBarMenuItem
            Dim item As New RibbonBarMenuItem()
            item.ApplyStyleSheetSkin(Me.Page)
            item.Text = "Product Lines"
            item.Value = "finances.lines"
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = item
            traceData(1) = Nothing
            traceData(2) = 27780
            traceData(3) = 73
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control151() As RibbonBarMenuItem
            Dim item As New RibbonBarMenuItem()
            item.ApplyStyleSheetSkin(Me.Page)
            item.Text = "Product Locations"
            item.Value = "finances.locations"
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = item
            traceData(1) = Nothing
            traceData(2) = 27865
            traceData(3) = 81
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control152() As RibbonBarMenuItem
            Dim item As New RibbonBarMenuItem()
            item.ApplyStyleSheetSkin(Me.Page)
            item.Text = "Expense Categories"
            item.Value = "finances.categories"
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = item
            traceData(1) = Nothing
            traceData(2) = 27958
            traceData(3) = 83
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control153() As RibbonBarMenuItem
            Dim item As New RibbonBarMenuItem()
            item.ApplyStyleSheetSkin(Me.Page)
            item.Text = "Expense Types"
            item.Value = "finances.types"
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = item
            traceData(1) = Nothing
            traceData(2) = 28053
            traceData(3) = 73
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control154() As RibbonBarMenuItem
            Dim item As New RibbonBarMenuItem()
            item.ApplyStyleSheetSkin(Me.Page)
            item.Text = "Wage Types"
            item.Value = "finances.wagetypes"
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = item
            traceData(1) = Nothing
            traceData(2) = 28138
            traceData(3) = 74
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control147(ByVal items As RibbonBarMenuItemCollection)
            Dim invoiceTerms As RibbonBarMenuItem = __BuildControl__control148()
            items.Add(invoiceTerms)
            Dim paymentTypes As RibbonBarMenuItem = __BuildControl__control149()
            items.Add(paymentTypes)
            Dim productLines As RibbonBarMenuItem = __BuildControl__control150()
            items.Add(productLines)
            Dim productLocations As RibbonBarMenuItem = __BuildControl__control151()
            items.Add(productLocations)
            Dim expenseCategories As RibbonBarMenuItem = __BuildControl__control152()
            items.Add(expenseCategories)
            Dim expenseTypes As RibbonBarMenuItem = __BuildControl__control153()
            items.Add(expenseTypes)
            Dim wageTypes As RibbonBarMenuItem = __BuildControl__control154()
            items.Add(wageTypes)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control146() As RibbonBarMenu
            Dim menu As New RibbonBarMenu()
            menu.ApplyStyleSheetSkin(Me.Page)
            menu.Size = RibbonBarItemSize.Large
            menu.Text = "Finances"
            menu.ImageUrlLarge = "~/IMAGES/Master/check_write_32x32.png"
            Dim borderedMenu As RibbonBarMenu = menu
            Dim borderWidth As New Unit(10.0R, UnitType.Pixel)
            borderedMenu.BorderWidth = borderWidth
            menu.BorderStyle = BorderStyle.Ridge
            menu.BorderColor = System.Drawing.Color.Transparent
            __BuildControl__control147(menu.Items)
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = menu
            traceData(1) = Nothing
            traceData(2) = 27397
            traceData(3) = 868
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return menu
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control118(ByVal items As RibbonBarItemCollection)
            Dim firstMenu As RibbonBarMenu = __BuildControl__control119()
            items.Add(firstMenu)
            Dim secondMenu As RibbonBarMenu = __BuildControl__control130()
            items.Add(secondMenu)
            Dim salesMenu As RibbonBarMenu = __BuildControl__control134()
            items.Add(salesMenu)
            Dim projectsMenu As RibbonBarMenu = __BuildControl__control141()
            items.Add(projectsMenu)
            Dim financesMenu As RibbonBarMenu = __BuildControl__control146()
            items.Add(financesMenu)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRibbonBarGroupLookupTable() As RibbonBarGroup
            Dim group As New RibbonBarGroup()
            RibbonBarGroupLookupTable = group
            group.ApplyStyleSheetSkin(Me.Page)
            group.ID = "RibbonBarGroupLookupTable"
            group.Value = "setup"
            group.Text = "Lookup Table Maintenance"
            __BuildControl__control118(group.Items)
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = group
            traceData(1) = Nothing
            traceData(2) = 24528
            traceData(3) = 3787
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return group
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control156() As RibbonBarButton
            Dim button As New RibbonBarButton()
            button.ApplyStyleSheetSkin(Me.Page)
            button.Size = RibbonBarItemSize.Large
            button.Text = "Maintain"
            button.Value = "processes.maintain"
            button.ImageUrlLarge = "~/IMAGES/Master/progress_32x32.png"
            Dim borderedButton As RibbonBarButton = button
            Dim borderWidth As New Unit(10.0R, UnitType.Pixel)
            borderedButton.BorderWidth = borderWidth
            button.BorderStyle = BorderStyle.Ridge
            button.BorderColor = System.Drawing.Color.Transparent
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = button
            traceData(1) = Nothing
            traceData(2) = 28495
            traceData(3) = 197
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control155(ByVal items As RibbonBarItemCollection)
            Dim maintainButton As RibbonBarButton = __BuildControl__control156()
            items.Add(maintainButton)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRibbonBarGroupProcess() As RibbonBarGroup
            Dim group As New RibbonBarGroup()
            RibbonBarGroupProcess = group
            group.ApplyStyleSheetSkin(Me.Page)
            group.ID = "RibbonBarGroupProcess"
            group.Text = "Processes"
            Dim borderedGroup As RibbonBarGroup = group
            Dim borderWidth As New Unit(10.0R, UnitType.Pixel)
            borderedGroup.BorderWidth = borderWidth
            group.BorderStyle = BorderStyle.Ridge
            group.BorderColor = System.Drawing.Color.Transparent
            __BuildControl__control155(group.Items)
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = group
            traceData(1) = Nothing
            traceData(2) = 28323
            traceData(3) = 419
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return group
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control158() As RibbonBarButton
            Dim button As New RibbonBarButton()
            button.ApplyStyleSheetSkin(Me.Page)
            button.Size = RibbonBarItemSize.Large
            button.Text = "Users"
            button.Value = "security.users"
            button.ImageUrlLarge = "~/IMAGES/Master/user1_edit_32x32.png"
            Dim borderedButton As RibbonBarButton = button
            Dim borderWidth As New Unit(10.0R, UnitType.Pixel)
            borderedButton.BorderWidth = borderWidth
            button.BorderStyle = BorderStyle.Ridge
            button.BorderColor = System.Drawing.Color.Transparent
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = button
            traceData(1) = Nothing
            traceData(2) = 28876
            traceData(3) = 192
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control157(ByVal items As RibbonBarItemCollection)
            Dim usersButton As RibbonBarButton = __BuildControl__control158()
            items.Add(usersButton)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRibbonBarGroupSeurity() As RibbonBarGroup
            Dim group As New RibbonBarGroup()
            RibbonBarGroupSeurity = group
            group.ApplyStyleSheetSkin(Me.Page)
            group.ID = "RibbonBarGroupSeurity"
            group.Value = "security"
            group.Text = "Security"
            __BuildControl__control157(group.Items)
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = group
            traceData(1) = Nothing
            traceData(2) = 28750
            traceData(3) = 576
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return group
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control160() As RibbonBarButton
            Dim button As New RibbonBarButton()
            button.ApplyStyleSheetSkin(Me.Page)
            button.Size = RibbonBarItemSize.Large
            button.Text = "Maintain"
            button.Value = "geocode.maintain"
            button.ImageUrlLarge = "~/IMAGES/Maps/red-dot.png"
            Dim borderedButton As RibbonBarButton = button
            Dim borderWidth As New Unit(10.0R, UnitType.Pixel)
            borderedButton.BorderWidth = borderWidth
            button.BorderStyle = BorderStyle.Ridge
            button.BorderColor = System.Drawing.Color.Transparent
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = button
            traceData(1) = Nothing
            traceData(2) = 29553
            traceData(3) = 186
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control159(ByVal items As RibbonBarItemCollection)
            Dim maintainButton As RibbonBarButton = __BuildControl__control160()
            items.Add(maintainButton)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRibbonBarGroupGeocode() As RibbonBarGroup
            Dim group As New RibbonBarGroup()
            RibbonBarGroupGeocode = group
            group.ApplyStyleSheetSkin(Me.Page)
            group.ID = "RibbonBarGroupGeocode"
            group.Value = "geocode"
            group.Text = "Geocode"
            Dim borderedGroup As RibbonBarGroup = group
            Dim borderWidth As New Unit(10.0R, UnitType.Pixel)
            borderedGroup.BorderWidth = borderWidth
            group.BorderStyle = BorderStyle.Ridge
            group.BorderColor = System.Drawing.Color.Transparent
            group.Visible = True
            __BuildControl__control159(group.Items)
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = group
            traceData(1) = Nothing
            traceData(2) = 29352
            traceData(3) = 437
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return group
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control117(ByVal groups As RibbonBarGroupCollection)
            Dim lookupGroup As RibbonBarGroup = __BuildControlRibbonBarGroupLookupTable()
            groups.Add(lookupGroup)
            Dim processGroup As RibbonBarGroup = __BuildControlRibbonBarGroupProcess()
            groups.Add(processGroup)
            Dim securityGroup As RibbonBarGroup = __BuildControlRibbonBarGroupSeurity()
            groups.Add(securityGroup)
            Dim geocodeGroup As RibbonBarGroup = __BuildControlRibbonBarGroupGeocode()
            groups.Add(geocodeGroup)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRibbonBarSetup() As RibbonBarTab
            Dim tab As New RibbonBarTab()
            RibbonBarSetup = tab
            tab.ApplyStyleSheetSkin(Me.Page)
            tab.ID = "RibbonBarSetup"
            tab.Value = "setup"
            tab.Text = "Setup"
            __BuildControl__control117(tab.Groups)
            Dim master As results_master = Me
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = tab
            traceData(1) = Nothing
            traceData(2) = 24436
            traceData(3) = 5383
            traceData(4) = False
            master.__PageInspector_SetTraceData(traceData)
            Return tab
        End Function
    End Class
End Namespace
