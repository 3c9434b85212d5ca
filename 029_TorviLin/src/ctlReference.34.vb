' Moves and resizes one reference control, either a grid or a single field, after a layout change,
' and saves the new geometry to the database. Sizes come in as pixels and are stored in twips
' through Pixel2Twips. For grids, the control and its five navigation buttons come from
' arrGridProp. The buttons are then re-centred under the grid and a RefGrids row is updated. For
' fields, the control and its label come from arrFieldProp, which also records the container. A
' single RefColumn UPDATE stores position, size, tab order, caption, description and container.
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic.Strings
Imports CDL = CommonDBLayer
Imports System.Math

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

#Region "Declarations"


#End Region

#Region "Methods"

    ''' <summary>
    ''' v_blnIsGrid chooses the arrGridProp or arrFieldProp row at v_intPropRow. Zero or empty
    ''' defaults for size, tab index, label, description and label width leave those values
    ''' unchanged, both on screen and in the database.
    ''' </summary>
    Public Sub ResetControl(ByVal v_blnIsGrid As Boolean, ByVal v_intPropRow As Integer, ByVal lngTop As Long, ByVal lngLeft As Long, ByVal lngHeight As Long, ByVal lngWidth As Long, Optional ByVal Destination As Object = Nothing, Optional ByVal v_lngTabIndex As Integer = 0, Optional ByVal v_strSLabel As String = "", Optional ByVal v_strDesc As String = "", Optional ByVal v_lngLabelWidth As Long = 0)

        Dim strSQL As String
        Dim lngGridNavHeight As Integer
        Dim lngContainerColID As Long
        Dim lngLeftofButtons As Long
        Dim intTempTop As Integer
        Dim lblThisLabel As Label = Nothing
        Dim SetTip As ToolTip

        Dim ctlThisControl As Object
        Dim btnViewerNav As Button = Nothing
        Dim btnAddTo As Button = Nothing
        Dim btnUpload As Button = Nothing
        Dim btnDownload As Button = Nothing
        Dim btnClear As Button = Nothing

#Region "Top/Left Adjustment"

        lngTop = lngTop
        lngLeft = lngLeft

#End Region

        ' Get appropriate control
        If v_blnIsGrid Then
            ' Grid rows hold the grid in column 13 and its buttons in columns 14 to 18. All five
            ' buttons are read later without a Nothing check, so each must be set for a grid row.
            ctlThisControl = arrGridProp(v_intPropRow, 13)
            btnViewerNav = CType(arrGridProp(v_intPropRow, 14), System.Windows.Forms.Button)
            btnAddTo = CType(arrGridProp(v_intPropRow, 15), System.Windows.Forms.Button)
            btnUpload = CType(arrGridProp(v_intPropRow, 16), System.Windows.Forms.Button)
            btnDownload = CType(arrGridProp(v_intPropRow, 17), System.Windows.Forms.Button)
            btnClear = CType(arrGridProp(v_intPropRow, 18), System.Windows.Forms.Button)
        Else
            ' Field rows hold the control in column 44 and its label in column 45. The label may
            ' be Nothing, and later label steps check for that.
            ctlThisControl = arrFieldProp(v_intPropRow, 44)
            lblThisLabel = CType(arrFieldProp(v_intPropRow, 45), System.Windows.Forms.Label)
        End If

        ' Set Destination
        If Not IsNothing(Destination) Then
            ' The label is re-parented together with the control so both appear in the same
            ' container. ctlThisControl is Object, so its members are late-bound.
            If Not IsNothing(lblThisLabel) Then lblThisLabel.Parent = CType(Destination, Control)
            ctlThisControl.Parent = Destination
        End If

        ' Set Properties
        If v_blnIsGrid Then ' Grids
            ctlThisControl.Top = lngTop
        Else ' Other Controls
            If arrFieldProp(v_intPropRow, 1) <> "M" Or (arrFieldProp(v_intPropRow, 1) = "M" And arrFieldProp(v_intPropRow, 29) = "Y") Then
                ctlThisControl.Top = lngTop
            Else
                ctlThisControl.Top = lngTop
            End If
        End If

        ctlThisControl.Left = lngLeft

        ' A width or height of 0 keeps the current size. Height is applied only together with width.
        If lngWidth > 0 Then
            ctlThisControl.Width = lngWidth
            If lngHeight > 0 Then ctlThisControl.Height = lngHeight
        End If

        ' refresh Major Grid Navigation
        If v_blnIsGrid Then
            lngGridNavHeight = 0
            ' The stored grid height includes one button row plus 3 px, but only when the upload
            ' button is visible.
            If btnUpload.Visible Then
                lngGridNavHeight = btnViewerNav.Height + 3
            End If
            If lngWidth > 0 Then
                ' allow for multicolumns
                If CC(arrGridProp(v_intPropRow, 19)) = "T" Then
                    Dim intStandardTabAdj As Integer = 1
                    If NC(arrGridProp(v_intPropRow, 20)) > NC(arrGridProp(v_intPropRow, 21)) Then
                        ' Ceiling-style row count when column 20 exceeds column 21. For example,
                        ' 7/3 = 2.33 rounds up to 3.
                        intStandardTabAdj = Ceiling(NC(arrGridProp(v_intPropRow, 20)) / NC(arrGridProp(v_intPropRow, 21)))
                    End If
                    lngTop = lngTop + pGRIDTABADJUST * intStandardTabAdj - 3 * intStandardTabAdj
                End If
                ' For example, a height of 200 with a 23 px button gives 226 px, converted to
                ' twips as GridHeight.
                strSQL = "UPDATE RefGrids SET GridTop = " & Pixel2Twips(lngTop) & ", GridLeft = " & Pixel2Twips(lngLeft) & ", GridWidth = " & Pixel2Twips(lngWidth) & IIf(lngHeight > 0, ", GridHeight = " & Pixel2Twips(lngHeight + lngGridNavHeight), "") & " WHERE Tab_LinkID = " & TableNumber & " AND Grid_ID = " & arrMasterGrids(v_intPropRow, 15)
            Else
                ' With no new width, only the position is stored and the stored size is kept.
                strSQL = "UPDATE RefGrids SET GridTop = " & Pixel2Twips(lngTop) & ", GridLeft = " & Pixel2Twips(lngLeft) & " WHERE Tab_LinkID = " & TableNumber & " AND Grid_ID = " & arrMasterGrids(v_intPropRow, 15)
            End If

            objRefCommonDB.ExecuteSQL(strSQL)

            ' A value of 0 means no button has been placed yet. The first visible button computes
            ' the centred start position and later ones step right from it.
            lngLeftofButtons = 0

            ' Count number of nav buttons
            Dim intNumButtons As Integer = 0
            ' The total width assumes every button is as wide as btnViewerNav, plus a 6 px gap.
            If btnViewerNav.Visible Then intNumButtons = intNumButtons + 1
            If btnAddTo.Visible Then intNumButtons = intNumButtons + 1
            If btnUpload.Visible Then intNumButtons = intNumButtons + 1
            If btnDownload.Visible Then intNumButtons = intNumButtons + 1
            If btnClear.Visible Then intNumButtons = intNumButtons + 1

            ' Calculate the total width that buttons occupy
            Dim totalButtonWidth As Integer = (btnViewerNav.Width + 6) * intNumButtons

            ' Go through each button and reposition
            If btnViewerNav.Visible Then
                btnViewerNav.Top = ctlThisControl.Top + ctlThisControl.Height + 3

                ' Buttons start centered
                lngLeftofButtons = ctlThisControl.Left + (Int(ctlThisControl.Width / 2) - Int(totalButtonWidth / 2))
                ' For example, with 3 visible buttons of width 23 the total is 87. A grid at left
                ' 10 with width 300 then starts its buttons at 10 + 150 - 43 = 117.
                btnViewerNav.Left = lngLeftofButtons
            End If

            If btnAddTo.Visible Then
                btnAddTo.Top = ctlThisControl.Top + ctlThisControl.Height + 3

                ' If this is first button, account for it occupying possibly fewer buttons
                If lngLeftofButtons = 0 Then
                    lngLeftofButtons = ctlThisControl.Left + (Int(ctlThisControl.Width / 2) - Int(totalButtonWidth / 2))
                Else
                    ' Other buttons just pick up where last left off
                    lngLeftofButtons = lngLeftofButtons + btnAddTo.Width + 6
                End If
                btnAddTo.Left = lngLeftofButtons
            End If

            If btnUpload.Visible Then
                btnUpload.Top = ctlThisControl.Top + ctlThisControl.Height + 3

                If lngLeftofButtons = 0 Then
                    lngLeftofButtons = ctlThisControl.Left + (Int(ctlThisControl.Width / 2) - Int(totalButtonWidth / 2))
                Else
                    lngLeftofButtons = lngLeftofButtons + btnUpload.Width + 6
                End If
                btnUpload.Left = lngLeftofButtons
            End If

            If btnDownload.Visible Then
                btnDownload.Top = ctlThisControl.Top + ctlThisControl.Height + 3

                If lngLeftofButtons = 0 Then
                    lngLeftofButtons = ctlThisControl.Left + (Int(ctlThisControl.Width / 2) - Int(totalButtonWidth / 2))
                Else
                    lngLeftofButtons = lngLeftofButtons + btnDownload.Width + 6
                End If
                btnDownload.Left = lngLeftofButtons
            End If

            If btnClear.Visible Then
                btnClear.Top = ctlThisControl.Top + ctlThisControl.Height + 3

                If lngLeftofButtons = 0 Then
                    lngLeftofButtons = ctlThisControl.Left + (Int(ctlThisControl.Width / 2) - Int(totalButtonWidth / 2))
                Else
                    lngLeftofButtons = lngLeftofButtons + btnClear.Width + 6
                End If
                btnClear.Left = lngLeftofButtons
            End If

        Else

            ' -1 means no Destination was given, so Container_Col_Id is left out of the UPDATE. 0
            ' marks the main tab area.
            lngContainerColID = -1

            ' refresh Containers
            If Not IsNothing(Destination) Then
                lngContainerColID = 0
                ' Containers whose name starts with TABMAIN, in any case, count as top level and
                ' clear the container columns 38 to 40.
                If UCase(VB.Left(Destination.Name, 7)) <> "TABMAIN" Then

                    ' Destination.Tag is the container's own arrFieldProp row. Its column 10 is
                    ' the Col_ID that gets stored, and column 1 is its type code.
                    lngContainerColID = arrFieldProp(Destination.Tag, 10)
                    Select Case True
                        Case arrFieldProp(Destination.tag, 1) = "T" ' Tab
                            arrFieldProp(v_intPropRow, 38) = arrFieldProp(Destination.Tag, 10)
                            arrFieldProp(v_intPropRow, 40) = arrFieldProp(Destination.tag, 1)
                            ' Tab pages are stored 1-based from the parent's SelectedIndex; frames
                            ' store 0. Any other container type leaves columns 38 to 40 unchanged
                            ' but still saves its Col_ID.
                            arrFieldProp(v_intPropRow, 39) = Destination.Parent.SelectedIndex + 1
                        Case arrFieldProp(Destination.tag, 1) = "F" 'Frame
                            arrFieldProp(v_intPropRow, 38) = arrFieldProp(Destination.Tag, 10)
                            arrFieldProp(v_intPropRow, 40) = arrFieldProp(Destination.tag, 1)
                            arrFieldProp(v_intPropRow, 39) = 0
                    End Select
                Else
                    arrFieldProp(v_intPropRow, 38) = 0
                    arrFieldProp(v_intPropRow, 40) = ""
                    arrFieldProp(v_intPropRow, 39) = 0
                End If
            End If

            ' reset tabadjust for framed controls
            intTempTop = 0
            ' Controls on a tab get extra stored top from column 47. For example, with column 47 =
            ' 2 the stored top is lngTop + 2 * pGRIDTABADJUST - 4. The on-screen Top is not
            ' changed.
            If CC(arrFieldProp(v_intPropRow, 40)) = "T" Then
                intTempTop = pGRIDTABADJUST * arrFieldProp(v_intPropRow, 47) - 2 * arrFieldProp(v_intPropRow, 47)
            End If

            ' Generate SQL statement to update DB
            strSQL = "UPDATE RefColumn SET CTop = " & Pixel2Twips(lngTop + intTempTop) & ", CLeft = " & Pixel2Twips(lngLeft)

            ' set CTab
            If v_lngTabIndex > 0 Then
                ' TabIndex is written only when it differs from the control's current value.
                If v_lngTabIndex <> ctlThisControl.TabIndex Then
                    strSQL = strSQL & ", TabIndex = " & v_lngTabIndex
                End If
            End If

            If lngWidth > 0 Then strSQL = strSQL & ", CSize = " & Pixel2Twips(lngWidth)
            If lngHeight > 0 Then strSQL = strSQL & ", CHeight = " & Pixel2Twips(lngHeight)
            ' The label width is stored as given, without twips conversion.
            If v_lngLabelWidth > 0 Then strSQL = strSQL & ", LabelWidth = " & v_lngLabelWidth

            If Not IsNothing(Destination) Then
                If UCase(VB.Left(Destination.Name, 7)) <> "TABMAIN" Then
                    If arrFieldProp(Destination.tag, 1) = "T" Then strSQL = strSQL & ", Container_Tab = " & Destination.Parent.SelectedIndex + 1
                End If
            End If

            If Len(v_strSLabel) > 0 Then
                ' The caption is stored even without a label. The label text and column 8 are only
                ' updated when a label exists.
                strSQL = strSQL & ", SLabel = '" & ApConv(v_strSLabel) & "'"
                If Not IsNothing(lblThisLabel) Then
                    lblThisLabel.Text = v_strSLabel
                    arrFieldProp(v_intPropRow, 8) = v_strSLabel
                End If
            End If

            ' The description is stored and kept in column 11. It also goes to the status bar with
            ' each & doubled, so an ampersand shows as text and is not read as a mnemonic.
            If Len(v_strDesc) > 0 Then
                strSQL = strSQL & ", Description = '" & ApConv(v_strDesc) & "'"

                ' Set on control or during run time in a tooltip
                SetTip = m_FieldTip
                ' The type code picks the tooltip mechanism: a ToolTip property for D, C, N, S and
                ' A, ToolTipText for memos, and the shared m_FieldTip for all others.
                Select Case arrFieldProp(v_intPropRow, 1)
                    Case "D", "C", "N", "S", "A" 'Datebox, Constant, Numeric, String, Autonumber
                        ctlThisControl.ToolTip = v_strDesc
                    Case "M" ' Memo
                        ctlThisControl.ToolTipText = v_strDesc
                    Case Else
                        SetTip.SetToolTip(CType(ctlThisControl, Control), v_strDesc)
                End Select
                ' Set Status Bar
                lblDetailStatus.Text = Replace(v_strDesc, "&", "&&")
                arrFieldProp(v_intPropRow, 11) = v_strDesc
            End If

            If lngContainerColID > -1 Then strSQL = strSQL & ", Container_Col_Id = " & lngContainerColID

            ' The row is found by table and Col_ID from column 10, the same column that identifies
            ' containers.
            strSQL = strSQL & " WHERE Tab_LinkID = " & TableNumber & " AND Col_ID = " & arrFieldProp(v_intPropRow, 10)
            objRefCommonDB.ExecuteSQL(strSQL)

            ' Set the label
            If lblThisLabel IsNot Nothing Then
                ' A memo with column 29 = "N" puts its label at the given position and pushes the
                ' control below it. This replaces the Top set earlier. Other labels sit to the
                ' left, for example lngLeft 120 with label width 80 gives a label Left of 38.
                If arrFieldProp(v_intPropRow, 1) = "M" And arrFieldProp(v_intPropRow, 29) = "N" Then   ' Memo
                    lblThisLabel.Top = lngTop
                    lblThisLabel.Left = lngLeft
                    ctlThisControl.Top = lblThisLabel.Top + lblThisLabel.Height + 3
                Else
                    lblThisLabel.Top = lngTop + 3
                    lblThisLabel.Left = lngLeft - lblThisLabel.Width - 2
                End If
            End If

            ' The default of 0 is neither applied to the control nor stored, since the SQL part
            ' needs a value above 0.
            If v_lngTabIndex > 0 Then ctlThisControl.TabIndex = v_lngTabIndex
        End If

    End Sub

#End Region


End Class
