Option Strict Off
Option Explicit On

Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports CommonDBLayer.clsDBLayer
Imports VALROTIA_Controls
Imports System.Windows.Forms
Imports VALROTIA_Lookup


Partial Public Class clsReference
    
    Public Function UpdateControl(ByVal v_lngCol_D As Long, ByVal r_objValue As Object) As Boolean
        'Update the referenced control proprties such as Text etc.
        Dim iLoop1 As Integer
        Dim lngFieldCount As Integer
        Dim DateBox As VALROTIA_Controls.ctlDateBox
        Dim DoubleBox As VALROTIA_Controls.ctlDoubleBox
        Dim TextBox As VALROTIA_Controls.clsTextBox
        Dim Memo As VALROTIA_Controls.ctlMemo
        Dim Lookup As VALROTIA_Lookup.ctlLookup
        Dim CheckBox As CheckBox
        Dim r_AddUnchagedControl As Boolean = True 'Fault 10933

        ' UBound on dimension 1 gives the last row index, so the loop below includes that row.
        lngFieldCount = UBound(arrFieldProp, 1)

        'Fault H1014_66_1: Check that the current value of the control
        'does not match the value we are trying to update it with before changing it to 
        'prevent unnecessary re-evaluation of the control when this screen function is
        'called from a control's change event.
        
        For iLoop1 = 0 To lngFieldCount
            ' Column 10 of each row holds the column id. Only the first matching row is handled,
            ' because of the Exit For, so any later duplicate rows are ignored.
            If arrFieldProp(iLoop1, 10) = v_lngCol_D Then
                'We have found our Control.
                'Update the value of the control from the screen.

                Select Case arrFieldProp(iLoop1, 1) 'Column data type.

                    Case "M" 'Memos
                        'Found our Memo control
                        Memo = arrFieldProp(iLoop1, 44)
                        ' Writing only when the value differs keeps the control's change event
                        ' from firing again. With Option Strict Off, r_objValue is converted at
                        ' run time, and a value that cannot convert throws.
                        If Memo.Text <> r_objValue Then
                            Memo.Text = r_objValue
                        Else
                            r_AddUnchagedControl = False
                        End If

                    Case "C" 'Text/Combo/Powercombo  boxes, option groups.
                        ' Column 9 equal to "N" means column 44 holds a plain box. Any other value
                        ' means it is treated as a lookup.
                        If arrFieldProp(iLoop1, 9) = "N" Then
                            'Found our TextBox control.
                            TextBox = arrFieldProp(iLoop1, 44)
                            If TextBox.Text <> r_objValue Then
                                TextBox.Text = r_objValue
                            Else
                                r_AddUnchagedControl = False
                            End If
                        Else
                            'Might be a Lookup table, 
                            'so assume no hardcoded combos on screens
                            'if it's a fixed list, populate with infragistics combos not lookups
                            'same goes for option groups
                            Lookup = arrFieldProp(iLoop1, 44)
                            ' The Value argument is a Boolean. It is True for every table except
                            ' REFUDFCOMBO, and the name is compared case-insensitively.
                            If Lookup.Value(UCase(Lookup.TableName) <> "REFUDFCOMBO") <> r_objValue Then
                                Lookup.Value(UCase(Lookup.TableName) <> "REFUDFCOMBO") = r_objValue
                            Else
                                r_AddUnchagedControl = False
                            End If

                        End If

                    Case "D" 'Date boxes
                        'Found our DateBox control.
                        DateBox = arrFieldProp(iLoop1, 44)
                        If DateBox.Value <> r_objValue Then
                            DateBox.Value = r_objValue
                        Else
                            r_AddUnchagedControl = False
                        End If

                    Case "N", "S", "A" 'Number/Computation/Timecode boxes
                        'Found our DoubleBox/Lookup control.
                        If arrFieldProp(iLoop1, 9) = "N" Then
                            DoubleBox = arrFieldProp(iLoop1, 44)
                            If DoubleBox.Value <> r_objValue Then
                                DoubleBox.Value = r_objValue
                            Else
                                r_AddUnchagedControl = False
                            End If
                        Else
                            Lookup = arrFieldProp(iLoop1, 44)
                            If Lookup.Value(UCase(Lookup.TableName) <> "REFUDFCOMBO") <> r_objValue Then
                                Lookup.Value(UCase(Lookup.TableName) <> "REFUDFCOMBO") = r_objValue
                            Else
                                r_AddUnchagedControl = False
                            End If
                        End If

                    Case "B" 'Logic boxes, checkboxes
                        'Found our CheckBox control.
                        CheckBox = arrFieldProp(iLoop1, 44)
                        If CheckBox.Checked <> r_objValue Then
                            CheckBox.Checked = r_objValue
                        Else
                            r_AddUnchagedControl = False
                        End If

                    Case Else
                        ' An unrecognised data type leaves the control untouched and reports no
                        ' change.
                        r_AddUnchagedControl = False
                End Select

                Exit For
            End If
        Next iLoop1

        'Fault 12096
        'If we have a control which has a value already equal to the calculated value
        'we do not need to continue with the calc.
        'Fault 11072 - Restrict situations in which the update control type
        'event are called in the screen change event procedures

        If iLoop1 > lngFieldCount Then
            ' If the loop ends without Exit For, iLoop1 is lngFieldCount + 1, so an unknown column
            ' reports no change.
            r_AddUnchagedControl = False
        End If
        ' True only when a matching control was actually given a new value.
        UpdateControl = r_AddUnchagedControl

    End Function

End Class
