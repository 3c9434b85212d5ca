Namespace ASP
Partial Public Class results_master
    Inherits Global.Results

    '''<summary>
    '''Control __BuildControlRibbonBarGroupInvoices.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlRibbonBarGroupInvoices() As Global.Telerik.Web.UI.RibbonBarGroup
        Dim __ctrl As Global.Telerik.Web.UI.RibbonBarGroup

        __ctrl = New Global.Telerik.Web.UI.RibbonBarGroup

        Me.RibbonBarGroupInvoices = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        Me.RibbonBarGroupInvoices.ID = "RibbonBarGroupInvoices"

        Me.RibbonBarGroupInvoices.Value = "invoices"

        Me.RibbonBarGroupInvoices.Text = "Invoices"

        Me.__BuildControl__control86(Me.RibbonBarGroupInvoices.Items)
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 18034, 778, False)
        Return __ctrl
    End Function

    '''<summary>
    '''Control __BuildControl__control86.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildControl__control86(ByVal __ctrl As Global.Telerik.Web.UI.RibbonBarItemCollection)
        Dim __ctrlItem As Global.Telerik.Web.UI.RibbonBarButton

        __ctrlItem = Me.__BuildControl__control87

        __ctrl.Add(__ctrlItem)

        __ctrlItem = Me.__BuildControl__control88

        __ctrl.Add(__ctrlItem)

        __ctrlItem = Me.__BuildControl__control89

        __ctrl.Add(__ctrlItem)
    End Sub

    '''<summary>
    '''Control __BuildControl__control88.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control88() As Global.Telerik.Web.UI.RibbonBarButton
        Dim __ctrl As Global.Telerik.Web.UI.RibbonBarButton

        __ctrl = New Global.Telerik.Web.UI.RibbonBarButton

        __ctrl.ApplyStyleSheetSkin(Me.Page)

        __ctrl.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large

        __ctrl.Text = "Add"

        __ctrl.Value = "invoices.add"

        __ctrl.ImageUrlLarge = "~/IMAGES/Master/invoice_2_add_32x32.png"

        __ctrl.BorderWidth = New System.Web.UI.WebControls.Unit(10.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        __ctrl.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 18361, 191, False)
        Return __ctrl
    End Function

    '''<summary>
    '''Control __BuildControl__control89.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control89() As Global.Telerik.Web.UI.RibbonBarButton
        Dim __ctrl As Global.Telerik.Web.UI.RibbonBarButton

        __ctrl = New Global.Telerik.Web.UI.RibbonBarButton

        __ctrl.ApplyStyleSheetSkin(Me.Page)

        __ctrl.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large

        __ctrl.Text = "Reports"

        __ctrl.Value = "reports.invoices"

        __ctrl.ImageUrlLarge = "~/IMAGES/Master/invoice_report_32x32.png"

        __ctrl.BorderWidth = New System.Web.UI.WebControls.Unit(10.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        __ctrl.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 18562, 200, False)
        Return __ctrl
    End Function

    '''<summary>
    '''Control __BuildControlRibbonBarGroupPayments.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlRibbonBarGroupPayments() As Global.Telerik.Web.UI.RibbonBarGroup
        Dim __ctrl As Global.Telerik.Web.UI.RibbonBarGroup

        __ctrl = New Global.Telerik.Web.UI.RibbonBarGroup

        Me.RibbonBarGroupPayments = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        Me.RibbonBarGroupPayments.ID = "RibbonBarGroupPayments"

        Me.RibbonBarGroupPayments.Value = "payments"

        Me.RibbonBarGroupPayments.Text = "Payments"

        Me.__BuildControl__control90(Me.RibbonBarGroupPayments.Items)
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 18820, 788, False)
        Return __ctrl
    End Function

    '''<summary>
    '''Control __BuildControl__control90.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildControl__control90(ByVal __ctrl As Global.Telerik.Web.UI.RibbonBarItemCollection)
        Dim __ctrlItem As Global.Telerik.Web.UI.RibbonBarButton

        __ctrlItem = Me.__BuildControl__control91

        __ctrl.Add(__ctrlItem)

        __ctrlItem = Me.__BuildControl__control92

        __ctrl.Add(__ctrlItem)

        __ctrlItem = Me.__BuildControl__control93

        __ctrl.Add(__ctrlItem)
    End Sub

    '''<summary>
    '''Control __BuildControl__control91.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control91() As Global.Telerik.Web.UI.RibbonBarButton
        Dim __ctrl As Global.Telerik.Web.UI.RibbonBarButton

        __ctrl = New Global.Telerik.Web.UI.RibbonBarButton

        __ctrl.ApplyStyleSheetSkin(Me.Page)

        __ctrl.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large

        __ctrl.Text = "Manage"

        __ctrl.Value = "payments.manage"

        __ctrl.ImageUrlLarge = "~/IMAGES/Master/pay_bills_2_32x32.png"

        __ctrl.BorderWidth = New System.Web.UI.WebControls.Unit(10.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        __ctrl.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 18946, 195, False)
        Return __ctrl
    End Function

    '''<summary>
    '''Control __BuildControl__control92.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control92() As Global.Telerik.Web.UI.RibbonBarButton
        Dim __ctrl As Global.Telerik.Web.UI.RibbonBarButton

        __ctrl = New Global.Telerik.Web.UI.RibbonBarButton

        __ctrl.ApplyStyleSheetSkin(Me.Page)

        __ctrl.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large

        __ctrl.Text = "Add"

        __ctrl.Value = "payments.add"

        __ctrl.ImageUrlLarge = "~/IMAGES/Master/pay_bills_2_add_32x32.png"

        __ctrl.BorderWidth = New System.Web.UI.WebControls.Unit(10.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        __ctrl.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 19151, 193, False)
        Return __ctrl
    End Function

    '''<summary>
    '''Control __BuildControl__control93.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control93() As Global.Telerik.Web.UI.RibbonBarButton
        Dim __ctrl As Global.Telerik.Web.UI.RibbonBarButton

        __ctrl = New Global.Telerik.Web.UI.RibbonBarButton

        __ctrl.ApplyStyleSheetSkin(Me.Page)

        __ctrl.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large

        __ctrl.Text = "Reports"

        __ctrl.Value = "reports.payments"

        __ctrl.ImageUrlLarge = "~/IMAGES/Master/pay_bills_2_report_32x32.png"

        __ctrl.BorderWidth = New System.Web.UI.WebControls.Unit(10.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        __ctrl.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 19354, 204, False)
        Return __ctrl
    End Function

    '''<summary>
    '''Control __BuildControlRibbonBarGroupPurchaseOrders.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlRibbonBarGroupPurchaseOrders() As Global.Telerik.Web.UI.RibbonBarGroup
        Dim __ctrl As Global.Telerik.Web.UI.RibbonBarGroup

        __ctrl = New Global.Telerik.Web.UI.RibbonBarGroup

        Me.RibbonBarGroupPurchaseOrders = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        Me.RibbonBarGroupPurchaseOrders.ID = "RibbonBarGroupPurchaseOrders"

        Me.RibbonBarGroupPurchaseOrders.Value = "purchaseorders"

        Me.RibbonBarGroupPurchaseOrders.Text = "Purchase Orders"

        Me.__BuildControl__control94(Me.RibbonBarGroupPurchaseOrders.Items)
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 19616, 437, False)
        Return __ctrl
    End Function

    '''<summary>
    '''Control __BuildControl__control94.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildControl__control94(ByVal __ctrl As Global.Telerik.Web.UI.RibbonBarItemCollection)
        Dim __ctrlItem As Global.Telerik.Web.UI.RibbonBarButton

        __ctrlItem = Me.__BuildControl__control95

        __ctrl.Add(__ctrlItem)

    End Sub

    '''<summary>
    '''Control __BuildControl__control95.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control95() As Global.Telerik.Web.UI.RibbonBarButton
        Dim __ctrl As Global.Telerik.Web.UI.RibbonBarButton

        __ctrl = New Global.Telerik.Web.UI.RibbonBarButton

        __ctrl.ApplyStyleSheetSkin(Me.Page)

        __ctrl.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large

        __ctrl.Text = "View"

        __ctrl.Value = "purchaseorders.view"

        __ctrl.ImageUrlLarge = "~/IMAGES/Master/purchase_order_32x32.png"

        __ctrl.BorderWidth = New System.Web.UI.WebControls.Unit(10.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        __ctrl.BorderColor = System.Drawing.Color.Transparent

        __ctrl.Width = New System.Web.UI.WebControls.Unit(80.0, System.Web.UI.WebControls.UnitType.Pixel)

        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("Style", "min-width: 80px;")
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 19763, 239, False)
        Return __ctrl
    End Function

    '''<summary>
    '''Control __BuildControlRibbonBarGroupProductsPricing.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlRibbonBarGroupProductsPricing() As Global.Telerik.Web.UI.RibbonBarGroup
        Dim __ctrl As Global.Telerik.Web.UI.RibbonBarGroup

        __ctrl = New Global.Telerik.Web.UI.RibbonBarGroup

        Me.RibbonBarGroupProductsPricing = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        Me.RibbonBarGroupProductsPricing.ID = "RibbonBarGroupProductsPricing"

        Me.RibbonBarGroupProductsPricing.Value = "productspricing"

        Me.RibbonBarGroupProductsPricing.Text = "Products"

        Me.__BuildControl__control96(Me.RibbonBarGroupProductsPricing.Items)
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 20061, 817, False)
        Return __ctrl
    End Function

    '''<summary>
    '''Control __BuildControl__control96.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildControl__control96(ByVal __ctrl As Global.Telerik.Web.UI.RibbonBarItemCollection)
        Dim __ctrlItem As Global.Telerik.Web.UI.RibbonBarButton

        __ctrlItem = Me.__BuildControl__control97

        __ctrl.Add(__ctrlItem)

        __ctrlItem = Me.__BuildControl__control98

        __ctrl.Add(__ctrlItem)

        __ctrlItem = Me.__BuildControl__control99

        __ctrl.Add(__ctrlItem)
    End Sub

    '''<summary>
    '''Control __BuildControl__control97.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control97() As Global.Telerik.Web.UI.RibbonBarButton
        Dim __ctrl As Global.Telerik.Web.UI.RibbonBarButton

        __ctrl = New Global.Telerik.Web.UI.RibbonBarButton

        __ctrl.ApplyStyleSheetSkin(Me.Page)

        __ctrl.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large

        __ctrl.Text = "Manage"

        __ctrl.Value = "productspricing.manage"

        __ctrl.ImageUrlLarge = "~/IMAGES/Master/inventory_32x32.png"

        __ctrl.BorderWidth = New System.Web.UI.WebControls.Unit(10.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        __ctrl.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 20201, 200, False)
        Return __ctrl
    End Function

    '''<summary>
    '''Control __BuildControl__control98.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control98() As Global.Telerik.Web.UI.RibbonBarButton
        Dim __ctrl As Global.Telerik.Web.UI.RibbonBarButton

        __ctrl = New Global.Telerik.Web.UI.RibbonBarButton

        __ctrl.ApplyStyleSheetSkin(Me.Page)

        __ctrl.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large

        __ctrl.Text = "Add"

        __ctrl.Value = "productspricing.add"

        __ctrl.ImageUrlLarge = "~/IMAGES/Master/inventory_add_32x32.png"

        __ctrl.BorderWidth = New System.Web.UI.WebControls.Unit(10.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        __ctrl.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 20411, 198, False)
        Return __ctrl
    End Function

    '''<summary>
    '''Control __BuildControl__control99.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control99() As Global.Telerik.Web.UI.RibbonBarButton
        Dim __ctrl As Global.Telerik.Web.UI.RibbonBarButton

        __ctrl = New Global.Telerik.Web.UI.RibbonBarButton

        __ctrl.ApplyStyleSheetSkin(Me.Page)

        __ctrl.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large

        __ctrl.Text = "Reports"

        __ctrl.Value = "reports.productspricing"

        __ctrl.ImageUrlLarge = "~/IMAGES/Master/inventory_report_32x32.png"

        __ctrl.BorderWidth = New System.Web.UI.WebControls.Unit(10.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        __ctrl.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 20619, 209, False)
        Return __ctrl
    End Function

    '''<summary>
    '''Control __BuildControlRibbonBarGroupFinanceExpenses.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlRibbonBarGroupFinanceExpenses() As Global.Telerik.Web.UI.RibbonBarGroup
        Dim __ctrl As Global.Telerik.Web.UI.RibbonBarGroup

        __ctrl = New Global.Telerik.Web.UI.RibbonBarGroup

        Me.RibbonBarGroupFinanceExpenses = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        Me.RibbonBarGroupFinanceExpenses.ID = "RibbonBarGroupFinanceExpenses"

        Me.RibbonBarGroupFinanceExpenses.Value = "expenses2"

        Me.RibbonBarGroupFinanceExpenses.Text = "Expenses"

        Me.__BuildControl__control100(Me.RibbonBarGroupFinanceExpenses.Items)
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 20886, 807, False)
        Return __ctrl
    End Function

    '''<summary>
    '''Control __BuildControl__control100.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildControl__control100(ByVal __ctrl As Global.Telerik.Web.UI.RibbonBarItemCollection)
        Dim __ctrlItem As Global.Telerik.Web.UI.RibbonBarButton

        __ctrlItem = Me.__BuildControl__control101

        __ctrl.Add(__ctrlItem)

        __ctrlItem = Me.__BuildControl__control102

        __ctrl.Add(__ctrlItem)

        __ctrlItem = Me.__BuildControl__control103

        __ctrl.Add(__ctrlItem)
    End Sub

    '''<summary>
    '''Control __BuildControl__control101.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control101() As Global.Telerik.Web.UI.RibbonBarButton
        Dim __ctrl As Global.Telerik.Web.UI.RibbonBarButton

        __ctrl = New Global.Telerik.Web.UI.RibbonBarButton

        __ctrl.ApplyStyleSheetSkin(Me.Page)

        __ctrl.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large

        __ctrl.Text = "Manage"

        __ctrl.Value = "expenses2.manage"

        __ctrl.ImageUrlLarge = "~/IMAGES/Master/record_expense_32x32.png"

        __ctrl.BorderWidth = New System.Web.UI.WebControls.Unit(10.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        __ctrl.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 21020, 199, False)
        Return __ctrl
    End Function

    '''<summary>
    '''Control __BuildControl__control102.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control102() As Global.Telerik.Web.UI.RibbonBarButton
        Dim __ctrl As Global.Telerik.Web.UI.RibbonBarButton

        __ctrl = New Global.Telerik.Web.UI.RibbonBarButton

        __ctrl.ApplyStyleSheetSkin(Me.Page)

        __ctrl.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large

        __ctrl.Text = "Add"

        __ctrl.Value = "expenses.add"

        __ctrl.ImageUrlLarge = "~/IMAGES/Master/record_expense_add_32x32.png"

        __ctrl.BorderWidth = New System.Web.UI.WebControls.Unit(10.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        __ctrl.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 21229, 196, False)
        Return __ctrl
    End Function

    '''<summary>
    '''Control __BuildControl__control103.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control103() As Global.Telerik.Web.UI.RibbonBarButton
        Dim __ctrl As Global.Telerik.Web.UI.RibbonBarButton

        __ctrl = New Global.Telerik.Web.UI.RibbonBarButton

        __ctrl.ApplyStyleSheetSkin(Me.Page)

        __ctrl.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large

        __ctrl.Text = "Reports"

        __ctrl.Value = "reports.expenses2"

        __ctrl.ImageUrlLarge = "~/IMAGES/Master/record_expense_report_32x32.png"

        __ctrl.BorderWidth = New System.Web.UI.WebControls.Unit(10.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        __ctrl.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 21435, 208, False)
        Return __ctrl
    End Function

    '''<summary>
    '''Control __BuildControlRibbonBarFinances.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlRibbonBarFinances() As Global.Telerik.Web.UI.RibbonBarTab
        Dim __ctrl As Global.Telerik.Web.UI.RibbonBarTab

        __ctrl = New Global.Telerik.Web.UI.RibbonBarTab

        Me.RibbonBarFinances = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        Me.RibbonBarFinances.ID = "RibbonBarFinances"

        Me.RibbonBarFinances.Value = "finances"

        Me.RibbonBarFinances.Text = "Finances"

        Me.__BuildControl__control85(Me.RibbonBarFinances.Groups)
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 17933, 3790, False)
        Return __ctrl
    End Function

    '''<summary>
    '''Control __BuildControl__control85.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildControl__control85(ByVal __ctrl As Global.Telerik.Web.UI.RibbonBarGroupCollection)
        Dim __ctrlItem As Global.Telerik.Web.UI.RibbonBarGroup

        __ctrlItem = Me.__BuildControlRibbonBarGroupInvoices

        __ctrl.Add(__ctrlItem)

        __ctrlItem = Me.__BuildControlRibbonBarGroupPayments

        __ctrl.Add(__ctrlItem)

        __ctrlItem = Me.__BuildControlRibbonBarGroupPurchaseOrders

        __ctrl.Add(__ctrlItem)

        __ctrlItem = Me.__BuildControlRibbonBarGroupProductsPricing

        __ctrl.Add(__ctrlItem)

        __ctrlItem = Me.__BuildControlRibbonBarGroupFinanceExpenses

        __ctrl.Add(__ctrlItem)

    End Sub

    '''<summary>
    '''Control __BuildControl__control106.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control106() As Global.Telerik.Web.UI.RibbonBarButton
        Dim __ctrl As Global.Telerik.Web.UI.RibbonBarButton

        __ctrl = New Global.Telerik.Web.UI.RibbonBarButton

        __ctrl.ApplyStyleSheetSkin(Me.Page)

        __ctrl.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large

        __ctrl.Text = "Contacts"

        __ctrl.Value = "reports.contactsstandard"

        __ctrl.ImageUrlLarge = "~/IMAGES/Master/contact_report_32x32.png"

        __ctrl.BorderWidth = New System.Web.UI.WebControls.Unit(10.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        __ctrl.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 21951, 209, False)
        Return __ctrl
    End Function

    '''<summary>
    '''Control __BuildControl__control107.
    '''</summary>
    '''<remarks>
    '''Auto-generated method.
    '''</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control107() As Global.Telerik.Web.UI.RibbonBarButton
        Dim __ctrl As Global.Telerik.Web.UI.RibbonBarButton

        __ctrl = New Global.Telerik.Web.UI.RibbonBarButton

        __ctrl.ApplyStyleSheetSkin(Me.Page)

        __ctrl.Size = Global.Telerik.Web.UI.RibbonBarItemSize.Large

        __ctrl.Text = "Activities"

        __ctrl.Value = "reports.activities"

        __ctrl.ImageUrlLarge = "~/IMAGES/Master/scheduling_report_32x32.png"

        __ctrl.BorderWidth = New System.Web.UI.WebControls.Unit(10.0, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Ridge
        __ctrl.BorderColor = System.Drawing.Color.Transparent
        Me.__PageInspector_SetTraceData(__ctrl, Nothing, 22170, 208, False)
        Return __ctrl
    End Function

End Class
End Namespace
