' Places user-defined-field controls inside their container controls or tab pages, and enables or
' disables the form's buttons, grid-property controls and field controls according to the current
' activity. SetUDFContainers walks the rows of arrFieldProp, moves each field's controls under the
' container named in that row and sets their Top from a twips value. UpdateControls derives a mode
' from strActivity or a busy flag (0 for NOACT or LOAD, 1 for any other activity, 2 when busy) and
' asks Update2Enabled for most per-field decisions. ValidCol filters validation requests before
' passing them to ValidColFields. ReSetLabel shows or hides a field's label and aligns it to the
' left of its control.
Imports Legacy.CommonDBLayer
Imports Legacy.Controls
Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Pixel step for the tab adjustment in SetUDFContainers, which works out to 22 pixels per unit
    ''' of column 47: a value of 2 gives 24*2 - 2*2 = 44 pixels.
    ''' </summary>
    Private Const pGRIDTABADJUST As Integer = 24

    ''' <summary>
    ''' Only rows with a nonzero container id in column 38 are handled. cntUDFctl2 is declared
    ''' outside the loop, so whatever it holds after one row is still there for the next row.
    ''' </summary>
    Private Sub SetUDFContainers()
        Dim X As Integer
        Dim intMax As Integer
        Dim cntUDFctl2 As Control = Nothing

        intMax = UBound(arrFieldProp)
        For X = 0 To intMax
            If NC(arrFieldProp(X, 38)) > 0 Then
                Dim cntUDFctl As Control = GetControl(arrFieldProp, NC(arrFieldProp(X, 38)), Nothing)

                If Not IsNothing(cntUDFctl) Then
                    Dim cntTemp As Control = GetControl(arrFieldProp, NC(arrFieldProp(X, 10)), cntUDFctl2)

                    ' When column 40 is "T", the container is a TabControl and column 39 is a
                    ' 1-based page number, so a value of 3 selects TabPages(2).
                    If CC(arrFieldProp(X, 40)) = "T" Then
                        Dim TabControl1 As TabControl = CType(cntUDFctl, TabControl)
                        Dim intPages As Integer = CInt(NC(arrFieldProp(X, 39)) - 1)
                        cntUDFctl = TabControl1.TabPages(intPages)
                    End If

                    If Not IsNothing(cntUDFctl2) Then
                        ' The width is read before the parent changes and written back afterwards,
                        ' so the control keeps its width under the new parent.
                        Dim intWidth As Long = cntUDFctl2.Width
                        cntUDFctl2.Parent = cntUDFctl
                        cntUDFctl2.Width = CInt(intWidth)           'reset the width
                        If arrFieldProp(X, 41) > 0 Then
                            ' Column 41 is in twips. Its converted value plus 3 pixels becomes the
                            ' new Top, and this only happens when column 41 is positive.
                            cntUDFctl2.Top = CInt(Twips2Pixel(arrFieldProp(X, 41)) + 3)
                        End If
                    End If

                    If Not IsNothing(cntTemp) Then
                        ' Left, Top and Width are saved before the parent changes and applied
                        ' again afterwards, so the control keeps its position in the new
                        ' container's coordinates.
                        Dim intWidth As Long = cntTemp.Width
                        Dim intLeft As Long = cntTemp.Left
                        Dim intTop As Long = cntTemp.Top
                        cntTemp.Parent = cntUDFctl
                        cntTemp.SetBounds(CInt(intLeft), CInt(intTop), CInt(intWidth), cntTemp.Height)
                        Dim intTabAdjust As Integer = 0
                        If CC(arrFieldProp(X, 40)) = "T" Then
                            intTabAdjust = CInt((pGRIDTABADJUST * arrFieldProp(X, 47)) - (2 * arrFieldProp(X, 47)))
                        End If
                        ' For "M" rows where column 29 is not "Y", cntUDFctl2 goes at the row's
                        ' Top and cntTemp sits directly below it. Where column 29 is "Y", both
                        ' share that Top, with cntUDFctl2 placed 3 pixels lower. Rows of other
                        ' types only move when column 41 is positive.
                        If arrFieldProp(X, 1) = "M" Then
                            If arrFieldProp(X, 29) <> "Y" Then
                                If IsNothing(cntUDFctl2) = False Then
                                    cntUDFctl2.Top = CInt(Twips2Pixel(arrFieldProp(X, 41)) - intTabAdjust)
                                    cntTemp.Top = CInt(cntUDFctl2.Top + cntUDFctl2.Height)
                                End If
                            Else
                                cntTemp.Top = CInt(Twips2Pixel(arrFieldProp(X, 41)) - intTabAdjust)
                                If IsNothing(cntUDFctl2) = False Then
                                    cntUDFctl2.Top = CInt(Twips2Pixel(arrFieldProp(X, 41)) - intTabAdjust + 3)
                                End If
                            End If
                        Else
                            If arrFieldProp(X, 41) > 0 Then
                                cntTemp.Top = CInt(Twips2Pixel(arrFieldProp(X, 41)) - intTabAdjust)
                                If IsNothing(cntUDFctl2) = False Then
                                    cntUDFctl2.Top = CInt(Twips2Pixel(arrFieldProp(X, 41)) - intTabAdjust + 3)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    Private Sub UpdateControls(Optional ByVal bolBusy As Boolean = False)
        Dim intLoopCounter As Integer
        Dim intMax As Integer
        Dim intMode As Integer

        If bolBusy Then
            intMode = 2
        Else
            ' The ElseIf branch covers every activity other than NOACT and LOAD.
            If strActivity = "NOACT" Or strActivity = "LOAD" Then
                intMode = 0
            ElseIf strActivity <> "NOACT" And strActivity <> "LOAD" Then
                intMode = 1
            End If
        End If

        ' In ViewOnly or grid-only mode, every editing button is hidden instead of being enabled
        ' or disabled.
        If Not ViewOnly And Not bolGridOnly Then
            cmdSave.Visible = True
            cmdCancel.Visible = True
            ' cmdAdd and cmdAdd2 swap depending on whether m_strFlags contains "DPS", so exactly
            ' one of them shows unless HideAdd is set.
            cmdAdd.Visible = Not HideAdd And InStr(m_strFlags, "DPS") = 0
            cmdAdd2.Visible = Not HideAdd And (InStr(m_strFlags, "DPS") > 0)
            cmdAddDup.Visible = Not HideAdd And Not HideReplicate
            cmdDelete.Visible = True

            ' Save and Cancel are enabled only in mode 1, while Add, Delete and Field Replace are
            ' enabled only in mode 0, so the two groups are never enabled at the same time.
            cmdSave.Enabled = intMode = 1 And Not intMode = 2
            cmdCancel.Enabled = intMode = 1 And Not intMode = 2

            If Not HideAdd Then
                cmdAdd.Enabled = intMode = 0 And Not intMode = 2
                cmdAdd2.Enabled = intMode = 0 And Not intMode = 2
                cmdAddDup.Enabled = intMode = 0 And Not intMode = 2
            End If

            If Not HideDelete Then
                cmdDelete.Enabled = intMode = 0 And Not intMode = 2
            End If

            cmdFieldReplace.Enabled = intMode = 0 And Not intMode = 2
        Else
            cmdSave.Visible = False
            cmdCancel.Visible = False
            cmdAdd.Visible = False
            cmdAdd2.Visible = False
            cmdAddDup.Visible = False
            cmdDelete.Visible = False
            cmdFieldReplace.Visible = False
        End If

        ' Print and the exit buttons are disabled only while busy.
        cmdPrint.Enabled = Not intMode = 2
        cmdExit.Enabled = Not intMode = 2
        cmdExitLeft.Enabled = Not intMode = 2

        cmdQuery.Enabled = intMode = 0 And Not intMode = 2
        cmdRefresh.Enabled = intMode = 0 And Not intMode = 2

        ' In form-only mode, Find and its separator are hidden, and nothing here makes them
        ' visible again.
        If Not bolFormOnly Then
            cmdFind.Enabled = intMode = 0 And Not intMode = 2
        Else
            cmdFind.Visible = False
            cmdFindSep.Visible = False
        End If

        cmdExtra.Enabled = intMode = 0 And Not intMode = 2
        grdReference.Enabled = intMode = 0 And Not intMode = 2

        ' The grid text turns grey whenever the grid is disabled.
        If intMode = 0 And Not intMode = 2 Then
            grdReference.ForeColor = SystemColors.WindowText
        Else
            grdReference.ForeColor = SystemColors.GrayText
        End If

        ' Columns 14 to 18 of each arrGridProp row hold controls, and each is enabled only in mode
        ' 0. A "Y" in flag columns 0, 5, 6, 7 or 8 keeps the matching controls disabled. Column 18
        ' ignores ViewOnly.
        If Not IsNothing(arrGridProp) Then
            intMax = UBound(arrGridProp)
            For intLoopCounter = 0 To intMax
                arrGridProp(intLoopCounter, 14).Enabled = (intMode = 0 And Not intMode = 2) And Not ViewOnly And (arrGridProp(intLoopCounter, 5) <> "Y" And arrGridProp(intLoopCounter, 0) <> "Y")                               'SHOW or LOCK
                arrGridProp(intLoopCounter, 15).Enabled = (intMode = 0 And Not intMode = 2) And Not ViewOnly And (arrGridProp(intLoopCounter, 6) <> "Y" And arrGridProp(intLoopCounter, 5) <> "Y" And arrGridProp(intLoopCounter, 0) <> "Y")    'TAB
                arrGridProp(intLoopCounter, 16).Enabled = (intMode = 0 And Not intMode = 2) And Not ViewOnly And (arrGridProp(intLoopCounter, 0) <> "Y")                                                                                  'Locked flag
                arrGridProp(intLoopCounter, 17).Enabled = (intMode = 0 And Not intMode = 2) And Not ViewOnly And (arrGridProp(intLoopCounter, 7) <> "Y" And arrGridProp(intLoopCounter, 0) <> "Y")    'Search Option
                arrGridProp(intLoopCounter, 18).Enabled = (intMode = 0 And Not intMode = 2) And arrGridProp(intLoopCounter, 8) <> "Y"                                                                                       'Enforce required
            Next
        End If
        If Not IsNothing(arrFieldProp) Then
            intMax = UBound(arrFieldProp)
            For intLoopCounter = 0 To intMax
                ' Column 44 holds the field's control and column 1 holds its type. Rows without a
                ' control are skipped.
                If Not IsNothing(arrFieldProp(intLoopCounter, 44)) Then
                    Select Case arrFieldProp(intLoopCounter, 1)
                        Case "U"
                            ' A "U" field whose name starts with UDF is enabled in mode 0 or when
                            ' column 4 is "E", and never in mode 2.
                            If Strings.Left(arrFieldProp(intLoopCounter, 0), 3) = "UDF" Then
                                arrFieldProp(intLoopCounter, 44).Enabled = (intMode = 0 Or CC(arrFieldProp(intLoopCounter, 4)) = "E") And Not intMode = 2
                            Else
                                arrFieldProp(intLoopCounter, 44).Enabled = (Update2Enabled(intLoopCounter, intMode)) Or (CC(arrFieldProp(intLoopCounter, 4)) = "E" And arrFieldProp(intLoopCounter, 30) And arrFieldProp(intLoopCounter, 4) = "A")
                            End If
                        Case "M"
                            ' "M" fields are switched through Locked rather than Enabled. Field
                            ' types not listed here are left unchanged.
                            arrFieldProp(intLoopCounter, 44).Locked = Not (Update2Enabled(intLoopCounter, intMode))
                        Case "N", "S", "A", "D", "B", "C"
                            arrFieldProp(intLoopCounter, 44).Enabled = Update2Enabled(intLoopCounter, intMode)
                    End Select
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns False when ViewOnly is set or the mode is 2. Fields that do not pass the column
    ''' 15/16/30/4 test follow AllowMove instead.
    ''' </summary>
    Private Function Update2Enabled(ByVal intPropRow As Integer, ByVal intActivity As Integer) As Boolean
        If Not ViewOnly And Not intActivity = 2 Then
            If arrFieldProp(intPropRow, 15) = "Y" And arrFieldProp(intPropRow, 16) = "N" And (arrFieldProp(intPropRow, 30) Or (arrFieldProp(intPropRow, 4) = "A" And arrFieldProp(intPropRow, 1) <> "U")) Then
                ' During ADD, types S and A are never assigned a value, so the function returns
                ' its default of False. For example, an "S" field is locked while adding.
                If strActivity = "ADD" And arrFieldProp(intPropRow, 1) <> "U" Then
                    If arrFieldProp(intPropRow, 1) <> "S" And arrFieldProp(intPropRow, 1) <> "A" Then
                        Update2Enabled = arrFieldProp(intPropRow, 30) Or CC(arrFieldProp(intPropRow, 4)) = "A"
                    End If
                Else
                    Update2Enabled = CC(arrFieldProp(intPropRow, 4)) <> "A" Or (arrFieldProp(intPropRow, 1) = "U" And CC(arrFieldProp(intPropRow, 4)) = "E" And strActivity = "EDIT") Or (arrFieldProp(intPropRow, 1) = "U" And strActivity <> "EDIT" And strActivity <> "ADD")
                End If
            Else
                Update2Enabled = AllowMove                   'LOCK
            End If
        Else
            Update2Enabled = False              'LOCK
        End If
        If InStr("F|T|P|L|I", arrFieldProp(intPropRow, 1)) > 0 Then Update2Enabled = True
    End Function

    ''' <summary>
    ''' After m_blnAlreadyUnloaded is set, nothing is validated and the function returns its default
    ''' of False. The ByRef arguments are passed straight through, so any changes ValidColFields
    ''' makes reach the caller.
    ''' </summary>
    Private Function ValidCol(ByVal strColumnName As String, ByVal intValidType As Integer, Optional ByVal v_blnSpinUp As Boolean = False, Optional ByVal v_intPreviousTab As Integer = 0, Optional ByRef r_arrdata As Object = Nothing, Optional ByRef r_blnLock As Boolean = False) As Boolean
        If Not m_blnAlreadyUnloaded Then
            ' A type-13 check passes without running the field checks when m_strFlags lacks "DPS"
            ' or when bolOK2Exit is set.
            If intValidType = 13 Then
                If InStr(m_strFlags, "DPS") = 0 Then
                    ValidCol = True
                    Exit Function
                ElseIf bolOK2Exit Then
                    ValidCol = True
                    Exit Function
                End If
            End If

            ValidCol = ValidColFields(strColumnName, intValidType, v_blnSpinUp, v_intPreviousTab, r_arrdata, r_blnLock)
        End If
    End Function

    Private Sub ReSetLabel(ByVal v_intRow As Integer, ByVal v_bolVisible As Boolean, Optional ByVal v_strCaption As String = "Empty")
        Dim tmpLabel As Label

        ' Column 45 holds the field's label. Leaving the caption at its "Empty" default changes
        ' only the label's visibility.
        tmpLabel = CType(arrFieldProp(v_intRow, 45), Label)
        tmpLabel.Visible = v_bolVisible

        If v_strCaption <> "Empty" Then
            tmpLabel.Text = v_strCaption
            ' AutoSize is set before positioning so that Width reflects the new text. The label's
            ' right edge then sits 2 pixels left of the control: a control at Left 200 with a
            ' 60-pixel label gives Left 138.
            tmpLabel.AutoSize = True
            tmpLabel.Left = CInt(arrFieldProp(v_intRow, 44).Left - tmpLabel.Width - 2)
        End If
    End Sub
End Class
