' Builds the controls of a tabbed reference form at run time, each from one row of a
' field-definition array, and pushes labels behind the other controls on a page. Each
' Set*Properties function creates one control and adds it to the tab page whose index is in column
' 20. It converts twip positions and sizes to pixels, stores the row number in Tag and attaches a
' per-control tooltip. It then wires the control's events to shared PASS_ or SW_ handlers, which
' can use Tag to find the row. The date builder also creates a caption label, records it in
' arrFieldProp and may mark the control as the default focus target.
Imports System.Windows.Forms.Control
Imports VB = Microsoft.VisualBasic
Imports System.String

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Walks every page of the tab control and moves each Label to the end of that page's control
    ''' collection, which WinForms treats as the back of the z-order, so labels are drawn under the
    ''' controls they sit beside.
    ''' </summary>
    Private Sub SetLabels2Back(ByRef r_objTab As TabControl)

        Dim objLabel As Label
        Dim objPage As TabPage
        Dim intEle As Integer
        Dim intTab As Integer
        Dim intContrls As Integer

        For intTab = 0 To r_objTab.TabPages.Count - 1
            objPage = r_objTab.TabPages.Item(intTab)
            intContrls = objPage.Controls.Count

            ' Counts down so that moving a label to the end only shifts entries already visited,
            ' and each original child is examined exactly once.
            For intEle = intContrls - 1 To 0 Step -1
                If TypeName(objPage.Controls.Item(intEle)) = "Label" Then
                    objLabel = objPage.Controls.Item(intEle)
                    ' An index past the last position is clamped by SetChildIndex to the final
                    ' slot, so Count + 1 simply means "move to the end".
                    objPage.Controls.SetChildIndex(objLabel, objPage.Controls.Count + 1)
                End If
            Next intEle
        Next intTab

    End Sub
    ''' <summary>
    ''' Does the same as SetLabels2Back for the direct children of one container rather than for
    ''' every tab page.
    ''' </summary>
    Private Sub SetLabels2BackFrame(ByRef r_objFrame As Control)

        Dim objLabel As Label
        Dim intEle As Integer
        Dim intContrls As Integer

        intContrls = r_objFrame.Controls.Count
        For intEle = intContrls - 1 To 0 Step -1
            If TypeName(r_objFrame.Controls.Item(intEle)) = "Label" Then
                objLabel = r_objFrame.Controls.Item(intEle)
                r_objFrame.Controls.SetChildIndex(objLabel, r_objFrame.Controls.Count + 1)
            End If
        Next intEle

    End Sub
    ''' <summary>
    ''' Creates an image box for field row intRow; pictures get no tab order or font, only position,
    ''' size, tooltip and mouse/focus events.
    ''' </summary>
    Private Function SetPictureProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As PictureBox

        Dim picBox As PictureBox
        Dim ToolTip1 As New ToolTip()
        Dim objPict As New clsPicture

        picBox = New PictureBox

        With picBox
            .ContextMenuStrip = FieldAttr
            ' Column 20 holds the zero-based tab page index; a value outside the page range makes
            ' the indexer throw before any property is set.
            tabReference.TabPages(CInt(arrColumns(intRow, 20))).Controls.Add(picBox)
            .Visible = True

            ' When column 18 is zero or less, Top is not assigned and stays at the control's
            ' default.
            If NC(arrColumns(intRow, 18)) > 0 Then
                .Top = Twips2Pixel(arrColumns(intRow, 18))
            Else
            End If

            If NC(arrColumns(intRow, 19)) > 0 Then
                .Left = Twips2Pixel(arrColumns(intRow, 19))
            Else
                ' When column 19 is zero or less, a fixed left edge of 2305 twips is used.
                .Left = Twips2Pixel(2305)
            End If

            .Tag = intRow

            ToolTip1.SetToolTip(picBox, arrColumns(intRow, 2))
            ' Each control gets its own ToolTip, which is released only when the control itself is
            ' disposed.
            AddHandler picBox.Disposed, Sub(s As Object, ev As EventArgs) ToolTip1.Dispose()

            ' Width and height default to 1000 twips each and are replaced by columns 3 and 4
            ' whenever those are nonzero.
            .Width = Twips2Pixel(1000)
            If NC(arrColumns(intRow, 3)) <> 0 Then
                .Width = Twips2Pixel(arrColumns(intRow, 3))
            End If
            .Height = Twips2Pixel(1000)
            If NC(arrColumns(intRow, 4)) <> 0 Then
                .Height = Twips2Pixel(arrColumns(intRow, 4))
            End If
        End With

        AddHandler picBox.DoubleClick, AddressOf PASS_DoubleClick
        AddHandler picBox.GotFocus, AddressOf PASS_GotFocus
        AddHandler picBox.MouseDown, AddressOf PASS_MouseDown
        AddHandler picBox.MouseMove, AddressOf PASS_MouseMove
        AddHandler picBox.MouseUp, AddressOf PASS_MouseUp

        Return picBox

    End Function
    ''' <summary>
    ''' Creates a radio button for row intRow, with explicit tab order, system flat style, font and
    ''' caption from column 29.
    ''' </summary>
    Private Function SetOptionProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As RadioButton

        Dim rdoBox As RadioButton
        Dim ToolTip1 As New ToolTip()

        rdoBox = New RadioButton

        With rdoBox
            .ContextMenuStrip = FieldAttr
            tabReference.TabPages(CInt(arrColumns(intRow, 20))).Controls.Add(rdoBox)
            .Visible = True
            ' Column 43 gives the tab index when positive; otherwise row 7 gets 7 + 4 = 11,
            ' keeping generated controls in row order.
            .TabIndex = IIf(NC(arrColumns(intRow, 43)) > 0, NC(arrColumns(intRow, 43)), intRow + 4)
            .FlatStyle = System.Windows.Forms.FlatStyle.System
            If NC(arrColumns(intRow, 18)) > 0 Then
                .Top = Twips2Pixel(arrColumns(intRow, 18))
            Else
            End If


            If NC(arrColumns(intRow, 19)) > 0 Then
                .Left = Twips2Pixel(arrColumns(intRow, 19))
            Else
                .Left = Twips2Pixel(2305)
            End If

            .Tag = intRow

            ToolTip1.SetToolTip(rdoBox, arrColumns(intRow, 2))
            AddHandler rdoBox.Disposed, Sub(s As Object, ev As EventArgs) ToolTip1.Dispose()

            .Width = Twips2Pixel(1000)
            If NC(arrColumns(intRow, 3)) <> 0 Then
                .Width = Twips2Pixel(arrColumns(intRow, 3))
            End If
            .Height = Twips2Pixel(315)
            If NC(arrColumns(intRow, 4)) <> 0 Then
                .Height = Twips2Pixel(arrColumns(intRow, 4))
            End If

            ' Font name comes from column 35, defaulting to Microsoft Sans Serif, and size from
            ' column 36, defaulting to 8. Columns 37 and 38 are passed as true only when they hold
            ' exactly "Y".
            .Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8), CC(arrColumns(intRow, 37)) = "Y", CC(arrColumns(intRow, 38)) = "Y", False)
            .Text = CC(arrColumns(intRow, 29))
        End With

        AddHandler rdoBox.Click, AddressOf PASS_Click
        AddHandler rdoBox.GotFocus, AddressOf PASS_GotFocus
        AddHandler rdoBox.KeyDown, AddressOf PASS_KeyDown
        AddHandler rdoBox.MouseDown, AddressOf PASS_MouseDown
        AddHandler rdoBox.MouseMove, AddressOf PASS_MouseMove
        AddHandler rdoBox.MouseUp, AddressOf PASS_MouseUp

        Return rdoBox

    End Function
    ''' <summary>
    ''' Builds a check box the same way as SetOptionProperties, with the same defaults of 1000 by
    ''' 315 twips; unlike the other builders it assigns no context menu.
    ''' </summary>
    Private Function SetUDFCheckBoxProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As CheckBox

        Dim chkBox As CheckBox
        Dim ToolTip2 As New ToolTip()

        chkBox = New CheckBox

        With chkBox


            tabReference.TabPages(CInt(arrColumns(intRow, 20))).Controls.Add(chkBox)
            .Visible = True
            .TabIndex = IIf(NC(arrColumns(intRow, 43)) > 0, NC(arrColumns(intRow, 43)), intRow + 4)
            .FlatStyle = System.Windows.Forms.FlatStyle.System
            If NC(arrColumns(intRow, 18)) > 0 Then
                .Top = Twips2Pixel(arrColumns(intRow, 18))
            Else

            End If

            If NC(arrColumns(intRow, 19)) > 0 Then
                .Left = Twips2Pixel(arrColumns(intRow, 19))
            Else
                .Left = Twips2Pixel(2305)
            End If

            .Tag = intRow

            ToolTip2.SetToolTip(chkBox, arrColumns(intRow, 2))
            AddHandler chkBox.Disposed, Sub(s As Object, ev As EventArgs) ToolTip2.Dispose()

            .Width = Twips2Pixel(1000)
            If NC(arrColumns(intRow, 3)) <> 0 Then
                .Width = Twips2Pixel(arrColumns(intRow, 3))
            End If
            .Height = Twips2Pixel(315)
            If NC(arrColumns(intRow, 4)) <> 0 Then
                .Height = Twips2Pixel(arrColumns(intRow, 4))
            End If


            .Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8), CC(arrColumns(intRow, 37)) = "Y", CC(arrColumns(intRow, 38)) = "Y", False)
            .Text = CC(arrColumns(intRow, 29))

        End With

        AddHandler chkBox.Click, AddressOf PASS_Click
        AddHandler chkBox.GotFocus, AddressOf PASS_GotFocus
        AddHandler chkBox.KeyDown, AddressOf PASS_KeyDown
        AddHandler chkBox.MouseDown, AddressOf PASS_MouseDown
        AddHandler chkBox.MouseMove, AddressOf PASS_MouseMove
        AddHandler chkBox.MouseUp, AddressOf PASS_MouseUp

        Return chkBox

    End Function
    ''' <summary>
    ''' Creates a date box and its caption label for row intRow. The date box colour reflects
    ''' whether column 8 marks the field as required, and its events go to the SW_ handlers rather
    ''' than the PASS_ ones.
    ''' </summary>
    Private Function SetDateProperties(ByVal arrColumns As Object, ByVal intRow As Integer) As VBP_Controls.ctlDateBox

        Dim objDate As VBP_Controls.ctlDateBox
        Dim objLabel As Label

        objDate = New VBP_Controls.ctlDateBox

        With objDate
            .ContextMenuStrip = FieldAttr
            tabReference.TabPages(CInt(arrColumns(intRow, 20))).Controls.Add(objDate)
            ' The date box is shown only when column 23 is exactly "Y"; any other value hides it.
            .Visible = CC(arrColumns(intRow, 23)) = "Y"
            .TabIndex = IIf(NC(arrColumns(intRow, 43)) > 0, NC(arrColumns(intRow, 43)), intRow + 4)
            If NC(arrColumns(intRow, 19)) > 0 Then
                .Left = Twips2Pixel(arrColumns(intRow, 19))
            Else
                .Left = Twips2Pixel(2305)
            End If

            If CC(arrColumns(intRow, 8)) = "Y" Then
                .BackColor = lngReqColor
            Else
                .BackColor = lngUnReqColor
            End If

            ' The label is kept in column 45 of arrFieldProp so later code can reach the caption
            ' for this row.
            objLabel = CreateLabel(arrColumns, intRow)
            arrFieldProp(intRow, 45) = objLabel
            tabReference.TabPages(CInt(arrColumns(intRow, 20))).Controls.Add(objLabel)

            If NC(arrColumns(intRow, 18)) > 0 Then
                .Top = Twips2Pixel(arrColumns(intRow, 18))
            Else
                ' Without a stored top, the box aligns vertically with its label.
                .Top = objLabel.Top
            End If

            ' The label sits just left of the box with a 2-pixel gap; for a box at Left 150 and a
            ' 100-pixel label, the label's Left is 150 - 100 - 2 = 48.
            objLabel.Left = .Left - objLabel.Width - 2
            objLabel.Tag = intRow
            .Tag = intRow
            .UniqueID = intRow
            .ToolTip = arrColumns(intRow, 2)
            .HourFormat = HourFormat
            .UseAMPM = CC(arrColumns(intRow, 56)) = "Y"
            ' Date drop-down and spinner are on unless their columns hold exactly "N", whereas
            ' AM/PM needs an explicit "Y".
            .ShowDateDrop = CC(arrColumns(intRow, 54)) <> "N"
            .ShowSpinner = CC(arrColumns(intRow, 53)) <> "N"
            .ShowCentury = True
            If CC(arrColumns(intRow, 31)) = "Y" Then
                .ShowTime = True
            End If
            .Width = Twips2Pixel(1000)
            If NC(arrColumns(intRow, 3)) <> 0 Then
                .Width = Twips2Pixel(arrColumns(intRow, 3))
            End If
            .Height = Twips2Pixel(315)
            If NC(arrColumns(intRow, 4)) <> 0 Then
                .Height = Twips2Pixel(arrColumns(intRow, 4))
            End If
            .Font = CreateFont(IIf(Len(CC(arrColumns(intRow, 35))) > 0, CC(arrColumns(intRow, 35)), "Microsoft Sans Serif"), IIf(NC(arrColumns(intRow, 36)) > 0, NC(arrColumns(intRow, 36)), 8), CC(arrColumns(intRow, 37)) = "Y", CC(arrColumns(intRow, 38)) = "Y", False)

        End With

        AddHandler objDate.Change, AddressOf SW_Change
        AddHandler objDate.Click, AddressOf SW_Click
        AddHandler objDate.GotFocus, AddressOf SW_GotFocus
        AddHandler objDate.KeyDown, AddressOf SW_KeyDown
        AddHandler objDate.KeyPress, AddressOf SW_KeyPress
        AddHandler objDate.MouseDown, AddressOf SW_MouseDown
        AddHandler objDate.MouseMove, AddressOf SW_MouseMove
        AddHandler objDate.MouseUp, AddressOf SW_MouseUp

        ' A "Y" in column 32 marks this box as the initial focus target; if several rows have it,
        ' the last one built wins.
        If CC(arrColumns(intRow, 32)) = "Y" Then
            bolFirstControlSet = True
            ctlDefaultFocus = objDate
        End If

        Return objDate

    End Function
End Class
