' The form lets the user tick child nodes in a tree and then either add the ticked items or run a
' search on them. A shared _noEvents flag keeps the checkbox toggle from re-entering itself, and
' _chkCount tracks how many items are ticked so that exit can ask before discarding them.
' Processing calls DoContCatAdd or DoContCatAddFromGrid depending on whether ugInv is visible,
' reports AddedCount, then clears the count and closes through the exit handler. ColorNodes
' stripes the tree rows in alternating colours.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.PowerPacks
Imports VB = Microsoft.VisualBasic
Imports Infragistics
Imports Infragistics.Win

Partial Friend Class ContactCategoriesAddForm
	Inherits System.Windows.Forms.Form
	Public WithEvents cmdExit As System.Windows.Forms.Button
	Public WithEvents cmdProcess As System.Windows.Forms.Button
	Public WithEvents cmdAllUnselect As System.Windows.Forms.Button
	Public WithEvents cmdAllSelect As System.Windows.Forms.Button
	Public WithEvents cmdEntryMode As System.Windows.Forms.Button
	Public WithEvents lblVendorID As System.Windows.Forms.Label
	Public WithEvents txtVendorID As System.Windows.Forms.TextBox
	Public WithEvents cmdToContactSearch As System.Windows.Forms.Button
	''' <summary>
	''' Flips the checkbox cell of the active node, but only for level-1 nodes, while _noEvents is
	''' set so that the change this causes is not handled again as a new toggle.
	''' </summary>
	Private Sub CheckThatBox()

        If _noEvents Then Exit Sub

        _noEvents = True
        ' The flag must be cleared on this early exit as well, or every later toggle would be
        ' ignored.
        If utrPick.ActiveNode Is Nothing Then
            _noEvents = False
            Exit Sub
        End If
        With utrPick.ActiveNode
            If .Level = 1 Then
                'Turn off the active node so that it doesn't get re-activated when user clicks the checkbox
                utrPick.ActiveNode = Nothing
                .Cells(intCheckboxCell).Value = Not .Cells(intCheckboxCell).Value
            End If
        End With
        _noEvents = False
    End Sub
    Private Sub cmdAllSelect_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        SelectAll("Y")
    End Sub
    Private Sub cmdAllUnselect_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllUnselect.Click
        SelectAll("N")
    End Sub
    Private Sub cmdExit_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        Dim bUnloadNow As Boolean
        Dim strQ As String


        bUnloadNow = True
        ' A prompt appears only when something is ticked, and its wording depends on whether the
        ' form is in search or add mode.
        If _chkCount > 0 Then
            If Search Then
                strQ = "Are you sure you want to exit without applying the search for the selected item(s)?"
            Else
                strQ = "Are you sure you want to exit without adding the selected item(s)?"
            End If

            ' DefaultButton2 makes No the default, so pressing Enter keeps the form open.
            bUnloadNow = MsgBox(strQ, MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes

        End If
        If bUnloadNow Then
            Close()
        End If
    End Sub
    Private Sub cmdHelp_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs) Handles Me.HelpButtonClicked
        SWUtilities.ResultsHelp(Me)
    End Sub
    Private Sub cmdProcess_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProcess.Click
        Dim szMainMsg As String
        Dim bResetCmdExit As Boolean

        QBIDAO.HourGlassCursor(Me)
        QBIMain.MyDoEvents()
        If Search = False Then
            If ugInv.Visible = False Then
                DoContCatAdd()
            Else
                DoContCatAddFromGrid()
            End If

            QBIDAO.NormalCursor(Me)
            QBIMain.MyDoEvents()
            ' For example, AddedCount 1 gives "1 Record has been added" and AddedCount 3 gives "3
            ' Records have been added".
            szMainMsg = VB.IIf(AddedCount = 1, " has", "s have")
            szMainMsg = "RapidAdd completed successfully -- " & AddedCount & " Record" & szMainMsg & " been added."
            If m_blnNoMsgWhenDone = False Then
                If isBriraLin = False Then
                    MsgBox(szMainMsg, MsgBoxStyle.Information, "RapidAdd Completed Successfully")
                    If AddedCount = 0 Then
                        ' Answering No sets bResetCmdExit, which keeps the form open and
                        ' re-enables Process instead of exiting.
                        bResetCmdExit = MsgBox("Nothing was done.  Do you want to exit?", MsgBoxStyle.YesNo) = MsgBoxResult.No
                    End If
                Else
                    ' In the isBriraLin branch the total and bottle quantities are added to the
                    ' message, and the bottle count is also written to the invoice as a note line.
                    szMainMsg &= vbCrLf & TotalQtyCount & " items were ordered, " & BottleQtyCount & " were bottles"
                    MsgBox(szMainMsg, MsgBoxStyle.Information, "RapidAdd Completed Successfully")
                    szMainMsg = "This order contains " & BottleQtyCount & " Bottles"
                    AddDetailLineItemToInvoice("Note", RecID, 0, Nothing, False, szMainMsg, "*/", -0.125, "*/", 0)
                End If
            End If
        Else
            QBIDAO.NormalCursor(Me)
            QBIMain.MyDoEvents()
            DoContCatFind()
            ' The "none" value makes the method return before the reset below, so the ticks and
            ' the Process button stay as they were.
            If SearchSQL = "none" Then
                Exit Sub
            End If
        End If

        ' Zeroing _chkCount here means the exit handler called below closes the form without
        ' asking for confirmation.
        cmdProcess.Enabled = False
        _chkCount = 0
        QBIMain.MyDoEvents()
        If bResetCmdExit Then
            cmdProcess.Enabled = True
        Else
            cmdExit_ClickEvent(cmdExit, New System.EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Top-level nodes alternate, starting with the configured alternating colour. Each parent's
    ''' children restart the pattern with that same colour, so child striping does not depend on the
    ''' parent's position.
    ''' </summary>
    Private Sub ColorNodes()
        Dim x As New Infragistics.Win.Appearance
        Dim x2 As New Infragistics.Win.Appearance
        x2.BackColor = System.Drawing.ColorTranslator.FromOle(Val(Sys.Configuration.GridAlternatingColor))
        x.BackColor = System.Drawing.ColorTranslator.FromOle(-2147483643)
        Dim utnNode As Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim utnSubNode As Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim AppBlue As Boolean = False
        Dim subNodeNext As Boolean

        For Each utnNode In utrPick.Nodes
            utnNode.Override.NodeAppearance.BackColor = IIf(AppBlue, x.BackColor, x2.BackColor)
            AppBlue = Not (AppBlue)
            subNodeNext = False
            For Each utnSubNode In utnNode.Nodes
                utnSubNode.Override.NodeAppearance.BackColor = IIf(subNodeNext, x.BackColor, x2.BackColor)
                subNodeNext = Not (subNodeNext)
            Next
        Next
    End Sub
    Private Sub ContactCategoriesAddForm_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub
End Class
