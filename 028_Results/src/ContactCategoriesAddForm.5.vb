' Supports a product-entry grid, a pick tree and a timed close on this form. Product dropdowns are
' rebound to their initial datasets, which also ends any product search in progress. A timer
' closes the form once it is enabled, a product group name is looked up to its ID, and the Enter
' key is given several tree actions.
Option Strict Off
Option Explicit On

Imports Infragistics
Imports Infragistics.Misc
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinMaskedEdit
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.UltraChart
Imports Infragistics.UltraChart.Resources
Imports Infragistics.UltraChart.Core
Imports Infragistics.UltraChart.Layout
Imports Infragistics.UltraChart.Core.Layers
Imports Infragistics.UltraChart.Core.Primitives
Imports Infragistics.UltraChart.Data
Imports Infragistics.Win.UltraWinToolbars

Partial Friend Class ContactCategoriesAddForm
    Inherits System.Windows.Forms.Form

    Public Sub ResetProductDropdown(v_intColumn As Integer)
        If Not ugInv.ActiveCell Is Nothing Then
            ' Column 0 acts as a wildcard that resets both dropdowns, while the code or
            ' description column resets only its own dropdown.
            If v_intColumn = 0 Or v_intColumn = InvProdCodeCol Then
                udropProduct.SetDataBinding(m_dsInitProd, "MySet")
            End If
            If v_intColumn = 0 Or v_intColumn = InvDescrCol Then
                udropProdDescr.SetDataBinding(m_dsInitDescr, "MySet")
            End If
        End If
        ' Runs even when no cell is active, so the search flag is cleared on every call.
        m_blnSearchInProgress = False
    End Sub

    Public Sub AddTimerHandler()
        ' The handler is attached with the timer left off, so nothing fires until tmr.Enabled is
        ' set true.
        AddHandler tmr.Tick, AddressOf MyTimerTick
        tmr.Enabled = False
    End Sub
    Public Sub MyTimerTick()
        ' Restores the normal cursor before closing the form.
        QBIDAO.NormalCursor(Me)
        Me.Close()
    End Sub

    Public Function GetProductGroupID(v_strGroupName As String) As Integer
        Dim ds As DataSet
        Dim strSQL As String
        Dim intReturn As Integer

        ds = Nothing
        intReturn = 0

        ' The name is passed through SQLString before being joined into the query.
        strSQL = "Select ProductGroupID from Results_ProductGroups where PGName = " & WinAPIUtilities.SQLString(v_strGroupName)
        If Program.CommonDB.OpenDataSet(strSQL, ds, "hi") Then
            intReturn = ds.Tables(0).Rows(0)("ProductGroupID")
        End If
        ' Returns 0 when OpenDataSet reports failure, otherwise the first row's ProductGroupID.
        Return intReturn
    End Function
    Public Sub SetEnterKeyBehavior()
        Dim TreeKeyAM As TreeKeyActionMapping
        ' The five Enter mappings differ only in their required and disallowed node states and
        ' modifier keys, so the tree's state decides which action Enter performs.
        TreeKeyAM = New TreeKeyActionMapping(Keys.Enter, UltraTreeAction.ToggleNodeExpansion, UltraTreeState.None, UltraTreeState.SelectedCell, SpecialKeys.All, SpecialKeys.None)
        utrPick.KeyActionMappings.Add(TreeKeyAM)
        TreeKeyAM = New TreeKeyActionMapping(Keys.Enter, UltraTreeAction.ToggleNodeSelection, UltraTreeState.SelectedCell, CType(268435456, UltraTreeState), SpecialKeys.All, SpecialKeys.None)
        utrPick.KeyActionMappings.Add(TreeKeyAM)
        TreeKeyAM = New TreeKeyActionMapping(Keys.Enter, UltraTreeAction.ToggleNodeActivation, UltraTreeState.SelectedCell, CType(268435456, UltraTreeState), SpecialKeys.All, SpecialKeys.None)
        utrPick.KeyActionMappings.Add(TreeKeyAM)


        TreeKeyAM = New TreeKeyActionMapping(Keys.Enter, UltraTreeAction.CollapseNode, UltraTreeState.Expanded Or UltraTreeState.HasChildren, CType(32, UltraTreeState), SpecialKeys.Shift, SpecialKeys.None)
        utrPick.KeyActionMappings.Add(TreeKeyAM)

        TreeKeyAM = New TreeKeyActionMapping(Keys.Enter, UltraTreeAction.ExpandNode, UltraTreeState.HasChildren, UltraTreeState.Expanded, SpecialKeys.Shift, SpecialKeys.None)
        utrPick.KeyActionMappings.Add(TreeKeyAM)

    End Sub

End Class
