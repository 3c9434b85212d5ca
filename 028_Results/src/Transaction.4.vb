' Fills default tax rate, discount or markup, and class into invoice grid rows, and recomputes the
' active row's final price, extension, tax and gross amount. A counter, m_intNoEvents, is raised
' around the programmatic cell writes in most of these routines, and handlers that check it skip
' their work while it is above zero. Edits to the default tax rate, default discount or class
' selection call DefaultsChanged only when that counter is zero.
Option Strict Off
Option Explicit On

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Partial Public Class Transaction
    Inherits System.Windows.Forms.Form

    Public Sub FillNewRowDefaults()

        'On the last row, copy the default tax rate and discount into the new row
        Dim l_intRow As Integer

        l_intRow = ugInv.Rows.Count - 1
        ' An empty grid gives -1, so there is no row to fill.
        If l_intRow < 0 Then
            Exit Sub
        End If
        ' A filled tax rate marks the row as already defaulted, so its existing values are not
        ' overwritten.
        If QBIGlobals.NullB(ugInv.Rows(l_intRow).Cells(InvTaxRateCol).Value) <> "" Then
            'Has default data
            Exit Sub
        End If
        Call PutDefaultsIntoRow(l_intRow)
    End Sub

    Public Sub PutDefaultsIntoRow(ByVal l_intRow As Integer)
        ' Raised before writing cells so that handlers checking the counter ignore these writes;
        ' it is lowered again at the end.
        m_intNoEvents = m_intNoEvents + 1
        Dim l_grdrow As UltraGridRow
        Dim l_dblDflt As Single

        l_grdrow = ugInv.Rows(l_intRow)
        l_grdrow.Cells(InvTaxRateCol).Value = QBIGlobals.NullZ(txtDfltTaxRate.Text)
        l_dblDflt = QBIGlobals.NullZ(txtDfltDiscount.Text)
        ' A negative default discount is treated as a markup: -15 puts 15 in the markup cell and
        ' leaves the discount cell untouched.
        If l_dblDflt >= 0 Then
            l_grdrow.Cells(InvDiscountCol).Value = l_dblDflt
        Else
            l_grdrow.Cells(InvMarkupCol).Value = -l_dblDflt
        End If
        l_grdrow.Cells(InvClassCol).Value = cboClass.Value
        l_grdrow = Nothing
        m_intNoEvents = m_intNoEvents - 1
    End Sub

    ''' <summary>
    ''' A non-empty discount cell takes priority over markup: price 20 with discount 10 gives 20 - 2
    ''' = 18.00, while with no discount, cost 10 and markup 25 give 10 + 2.5 = 12.50.
    ''' </summary>
    Public Sub CalcLinePrice()

        Dim l_grdrow As UltraGridRow

        l_grdrow = ugInv.ActiveRow
        'Calculate FPrice from discount or markup percents
        If QBIGlobals.NullB(l_grdrow.Cells(InvDiscountCol).Value) <> "" Then
            'Discount
            l_grdrow.Cells(InvFPriceCol).Value = SWUtilities.Round(l_grdrow.Cells(InvIPriceCol).Value - (l_grdrow.Cells(InvIPriceCol).Value * l_grdrow.Cells(InvDiscountCol).Value / 100), 2)
        Else
            'Markup
            l_grdrow.Cells(InvFPriceCol).Value = SWUtilities.Round(l_grdrow.Cells(InvICostCol).Value + (l_grdrow.Cells(InvICostCol).Value * l_grdrow.Cells(InvMarkupCol).Value / 100), 2)
        End If
        l_grdrow = Nothing

    End Sub

    Public Sub CalcExtensionTaxTotals()
        m_intNoEvents = m_intNoEvents + 1
        ' Order matters: tax reads the extension, and gross reads both extension and tax, so each
        ' step needs the previous step's result.
        CalcExtension()
        CalcTax()
        CalcTotals()
        m_intNoEvents = m_intNoEvents - 1
    End Sub

    Public Sub CalcExtension()
        m_intNoEvents = m_intNoEvents + 1
        Dim l_grdrow As UltraGridRow

        l_grdrow = ugInv.ActiveRow
        ' An empty quantity yields a zero extension.
        If QBIGlobals.NullB(l_grdrow.Cells(InvQtyCol).Value) <> "" Then
            l_grdrow.Cells(InvExtensionCol).Value = SWUtilities.Round(l_grdrow.Cells(InvFPriceCol).Value * l_grdrow.Cells(InvQtyCol).Value, 2)
        Else
            l_grdrow.Cells(InvExtensionCol).Value = 0
        End If
        l_grdrow = Nothing
        m_intNoEvents = m_intNoEvents - 1
    End Sub

    Public Sub CalcTax()
        m_intNoEvents = m_intNoEvents + 1
        Dim l_grdrow As UltraGridRow

        l_grdrow = ugInv.ActiveRow
        ' Only rows whose taxable cell is exactly "Y" get tax; extension 18.00 at rate 8.25 gives
        ' 1.485, kept to four decimals.
        If QBIGlobals.NullB(l_grdrow.Cells(InvTaxableCol).Value) = "Y" Then
            l_grdrow.Cells(InvTaxAmtCol).Value = SWUtilities.Round(l_grdrow.Cells(InvExtensionCol).Value * l_grdrow.Cells(InvTaxRateCol).Value / 100, 4)
        Else
            l_grdrow.Cells(InvTaxAmtCol).Value = 0
        End If
        l_grdrow = Nothing
        m_intNoEvents = m_intNoEvents - 1
    End Sub

    Public Sub CalcTotals()
        m_intNoEvents = m_intNoEvents + 1
        'Calculate gross amount on active row
        Dim l_grdrow As UltraGridRow

        l_grdrow = ugInv.ActiveRow
        ' Continuing the example, 18.00 + 1.485 gives a gross of 19.485.
        l_grdrow.Cells(InvGrossCol).Value = SWUtilities.Round(l_grdrow.Cells(InvExtensionCol).Value + l_grdrow.Cells(InvTaxAmtCol).Value, 4)
        l_grdrow = Nothing
        m_intNoEvents = m_intNoEvents - 1
    End Sub

    Private Sub txtDfltTaxRate_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDfltDiscount.TextChanged, txtDfltTaxRate.TextChanged
        ' One handler serves both default text boxes, and it does nothing while code is writing
        ' values.
        If m_intNoEvents > 0 Then Exit Sub
        DefaultsChanged()
    End Sub

    Private Sub cboClass_InitializeLayout(ByVal eventSender As System.Object, ByVal eventArgs As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cboClass.InitializeLayout

    End Sub

    Private Sub cboClass_RowSelected(ByVal eventSender As System.Object, ByVal eventArgs As Infragistics.Win.UltraWinGrid.RowSelectedEventArgs) Handles cboClass.RowSelected
        ' Any nonzero counter counts as True here, so code-driven selections also skip the
        ' refresh.
        If m_intNoEvents Then Exit Sub
        DefaultsChanged()
    End Sub
End Class
