' Declares the fields and disposal logic of a Windows Forms remittance form: its component
' container, a grid, a timer, a text editor, and form-level state. The state covers payment and
' detail IDs, contribution and invoice split tables, grid column indexes, lists, flags and edit
' datasets. The constructor calls InitializeComponent.
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinCombo
Imports Legacy.CommonDBLayer
Imports Legacy.CommonUiLayer
Imports Legacy.CommonBusinessLogic
Imports DB_Utilities


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class DORLEDEX_Remittance
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds designer-created components and is released in Dispose only when disposing is True and
    ''' it has been created.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ug2 As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents tmrRemit As System.Windows.Forms.Timer
    Friend WithEvents uteContribClear As Infragistics.Win.UltraWinEditors.UltraTextEditor

    ' *** If this is modified, the Clear Boxes sub needs to manually handle clearing it ***
    Public m_intDisplayPaymentID As Integer
    ' *** If this is modified, the Clear Boxes sub needs to manually handle clearing it ***
    Public m_intDisplayPaymentDetailID As Integer

    ''' <summary>
    ''' Starts as True, while the other Boolean fields here start as False.
    ''' </summary>
    Dim m_blnUseSplitID As Boolean = True

    ''' <summary>
    ''' Both tables are created with the form, named "ContributionSplits" and "InvoiceSplits", and
    ''' start with no columns or rows.
    ''' </summary>
    Dim m_dataTableContrib As New Data.DataTable("ContributionSplits")
    Dim m_dataTableInv As New Data.DataTable("InvoiceSplits")

    Dim m_PrevCellAmt As Double

    ' Contributions grid column indexes
    Dim ContribSplitIDCol As Short
    ''' <summary>
    ''' Like every Short index field here, this is 0 until assigned, so each index points at the
    ''' first column until it is set.
    ''' </summary>
    Dim ContribTypeCol As Short
    Dim ContribSubTypeCol As Short
    Dim contribProductCol As Short
    Dim contribPctCol As Short
    Dim ContribClassCol As Short
    Dim ContribPartyAckCol As Short
    Dim ContribSRCustCol As Short
    Dim ContribSRJobCol As Short
    Dim ContribAmtCol As Short
    Dim ContribViewSplitsCol As Short
    Dim ContribClearCol As Short

    'Investment grid column indexes
    Dim InvIDcol As Short
    Dim InvPartyAckCol As Short
    Dim InvAmtCol As Short
    Dim InvDonorCol As Short
    Dim InvIRCustCol As Short
    Dim InvIRJobCol As Short
    Dim InvDateCol As Short
    Dim InvBalDueCol As Short
    Dim InvClearCol As Short

    ''' <summary>
    ''' Created empty with the form; ArrayList is untyped, so any item type can be added.
    ''' </summary>
    Dim arlDropSTs As New ArrayList
    Dim arlDropJobs As New ArrayList
    Dim arlDropInvNos As New ArrayList
    Dim arlDropInvJobs As New ArrayList

    Dim m_intNoEvents As Integer
    Dim m_objEmptyCellValue As Object

    Dim m_blnBadCellDataEntered As Boolean
    Dim m_strTmrWhat As String

    Dim m_blnRemitChanged As Boolean

    Dim m_dsContribEdit As Data.DataSet
    Dim m_dsInvEdit As Data.DataSet

    Dim m_dteQBClosedOn As Date

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block ensures MyBase.Dispose still runs if components.Dispose throws.
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
