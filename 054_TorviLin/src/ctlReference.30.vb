Imports Microsoft.VisualBasic

Imports System.Math

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    'pGRIDTABADJUST - Determines the steps by which controls in the grid tab

    'Cache for quicker processing

    Private m_tltDesc As ToolTip     'shared tooltip for field descriptions

    ''' <summary>
    ''' Moves and resizes one field or grid column, saves it, then places its label or toolbar
    ''' buttons. A zero width or height leaves the stored size unchanged.
    ''' </summary>
    Public Sub ResetControl(v_blnIsGrid As Boolean, ByVal v_intPropRow As Integer, ByVal lngTop As Long, ByVal lngLeft As Long, ByVal lngHeight As Long, ByVal lngWidth As Long, Optional ByVal Destination As Object = Nothing, Optional ByVal v_lngTabIndex As Integer = 0, Optional ByVal v_strSLabel As String = "", Optional ByVal v_strDesc As String = "", Optional ByVal v_lngLabelWidth As Long = 0) ' As Control
        'purpose: resets the controls and labels to position them

        Dim v_strSQL As String     'holds SQL
        Dim v_iAdditionalHeight As Integer     'extra height of additional control(s)
        Dim lngDestCol_ID As Integer     'total width of the visible buttons on the grid toolbar
        Dim lngCLeftOffset As Long     'controls the offset of controls on the grid toolbar
        Dim lbl As Label = Nothing     'label of the control
        Dim ctl As Object     'object to control
        Dim tlt As ToolTip
        Dim cmdDelete As Button = Nothing     'Button to delete the grid control
        Dim cmdMoveLeft As Button = Nothing     'Button to push current column to the left
        Dim cmdMoveRight As Button = Nothing     'Button to push the current column to the next column
        Dim cmdMoveTab As Button = Nothing     'Button to pull current column from the grid to another tab
        Dim cmdLookup As Button = Nothing     'Storage for the lookup button. Replaced the old 'label' control on the grid

        lngTop = lngTop     'Changed from lngTop + pOFFSET_TOP
        lngLeft = lngLeft   'Changed from lngLeft + pOFFSET_LEFT

        If v_blnIsGrid = True Then
            ctl = arrGridProp(v_intPropRow, 13)
            cmdDelete = arrGridProp(v_intPropRow, 14)
            cmdMoveLeft = arrGridProp(v_intPropRow, 15)
            cmdMoveRight = arrGridProp(v_intPropRow, 16)
            cmdMoveTab = arrGridProp(v_intPropRow, 17)
            cmdLookup = arrGridProp(v_intPropRow, 18)
        Else
            ctl = arrFieldProp(v_intPropRow, 44)
            lbl = arrFieldProp(v_intPropRow, 45)
        End If

        If IsNothing(Destination) = False Then
            'If container is passed as a parameter a Columninfo record belonging to a different tab is being over
            'written. We must reparent the objects to point to the tab instead of the grid frame.
            If IsNothing(lbl) = False Then lbl.Parent = CType(Destination, Global.System.Windows.Forms.Control)
            ctl.Parent = Destination
        End If

        If v_blnIsGrid = False Then
            If arrFieldProp(v_intPropRow, 1) <> "M" _
            Or (arrFieldProp(v_intPropRow, 1) = "M" And arrFieldProp(v_intPropRow, 29) = "Y") Then
                ctl.Top = lngTop
            Else
                ctl.Top = lngTop
            End If
        Else
            ctl.Top = lngTop
        End If
        ctl.Left = lngLeft

        If lngWidth > 0 Then
            ctl.Width = lngWidth
            If lngHeight > 0 Then ctl.Height = lngHeight
        End If

        '+++++grid control start++++++++++++++++++++++++++
        If v_blnIsGrid = True Then

            v_iAdditionalHeight = 0
            ' When the move-right button shows, the saved grid height also covers one button row:
            ' the delete button's height plus a 3 pixel gap.
            If cmdMoveRight.Visible = True Then v_iAdditionalHeight = cmdDelete.Height + 3

            If lngWidth > 0 Then
                'This check is made when the column is resized.
                If CC(arrGridProp(v_intPropRow, 19)) = "T" Then
                    Dim intAdj As Integer = 1
                    If NC(arrGridProp(v_intPropRow, 20)) > NC(arrGridProp(v_intPropRow, 21)) Then
                        ' Rounds the ratio of columns 20 and 21 upward by adding 0.5, e.g. 5 and 2
                        ' give 2.5 + 0.5, so 3.
                        intAdj = CInt(Round(NC(arrGridProp(v_intPropRow, 20)) / NC(arrGridProp(v_intPropRow, 21)) + 0.5))
                    End If
                    ' The stored GridTop is 21 pixels lower per step, e.g. 3 steps add 63. The
                    ' on-screen control keeps lngTop.
                    lngTop = lngTop + (pGRIDTABADJUST * intAdj) - (3 * intAdj)
                End If
                v_strSQL = "UPDATE RefGrids SET GridTop = " & Pixel2Twips(CObj(lngTop)) &
                    ", GridLeft = " & Pixel2Twips(CObj(lngLeft)) &
                    ", GridWidth = " & Pixel2Twips(CObj(lngWidth))
                If lngHeight > 0 Then v_strSQL = v_strSQL & ", GridHeight = " & Pixel2Twips(CObj(lngHeight + v_iAdditionalHeight))
                v_strSQL = v_strSQL & " WHERE Tab_LinkID = " & TableNumber & " AND Grid_ID = " & arrMasterGrids(v_intPropRow, 15)
            Else
                v_strSQL = "UPDATE RefGrids SET GridTop = " & Pixel2Twips(CObj(lngTop)) & ", GridLeft = " & Pixel2Twips(CObj(lngLeft)) &
                    " WHERE Tab_LinkID = " & TableNumber & " AND Grid_ID = " & arrMasterGrids(v_intPropRow, 15)
            End If
            objRefCommonDB.ExecuteSQL(v_strSQL)

            'loop all visible controls in grid frame to position delete button
            lngCLeftOffset = 0
            Dim i As Integer = 0
            If cmdDelete.Visible = True Then i += 1
            If cmdMoveLeft.Visible = True Then i += 1
            If cmdMoveRight.Visible = True Then i += 1
            If cmdMoveTab.Visible = True Then i += 1
            If cmdLookup.Visible = True Then i += 1
            ' Assumes every toolbar button is as wide as the delete button, with 6 pixels of gap
            ' each, e.g. 3 visible buttons of width 20 give 78.
            lngDestCol_ID = (cmdDelete.Width + 6) * i

            'reset position of controls
            If cmdDelete.Visible = True Then
                ' Buttons sit 3 pixels below the column, using its already updated Top and Height.
                cmdDelete.Top = CInt(ctl.Top + ctl.Height + 3)
                ' Centres the button row under the column, e.g. Left 100, width 150 and row 78
                ' give 100 + 75 - 39 = 136.
                lngCLeftOffset = ctl.Left + (Int(ctl.Width / 2) - Int(lngDestCol_ID / 2))
                cmdDelete.Left = CInt(lngCLeftOffset)
            End If

            If cmdMoveLeft.Visible = True Then
                cmdMoveLeft.Top = CInt(ctl.Top + ctl.Height + 3)
                ' The first visible button, in the order delete, left, right, tab, lookup, starts
                ' the row. Each later one goes its own width plus 6 to the right.
                If lngCLeftOffset = 0 Then 'determine startleft
                    lngCLeftOffset = ctl.Left + (Int(ctl.Width / 2) - Int(lngDestCol_ID / 2))
                Else
                    lngCLeftOffset = lngCLeftOffset + cmdMoveLeft.Width + 6
                End If
                cmdMoveLeft.Left = CInt(lngCLeftOffset)
            End If

            If cmdMoveRight.Visible = True Then
                cmdMoveRight.Top = CInt(ctl.Top + ctl.Height + 3)
                If lngCLeftOffset = 0 Then 'determine startleft
                    lngCLeftOffset = ctl.Left + (Int(ctl.Width / 2) - Int(lngDestCol_ID / 2))
                Else
                    lngCLeftOffset = lngCLeftOffset + cmdMoveRight.Width + 6
                End If
                cmdMoveRight.Left = CInt(lngCLeftOffset)
            End If

            If cmdMoveTab.Visible = True Then
                cmdMoveTab.Top = CInt(ctl.Top + ctl.Height + 3)
                If lngCLeftOffset = 0 Then 'determine startleft
                    lngCLeftOffset = ctl.Left + (Int(ctl.Width / 2) - Int(lngDestCol_ID / 2))
                Else
                    lngCLeftOffset = lngCLeftOffset + cmdMoveTab.Width + 6
                End If
                cmdMoveTab.Left = CInt(lngCLeftOffset)
            End If

            If cmdLookup.Visible = True Then
                cmdLookup.Top = CInt(ctl.Top + ctl.Height + 3)
                If lngCLeftOffset = 0 Then 'determine startleft
                    lngCLeftOffset = ctl.Left + (Int(ctl.Width / 2) - Int(lngDestCol_ID / 2))
                Else
                    lngCLeftOffset = lngCLeftOffset + cmdLookup.Width + 6
                End If
                cmdLookup.Left = CInt(lngCLeftOffset)
            End If
        Else
            '+++++screen control start++++++++++++++++++++++++++
            Dim lngDestContainer As Long = -1
            If IsNothing(Destination) = False Then 'Reparent the control and record into their own new tab.
                lngDestContainer = 0
                ' A name starting with TABMAIN, in any case, is the main frame and clears the
                ' container fields. Otherwise the destination's Tag is its row in arrFieldProp.
                If UCase(Strings.Left(Destination.Name, 7)) <> "TABMAIN" Then
                    'Preprocess container data if moving to other than control frame.
                    lngDestContainer = CLng(arrFieldProp(Destination.Tag, 10))
                    If arrFieldProp(Destination.tag, 1) = "T" Then
                        arrFieldProp(v_intPropRow, 38) = arrFieldProp(Destination.Tag, 10)
                        arrFieldProp(v_intPropRow, 40) = arrFieldProp(Destination.tag, 1)
                        ' Tab pages are stored 1-based from the parent's selected index. Frames
                        ' store 0.
                        arrFieldProp(v_intPropRow, 39) = Destination.Parent.SelectedIndex + 1
                    ElseIf arrFieldProp(Destination.tag, 1) = "F" Then
                        arrFieldProp(v_intPropRow, 38) = arrFieldProp(Destination.Tag, 10)
                        arrFieldProp(v_intPropRow, 40) = arrFieldProp(Destination.tag, 1)
                        arrFieldProp(v_intPropRow, 39) = 0
                    End If
                Else
                    arrFieldProp(v_intPropRow, 38) = 0
                    arrFieldProp(v_intPropRow, 40) = ""
                    arrFieldProp(v_intPropRow, 39) = 0
                End If
            End If

            Dim lngTextTop As Integer = 0
            ' For a field inside a tab, the stored top is 22 pixels lower per unit in column 47,
            ' e.g. 2 gives 44. The control itself stays at lngTop.
            If CC(arrFieldProp(v_intPropRow, 40)) = "T" Then lngTextTop = (pGRIDTABADJUST * arrFieldProp(v_intPropRow, 47)) - (2 * arrFieldProp(v_intPropRow, 47))

            v_strSQL = "UPDATE RefColumn SET CTop = " & Pixel2Twips(CObj(lngTop + lngTextTop)) & ", CLeft = " & Pixel2Twips(CObj(lngLeft))
            ' TabIndex is saved only when positive and different from the control's current value.
            If v_lngTabIndex > 0 Then
                If v_lngTabIndex <> ctl.TabIndex Then v_strSQL = v_strSQL & ", TabIndex = " & v_lngTabIndex
            End If

            If lngWidth > 0 Then
                v_strSQL = v_strSQL & ", CSize = " & Pixel2Twips(lngWidth)
            End If

            If lngHeight > 0 Then v_strSQL = v_strSQL & ", CHeight = " & Pixel2Twips(lngHeight)

            ' Unlike the other sizes, LabelWidth is saved as given, without twips conversion.
            If v_lngLabelWidth > 0 Then v_strSQL = v_strSQL & ", LabelWidth = " & v_lngLabelWidth

            If IsNothing(Destination) = False Then
                If UCase(Strings.Left(Destination.Name, 7)) <> "TABMAIN" Then
                    If arrFieldProp(Destination.tag, 1) = "T" Then
                        v_strSQL = v_strSQL & ", Container_Tab = " & Destination.Parent.SelectedIndex + 1
                    End If
                End If
            End If

            ' An empty label or description leaves the stored value unchanged, so neither can be
            ' cleared here.
            If Len(v_strSLabel) > 0 Then
                v_strSQL = v_strSQL & ", SLabel = '" & ApConv(v_strSLabel) & "'"
                If IsNothing(lbl) = False Then
                    lbl.Text = v_strSLabel
                    arrFieldProp(v_intPropRow, 8) = v_strSLabel
                End If
            End If

            If Len(v_strDesc) > 0 Then
                v_strSQL = v_strSQL & ", Description = '" & ApConv(v_strDesc) & "'"

                If m_tltDesc Is Nothing Then
                    m_tltDesc = New ToolTip()
                    AddHandler Me.Disposed, Sub(sender As Object, e As System.EventArgs) m_tltDesc.Dispose()
                End If
                tlt = m_tltDesc
                ' Type codes D, C, N, S and A take the text via ToolTip, and M via ToolTipText.
                ' Any other type gets a Windows Forms ToolTip.
                Select Case arrFieldProp(v_intPropRow, 1)
                    Case "D", "C", "N", "S", "A"
                        ctl.ToolTip = v_strDesc
                    Case "M"
                        ctl.ToolTipText = v_strDesc
                    Case Else
                        tlt.SetToolTip(CType(ctl, Windows.Forms.Control), v_strDesc)
                End Select
                ' Doubling "&" makes the status label show it literally instead of as a mnemonic
                ' prefix.
                lblDetailStatus.Text = Replace(v_strDesc, "&", "&&")
                arrFieldProp(v_intPropRow, 11) = v_strDesc
            End If

            If lngDestContainer > -1 Then
                v_strSQL = v_strSQL & ", Container_Col_Id = " & lngDestContainer
            End If

            v_strSQL = v_strSQL & " WHERE Tab_LinkID = " & TableNumber & " AND Col_ID = " & arrFieldProp(v_intPropRow, 10)
            objRefCommonDB.ExecuteSQL(v_strSQL)

            'added 9/8/97
            If IsNothing(lbl) = False Then
                ' For M with column 29 "N", the label goes above and the control moves below it.
                ' Otherwise the label sits to the left, 3 pixels lower, ending 2 pixels before the
                ' control.
                If arrFieldProp(v_intPropRow, 1) = "M" _
                And arrFieldProp(v_intPropRow, 29) = "N" Then
                    lbl.Top = CInt(lngTop)
                    lbl.Left = CInt(lngLeft)
                    ' This runs after the save, so the stored CTop remains the label's top.
                    ctl.Top = lbl.Top + lbl.Height + 3
                Else
                    lbl.Top = CInt(lngTop + 3)
                    lbl.Left = CInt(lngLeft - lbl.Width - 2)
                End If
            End If
            'end add

            If v_lngTabIndex > 0 Then ctl.TabIndex = v_lngTabIndex 'Corrected TabIndex change, to work with multiselect
        End If
        'end if grid
        '+++++screen control end++++++++++++++++++++++++++
    End Sub
End Class
