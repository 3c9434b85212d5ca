' Part of the ctlReference user control that arranges and enables its field editors.
' SetUDFContainers moves each user-defined field's label and editor into the container or tab page
' named in arrFieldProp and sets its vertical position from twips offsets. UpdateControls turns
' strActivity and the busy flag into an activity level (0 idle, 1 editing, 2 busy), then sets
' buttons, grid column controls and field controls, with Update2Enabled deciding for most field
' rows. ValidCol decides whether a column needs ValidColFields, and ReSetLabel shows, re-captions
' and right-aligns a field's label.
Imports System.ComponentModel
Imports Microsoft.VisualBasic
Imports CommonDBFunctions
Imports CommonLibrary.LookupForm
Imports VALROTIA_Search

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    'Feature: Make control resizable

    'New array variables to replace old record variables

    Private Sub SetUDFContainers()

        Dim intCount As Integer
        Dim objUDFNamePlace As Control = Nothing
        For intCount = 0 To UBound(arrFieldProp)
            ' Only rows with a positive container reference in column 38 are moved; the label
            ' found by GetControl is handed back through objUDFNamePlace.
            If NC(arrFieldProp(intCount, 38)) > 0 Then
                'Don't bother with anything that doesn't have a udf container value here

                Dim objContainer As Control = GetControl(arrFieldProp, NC(arrFieldProp(intCount, 38)))

                If IsNothing(objContainer) = False Then

                    Dim objUDFContents As Control = GetControl(arrFieldProp, NC(arrFieldProp(intCount, 10)), objUDFNamePlace)

                    ' A "T" in column 40 means the container is a tab control and column 39 holds
                    ' a 1-based page number, so a value of 2 selects TabPages(1).
                    If CC(arrFieldProp(intCount, 40)) = "T" Then
                        Dim objTab As TabControl = objContainer
                        objContainer = objTab.TabPages(CInt(NC(arrFieldProp(intCount, 39)) - 1))
                    End If

                    If IsNothing(objUDFNamePlace) = False Then
                        ' Width is saved before the Parent change and written back afterwards
                        ' because reparenting can resize the label.
                        Dim lngWidth = objUDFNamePlace.Width
                        objUDFNamePlace.Parent = objContainer
                        'Sizing is getting screwed up here so correct it
                        objUDFNamePlace.Width = lngWidth

                        If arrFieldProp(intCount, 41) > 0 Then
                            ' Column 41 is a top offset in twips; the label sits 3 pixels below
                            ' the converted offset.
                            objUDFNamePlace.Top = (Utility.Twips2Pixel(arrFieldProp(intCount, 41)) + 3)
                        End If
                    End If


                    If IsNothing(objUDFContents) = False Then
                        ' Left, top and width are captured first so SetBounds restores the same
                        ' coordinates, now relative to the new parent.
                        Dim lngWidth = objUDFContents.Width
                        Dim lngLeft = objUDFContents.Left
                        Dim lngTop = objUDFContents.Top
                        objUDFContents.Parent = objContainer
                        objUDFContents.SetBounds(lngLeft, lngTop, lngWidth, objUDFContents.Height)

                        'Feature: Make control resizeable
                        Dim intRTAdjust As Integer = 0

                        If CC(arrFieldProp(intCount, 40)) = "T" Then
                            ' Fields on tab pages move up by (pGRIDTABADJUST - 2) times column 47;
                            ' with pGRIDTABADJUST of 10 and column 47 of 2, the shift is 16
                            ' pixels.
                            intRTAdjust = (pGRIDTABADJUST * arrFieldProp(intCount, 47)) - (2 * arrFieldProp(intCount, 47))
                        End If

                        ' For "M" rows the order depends on column 29: not "Y" puts the label at
                        ' the offset and the editor straight below it, while "Y" puts the editor
                        ' at the offset and the label 3 pixels lower. Other types move only when
                        ' the offset is positive.
                        If arrFieldProp(intCount, 1) = "M" Then
                            If arrFieldProp(intCount, 29) <> "Y" Then
                                If IsNothing(objUDFNamePlace) = False Then objUDFNamePlace.Top = ((Utility.Twips2Pixel(arrFieldProp(intCount, 41)) - intRTAdjust))
                                ' The editor is moved here only when a label exists, because its
                                ' top is taken from the label's bottom.
                                If IsNothing(objUDFNamePlace) = False Then objUDFContents.Top = (objUDFNamePlace.Top + objUDFNamePlace.Height)
                            Else
                                objUDFContents.Top = ((Utility.Twips2Pixel(arrFieldProp(intCount, 41)) - intRTAdjust))
                                If IsNothing(objUDFNamePlace) = False Then objUDFNamePlace.Top = (Utility.Twips2Pixel(arrFieldProp(intCount, 41)) - intRTAdjust + 3)
                            End If
                        ElseIf arrFieldProp(intCount, 41) > 0 Then
                            objUDFContents.Top = ((Utility.Twips2Pixel(arrFieldProp(intCount, 41)) - intRTAdjust))
                            If IsNothing(objUDFNamePlace) = False Then objUDFNamePlace.Top = (Utility.Twips2Pixel(arrFieldProp(intCount, 41)) - intRTAdjust + 3)
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    Private Sub UpdateControls(Optional ByVal bolBusy As Boolean = False)

        Dim intcount As Integer
        Dim intActivity As Integer

        ' A busy call wins over strActivity; "NOACT" and "LOAD" count as idle (0) and any other
        ' activity as editing (1).
        If bolBusy = True Then
            intActivity = 2
        ElseIf strActivity = "NOACT" Or strActivity = "LOAD" Then
            intActivity = 0
        ElseIf strActivity <> "NOACT" And strActivity <> "LOAD" Then
            intActivity = 1
        End If

        'Buttons begin
        If (Not ViewOnly) And (Not bolGridOnly) Then
            cmdSave.Visible = True
            cmdCancel.Visible = True

            ' cmdAdd and cmdAdd2 are never both visible: the "DPS" flag picks which one is shown.
            cmdAdd.Visible = (HideAdd = False And InStr(m_strFlags, "DPS") = 0)
            cmdAdd2.Visible = (HideAdd = False And InStr(m_strFlags, "DPS") > 0)

            cmdAddDup.Visible = ((Not HideAdd) And (Not HideReplicate))
            cmdDelete.Visible = True

            ' Save and Cancel work only while editing, whereas Add, Duplicate, Delete and Field
            ' Replace work only while idle.
            cmdSave.Enabled = (intActivity = 1 And intActivity <> 2)
            cmdCancel.Enabled = (intActivity = 1 And intActivity <> 2)
            ' When HideAdd is set, the add buttons keep their previous Enabled state.
            If HideAdd = False Then
                cmdAdd.Enabled = (intActivity = 0 And intActivity <> 2)
                cmdAdd2.Enabled = (intActivity = 0 And intActivity <> 2)
                cmdAddDup.Enabled = (intActivity = 0 And intActivity <> 2)
            End If
            If (Not HideDelete) Then cmdDelete.Enabled = (intActivity = 0 And intActivity <> 2)
            cmdFieldReplace.Enabled = (intActivity = 0 And intActivity <> 2)
        Else
            ' In view-only or grid-only mode every editing button, Field Replace included, is
            ' hidden rather than disabled.
            cmdSave.Visible = False
            cmdCancel.Visible = False

            cmdAdd.Visible = False
            cmdAdd2.Visible = False
            cmdAddDup.Visible = False
            cmdDelete.Visible = False
            cmdFieldReplace.Visible = False


        End If
        ' Print and both exit buttons stay available in every state except busy.
        cmdPrint.Enabled = intActivity <> 2
        cmdExit.Enabled = intActivity <> 2
        cmdExitLeft.Enabled = intActivity <> 2
        cmdQuery.Enabled = (intActivity = 0 And intActivity <> 2)
        cmdRefresh.Enabled = (intActivity = 0 And intActivity <> 2)

        If Not bolFormOnly Then
            cmdFind.Enabled = (intActivity = 0 And intActivity <> 2)
        Else
            cmdFind.Visible = False
            cmdFindSep.Visible = False

        End If

        cmdExtra.Enabled = (intActivity = 0 And intActivity <> 2)

        ' The grid takes input only when idle and its text is greyed otherwise, so the current
        ' record cannot change during an edit.
        grdReference.Enabled = (intActivity = 0 And intActivity <> 2)
        If Not (intActivity = 0 And intActivity <> 2) Then
            grdReference.ForeColor = System.Drawing.SystemColors.GrayText
        Else
            grdReference.ForeColor = System.Drawing.SystemColors.WindowText
        End If

        'Fields begin
        If IsNothing(arrGridProp) = False Then
            ' Columns 14 to 18 of each grid row hold controls; a "Y" in column 0 disables 14 to
            ' 17, and columns 5 to 8 disable particular ones. Column 18 ignores ViewOnly.
            For intcount = 0 To UBound(arrGridProp)

                'Allows cells to be enabled
                arrGridProp(intcount, 14).Enabled = ((intActivity = 0 And intActivity <> 2) And Not ViewOnly) And (arrGridProp(intcount, 5) <> "Y" And arrGridProp(intcount, 0) <> "Y")
                arrGridProp(intcount, 15).Enabled = ((intActivity = 0 And intActivity <> 2) And Not ViewOnly) And (arrGridProp(intcount, 6) <> "Y" And arrGridProp(intcount, 5) <> "Y" And arrGridProp(intcount, 0) <> "Y")

                arrGridProp(intcount, 16).Enabled = ((intActivity = 0 And intActivity <> 2) And Not ViewOnly) And (arrGridProp(intcount, 0) <> "Y")
                arrGridProp(intcount, 17).Enabled = ((intActivity = 0 And intActivity <> 2) And Not ViewOnly) And (arrGridProp(intcount, 7) <> "Y" And arrGridProp(intcount, 0) <> "Y")
                arrGridProp(intcount, 18).Enabled = ((intActivity = 0 And intActivity <> 2) And arrGridProp(intcount, 8) <> "Y")

            Next
        End If

        'Fields begin
        If IsNothing(arrFieldProp) = False Then
            For intcount = 0 To UBound(arrFieldProp)

                ' Column 44 holds the field's editing control; rows without one are skipped.
                If IsNothing(arrFieldProp(intcount, 44)) = False Then
                    Select Case arrFieldProp(intcount, 1)
                        Case "U"
                            ' Fields whose name starts with "UDF" are enabled when idle or when
                            ' column 4 is "E", but never while busy.
                            If Strings.Left(arrFieldProp(intcount, 0), 3) = "UDF" Then 'we cant stop them playing with udfs though
                                arrFieldProp(intcount, 44).Enabled = ((intActivity = 0 Or CC(arrFieldProp(intcount, 4)) = "E") And intActivity <> 2)
                            Else
                                arrFieldProp(intcount, 44).Enabled = (Update2Enabled(intcount, intActivity) Or (CC(arrFieldProp(intcount, 4)) = "E" And arrFieldProp(intcount, 30) And arrFieldProp(intcount, 4) = "A"))
                            End If

                        Case "M"
                            ' "M" fields are set through Locked instead of Enabled.
                            arrFieldProp(intcount, 44).Locked = Not (Update2Enabled(intcount, intActivity))
                        Case "N", "S", "A", "D", "B", "C"
                            arrFieldProp(intcount, 44).Enabled = Update2Enabled(intcount, intActivity)
                    End Select

                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The function returns False unless a branch assigns it, which is the case for "S" and "A"
    ''' types during ADD.
    ''' </summary>
    Private Function Update2Enabled(intPropRow As Integer, intActivity As Integer) As Boolean
        'Mainly takes care of logic
        If (Not ViewOnly) And (intActivity <> 2) Then
            ' Rows that fail this check follow AllowMove instead of the add and edit rules.
            If arrFieldProp(intPropRow, 15) = "Y" And arrFieldProp(intPropRow, 16) = "N" And (arrFieldProp(intPropRow, 30) Or (arrFieldProp(intPropRow, 4) = "A" And arrFieldProp(intPropRow, 1) <> "U")) Then
                If strActivity = "ADD" And arrFieldProp(intPropRow, 1) <> "U" Then
                    If arrFieldProp(intPropRow, 1) <> "S" And arrFieldProp(intPropRow, 1) <> "A" Then
                        Update2Enabled = arrFieldProp(intPropRow, 30) Or (CC(arrFieldProp(intPropRow, 4)) = "A")
                    End If
                Else
                    ' Outside ADD, a field is editable unless column 4 is "A", with extra cases
                    ' for "U" types during EDIT or outside EDIT and ADD.
                    Update2Enabled = (CC(arrFieldProp(intPropRow, 4)) <> "A" Or arrFieldProp(intPropRow, 1) = "U" And CC(arrFieldProp(intPropRow, 4)) = "E" And strActivity = "EDIT") Or (arrFieldProp(intPropRow, 1) = "U" And strActivity <> "EDIT" And strActivity <> "ADD")
                End If
            Else
                Update2Enabled = AllowMove
            End If
        Else
            Update2Enabled = False
        End If

        If InStr("F|T|P|L|I", arrFieldProp(intPropRow, 1)) > 0 Then Update2Enabled = True

    End Function

    Private Function ValidCol(strColumnName As String, intValidType As Integer, Optional v_blnSpinUp As Boolean = False, Optional v_intPreviousTab As Integer = 0, Optional ByRef r_arrdata As Object = Nothing, Optional ByRef r_blnLock As Boolean = False) As Boolean

        'Leave textbox
        If m_blnAlreadyUnloaded Then Exit Function


        ' Validation type 13 means exiting: without the "DPS" flag exit always passes, and with it
        ' exit passes only once bolOK2Exit is set; otherwise full validation runs.
        If intValidType = 13 Then 'exiting

            If InStr(m_strFlags, "DPS") = 0 Then
                ValidCol = True
                Exit Function
            Else
                If bolOK2Exit Then
                    ValidCol = True
                    Exit Function
                End If
            End If

        End If

        ' Every other validation type, and a blocked exit, is decided by ValidColFields, with the
        ' ByRef data and lock values passed through.
        ValidCol = ValidColFields(strColumnName, intValidType, v_blnSpinUp, v_intPreviousTab, r_arrdata, r_blnLock)

    End Function

    ''' <summary>
    ''' Column 45 holds the row's label and column 44 its field control; the default "Empty" caption
    ''' means the text is left unchanged.
    ''' </summary>
    Private Sub ReSetLabel(v_intRow As Integer, v_bolVisible As Boolean, Optional v_strCaption As String = "Empty")

        Dim objLabel As Label = arrFieldProp(v_intRow, 45)
        objLabel.Visible = v_bolVisible

        If v_strCaption <> "Empty" Then
            objLabel.Text = v_strCaption
            ' AutoSize is turned on before reading Width so the new text's width is used; a field
            ' at Left 200 with a 60-pixel label puts the label at Left 138.
            objLabel.AutoSize = True
            objLabel.Left = arrFieldProp(v_intRow, 44).Left - objLabel.Width - 2
        End If


    End Sub
End Class
