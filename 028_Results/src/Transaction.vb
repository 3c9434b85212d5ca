' Declares a Windows Forms window and the private state its code shares. The window has a header
' group box with Infragistics combos and labels, a details group box with an UltraGrid and two
' UltraDropDowns, and a set of buttons. The state is an "InvoiceSplits" DataTable, Short
' column-position fields, four ArrayLists, and a few counters and flags. The constructor must run
' InitializeComponent before any control field is used. Dispose releases the component container
' first and then the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Transaction

    Inherits System.Windows.Forms.Form


#Region "Windows Form Designer generated code "
    Friend WithEvents pnlEntry As System.Windows.Forms.Panel
	Friend WithEvents spltA As System.Windows.Forms.SplitContainer
	Friend WithEvents frmHeader As System.Windows.Forms.GroupBox
	Public WithEvents Label16 As System.Windows.Forms.Label
	Public WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cboClass As Infragistics.Win.UltraWinGrid.UltraCombo
    Public WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cboProject As Infragistics.Win.UltraWinGrid.UltraCombo
    Public WithEvents Label13 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cboSalesRep As Infragistics.Win.UltraWinGrid.UltraCombo
	Public WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents cboAssocShipTo As Infragistics.Win.UltraWinGrid.UltraCombo
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents cboAssocBillTo As Infragistics.Win.UltraWinGrid.UltraCombo
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboTerm As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents frmDetails As System.Windows.Forms.GroupBox
    Friend WithEvents ugInv As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents udropProduct As Infragistics.Win.UltraWinGrid.UltraDropDown
    Private WithEvents Button3 As System.Windows.Forms.Button
    Private WithEvents Button6 As System.Windows.Forms.Button
    Private WithEvents Button7 As System.Windows.Forms.Button
    Private WithEvents Button1 As System.Windows.Forms.Button
    Private WithEvents Button2 As System.Windows.Forms.Button
    Private WithEvents Button5 As System.Windows.Forms.Button
    Private WithEvents Button8 As System.Windows.Forms.Button
    Private WithEvents Button9 As System.Windows.Forms.Button
    Private WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents udropClass As Infragistics.Win.UltraWinGrid.UltraDropDown

    ''' <summary>
    ''' Each WithEvents field stays Nothing until InitializeComponent assigns it. Assigning the
    ''' field is what attaches its Handles-clause handlers, so no control events are handled before
    ''' this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'This form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's cleanup run even if disposing the container
        ' throws.
        Try
            ' The disposing flag is False when this is called from the finalizer, where other
            ' managed objects must not be touched. The components field stays Nothing when the
            ' form needed no container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
#End Region

    ''' <summary>
    ''' The table is created with the form and named "InvoiceSplits". It starts with no columns or
    ''' rows.
    ''' </summary>
    Private m_dataTableInv As New System.Data.DataTable("InvoiceSplits")
    Private m_PrevCellAmt As Double
    ''' <summary>
    ''' These Short fields default to 0 until assigned, so an unset one refers to the first column
    ''' rather than failing.
    ''' </summary>
    Private InvDetIDcol As Short
    Private InvProdCodeCol As Short
    Private InvDescrCol As Short
    Private InvQtyCol As Short
    Private InvIPriceCol As Short
    Private InvICostCol As Short
    Private InvDiscountCol As Short
    Private InvMarkupCol As Short
    Private InvFPriceCol As Short
    Private InvExtensionCol As Short
    Private InvTaxableCol As Short
    Private InvTaxRateCol As Short
    Private InvTaxAmtCol As Short
    Private InvGrossCol As Short
    Private InvUOMCol As Short
    Private InvWeightCol As Short
    Private InvClassCol As Short
    ''' <summary>
    ''' The ArrayLists start empty and are untyped, so items read from them come back as Object and
    ''' need a cast.
    ''' </summary>
    Private arlDropSTs As New System.Collections.ArrayList()
    Private arlDropJobs As New System.Collections.ArrayList()
    Private arlDropInvNos As New System.Collections.ArrayList()
    Private arlDropInvJobs As New System.Collections.ArrayList()
    ''' <summary>
    ''' This Integer starts at 0.
    ''' </summary>
    Private m_intNoEvents As Integer
    ''' <summary>
    ''' This field starts as Nothing.
    ''' </summary>
    Private m_objEmptyCellValue As Object
    ''' <summary>
    ''' This flag starts False.
    ''' </summary>
    Private m_blnBadCellDataEntered As Boolean
    Private m_strTmrWhat As String
    Private ip As Double

End Class
