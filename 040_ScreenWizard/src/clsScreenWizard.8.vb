' Renders a single checkbox field as HTML table cells, and deletes a record only after checking
' that no other screen still refers to it. SetCheckBoxProperties works alone: the caller passes
' r_lngLastLeft across calls so each field's cells follow the previous field's right edge.
' DeleteReference loads the record's scatter columns and hands that row to RecordNotInUseAsCombo.
' That function looks in the Ref tables for combo columns bound to each field and counts rows that
' still use the value. Only when nothing is found does deletion go on, between the
' JustBeforeDelete and JustAfterDelete events.
Option Strict Off
Option Explicit On

Imports CommonDBLayer
Imports System
Imports System.Web
Imports System.Web.UI.WebControls

Partial Public Class clsScreenWizard
    ''' <summary>
    ''' Raised only after the DELETE statement in DeleteReference succeeds, never when it is
    ''' cancelled or fails.
    ''' </summary>
    Public Event JustAfterDelete As JustAfterDeleteEventHandler

    ''' <summary>
    ''' Returns the HTML for one checkbox row: an optional spacer cell, a 20px checkbox cell and a
    ''' label cell, plus a hidden input when needed. It advances r_lngLastLeft to the right edge of
    ''' what it drew.
    ''' </summary>
    Private Function SetCheckBoxProperties(ByRef Sys As CommonSystem.clsSystem, ByRef arrColumns As Object, ByRef arrFieldProp As Object, ByVal intRow As Integer, ByVal v_varValue As Object, ByRef r_lngLastLeft As Long, ByVal v_lngContainer_Col_ID As Long, ByVal v_intCurrentUDFTab As Integer, ByVal v_blnDisplayNotOnScreen As Boolean) As String
        Dim strOutput As String
        Dim strEnter As String = ""
        Dim lngPosTop As Long, lngPosLeft As Long, lngHeight As Long, lngWidth As Long
        Dim strElmLabel As String
        Dim strElmCB As String
        Dim intTabIndex As Integer
        Dim strCBCustomProps As String

        Dim blnDisabledOrViewOnly As Boolean = False
        ' A positive tab index in column 43 wins; otherwise the row number plus 4 is used, so row
        ' 2 gets tab index 6.
        intTabIndex = IIf(NC(arrColumns(intRow, 43)) > 0, NC(arrColumns(intRow, 43)), intRow + 4)

        ' Top is set only for a displayed field with a positive stored top, and is moved up 60
        ' before scaling. For example, 960 becomes 900 and then 60 after the division by 15.
        If (CC(arrFieldProp(intRow, 18)) = "Y") AndAlso NC(arrColumns(intRow, 18)) > 0 Then
            lngPosTop = NC(arrColumns(intRow, 18)) - 60
        End If
        If NC(arrColumns(intRow, 19)) > 0 Then
            lngPosLeft = NC(arrColumns(intRow, 19))
        Else
            ' With no stored left, the default 2305 becomes 153 after the integer division below.
            lngPosLeft = 2305
        End If

        lngWidth = 1000
        If NC(arrColumns(intRow, 3)) <> 0 Then lngWidth = arrColumns(intRow, 3)
        lngHeight = 315
        If NC(arrColumns(intRow, 4)) <> 0 Then lngHeight = arrColumns(intRow, 4)

        ' Integer division by 15 drops remainders, so the default width 1000 becomes 66 and the
        ' default height 315 becomes 21.
        lngPosLeft = lngPosLeft \ 15
        lngWidth = lngWidth \ 15
        lngPosTop = lngPosTop \ 15
        lngHeight = lngHeight \ 15

        ' Web positions replace the scaled values and are used exactly as stored, without dividing
        ' by 15.
        If CC(arrColumns(intRow, pUSEWEBPOS)) = "Y" Then
            lngPosTop = NC(arrColumns(intRow, pWEBTOP))
            lngPosLeft = NC(arrColumns(intRow, pWEBLEFT))
        End If

        strCBCustomProps = ""

        ' When field property 28 is "Y" and the value is numeric, any non-zero value checks the
        ' box. Otherwise only the string "Y" checks it, and an empty value leaves it unchecked.
        If arrFieldProp(intRow, 28) = "Y" AndAlso IsNumeric(v_varValue) = True Then
            strCBCustomProps = IIf(v_varValue = 0, "", " Checked")
        Else
            If Len(CC(v_varValue)) > 0 Then
                strCBCustomProps = IIf((v_varValue = "Y"), " Checked", "")
            End If

        End If

        ' Cells are drawn only for a field flagged on-screen, and only when not-on-screen display
        ' is off or property 37 is "Y". Every other case falls to the hidden input below, so the
        ' value is still posted.
        If (CC(arrFieldProp(intRow, 18)) = "Y") And (((Not v_blnDisplayNotOnScreen) Or (arrFieldProp(intRow, 37) = "Y"))) Then
            'if the field is ON we need both the field and the label

            strElmLabel = BuildFontForLabel(arrFieldProp(intRow, 8), CC(arrColumns(intRow, 52)), CC(arrColumns(intRow, 51)), NC(arrColumns(intRow, 50)), CC(arrColumns(intRow, 49)), (CC(arrFieldProp(intRow, 2)) = "Y") Or (arrFieldProp(intRow, 4) = "A"), arrFieldProp(intRow, 50), False, "", "")

            ' Property 15 set to "N" greys out the label as well as the checkbox.
            If CC(arrFieldProp(intRow, 15)) = "N" Then
                strElmLabel = "<span disabled=""disabled"">" & strElmLabel & "</span>"
            End If

            ' Add the onclick event string if required
            Dim strOnclickEvent As String = "onclick=DisableButtons();"

            ' Autopostback fields also submit the form, passing the field's identifier from
            ' property 10.
            If CC(arrColumns(intRow, pAUTOPOSTBACK)) = "Y" Then
                strOnclickEvent = strOnclickEvent & "onSubmitSWMain('Y'," & arrFieldProp(intRow, 10) & ");"

            End If

            blnDisabledOrViewOnly = (Sys.ViewOnly Or Sys.ViewOnlyRecord Or CC(arrFieldProp(intRow, 15)) = "N") Or CC(arrFieldProp(intRow, 29)) = "N"

            ' A disabled or view-only checkbox is renamed with an "X" prefix, so its "SW" name is
            ' left to the hidden input added below. Browsers do not post disabled inputs, so that
            ' hidden input carries the value.
            strElmCB = "<input type=""checkbox"" " & strOnclickEvent & " name=""" & (IIf(blnDisabledOrViewOnly, "X", "")) & "SW" & arrFieldProp(intRow, 10) & Chr(34) & " value=""Y"" " & strCBCustomProps & " " & "tabindex=""" & intTabIndex & """ Title=""" & CC(arrFieldProp(intRow, 11)) & """ " & (IIf(blnDisabledOrViewOnly, "disabled=""disabled""", "")) & ">"

            ' A spacer cell fills any gap from the last drawn edge. For example, left 153 after an
            ' edge at 100 gives a 53px spacer; with no gap or an overlap, no spacer is added.
            If (lngPosLeft - r_lngLastLeft) > 0 Then
                strEnter = strEnter & "<TD style=" & Chr(34) & "white-space: nowrap;WIDTH:" & (lngPosLeft - r_lngLastLeft) & "px;text-align: left;" & Chr(34) & " >&nbsp;</TD>"
            End If

            LW(arrColumns, intRow)

            strEnter = strEnter & "<TD style=" & Chr(34) & "white-space: nowrap;WIDTH:20px;text-align: left;" & Chr(34) & " >" & strElmCB & "</TD>"

            ' The label cell takes the width left after the 20px checkbox cell, so the default
            ' width 66 leaves 46px.
            strEnter = strEnter & "<TD style=" & Chr(34) & "white-space: nowrap;WIDTH:" & (lngWidth - 20) & "px;text-align: left;" & Chr(34) & " >" & strElmLabel & "</TD>"

            If blnDisabledOrViewOnly Then
                ' The hidden value is "Y" when the box was rendered checked and "N" otherwise, so
                ' a locked field still posts its current state.
                strEnter = strEnter & "<input type=""hidden"" name=""SW" & arrFieldProp(intRow, 10) & Chr(34) & " value = """ & IIf(Trim(strCBCustomProps) = "Checked", "Y", "N") & Chr(34) & " >"
            End If

            ' The next field's spacer is measured from this point.
            r_lngLastLeft = lngPosLeft + lngWidth
        Else
            ' Fields that are not shown still post their value, so saving does not lose it.
            strEnter += "<input type=""hidden"" name=""SW" & arrFieldProp(intRow, 10) & Chr(34) & " value = """ & IIf(Trim(strCBCustomProps) = "Checked", "Y", "N") & Chr(34) & " >"
        End If
        strOutput = strEnter & IIf(Len(strEnter) > 0, ControlChars.Cr, "")
        Return strOutput
    End Function
    ''' <summary>
    ''' Returns True only when the row was actually deleted. A failed lookup, a record still in use,
    ''' a cancel by an event handler or a failed DELETE all give False.
    ''' </summary>
    Private Function DeleteReference(ByRef Sys As CommonSystem.clsSystem, ByVal v_varSysRowID As Object, ByVal TableNumber As Long, ByVal strTableName As String, ByVal strSysRowID As String, ByVal strSysRowIDType As String, ByRef arrFieldProp As Object, ByVal strScatterTables As String, ByVal strScatterCols As String, ByVal strScatterJoin As String, ByVal DefWhereClause As String) As Boolean
        Dim strSQL As String
        Dim Delete As Boolean
        Dim varData As Object = Nothing 'dynamic array, added all retrieved fields from arrFieldProp
        ' The same row-ID condition is used later for the DELETE, so the rows checked and the rows
        ' deleted match. DefWhereClause and the scatter join are ANDed on when present.
        strSQL = "SELECT " & strScatterCols & " FROM " & strScatterTables & " WHERE " & ConvertSysRowID(strTableName, strSysRowID) & " = " & SQLSysRowIDType(v_varSysRowID, strSysRowIDType, "")
        If Len(Trim(DefWhereClause)) > 0 Then
            strSQL = strSQL & " AND " & DefWhereClause
        End If
        If Len(Trim(strScatterJoin)) > 0 Then
            strSQL = strSQL & " AND " & strScatterJoin
        End If
        ' A failed query leaves the function through Exit Function, returning the default False
        ' without a popup message.
        If Not Sys.objSWCommonDB.OpenSQL(strSQL, varData, Nothing, False) Then Exit Function

        If IsNothing(varData) Then
            Sys.PopupMessage = "Unable to find Record!"
            Return False
        End If

        Delete = RecordNotInUseAsCombo(Sys, arrFieldProp, TableNumber, varData)

        If Delete Then
            ' Delete is tested again after the event, so a handler that takes it by reference can
            ' cancel the deletion.
            RaiseEvent JustBeforeDelete(Sys, TableNumber, strSysRowID, v_varSysRowID, Delete)
            If Delete Then
                strSQL = "DELETE FROM " & strTableName & " WHERE " & ConvertSysRowID(strTableName, strSysRowID) & " = " & SQLSysRowIDType(v_varSysRowID, strSysRowIDType, "")
                ' When the DELETE fails, an error is sent and JustAfterDelete is not raised.
                If Not Sys.objSWCommonDB.ExecuteSQL(strSQL) Then
                    SendError("Table " & strTableName & " is inaccessable! Unable to Delete!", Sys)
                    Delete = False
                Else
                    RaiseEvent JustAfterDelete(Sys, TableNumber, strSysRowID, v_varSysRowID)
                End If
            End If
        End If
        Return Delete
    End Function
    ''' <summary>
    ''' Returns True only if no bound combo column on another screen holds any of this record's
    ''' field values. Any hits are gathered into one popup message, and a failed Ref query returns
    ''' False early.
    ''' </summary>
    Private Function RecordNotInUseAsCombo(ByRef Sys As CommonSystem.clsSystem, ByRef arrFieldProp As Object, ByVal TableNumber As Long, ByRef arrData As Object) As Boolean
        Dim strSQL As String
        Dim Delete As Boolean  'True to allow to delete, false to abort deletion
        Dim intField As Integer
        Dim rsRef As Arrayset = Nothing
        Dim rsParent As Arrayset = Nothing
        Dim rsCombo As Arrayset = Nothing
        Dim strValue As String = ""
        Dim strAdditionalCombos As String
        Dim strFieldValue As Object
        Dim strCType As String
        Dim strCName As String = ""
        Dim strError As String = ""
        Delete = False


        ' arrData(0, intField) is read by field index, so the scatter columns must come back in
        ' the same order as the rows of arrFieldProp.
        For intField = 0 To UBound(arrFieldProp)
            strFieldValue = arrData(0, intField)
            ' This finds every column whose combo is bound (Col2Bind = 'Y') to this table's field,
            ' with the owning table, the column name and that table's default filter.
            strSQL = "SELECT RefParent.User_Reference, RefParent.TableName, RefColumn.CName, RefColumn.Description, RefColumn.CType, RefCombo.Tab_LinkID, RefCombo.Col_ID, RefParent.DefWhereClause FROM RefParent, RefColumn, RefCombo WHERE RefParent.Tab_LinkID = RefColumn.Tab_LinkID AND RefColumn.Tab_LinkID = RefCombo.Tab_LinkID AND RefColumn.Col_ID = RefCombo.Col_ID AND RefCombo.Combo_Tab_LinkID = " & TableNumber & " AND RefCombo.Combo_Col_ID = " & arrFieldProp(intField, 10) & " AND " & "RefCombo.Col2Bind = 'Y'"
            If Not Sys.objRefCommonDB.OpenArraySet(strSQL, rsRef) Then Exit Function
            If Not rsRef.IsEmptySet Then
                With rsRef
                    .MoveFirst()
                    Do While Not .EOF
                        'Check UDF_Combo
                        strSQL = "SELECT Count(*) As CountOfUDF FROM RefUDFCombo WHERE Tab_LinkID = " & rsRef.DefField("Tab_LinkID").Value & " AND " & "Col_ID = " & rsRef.DefField("Col_ID").Value
                        If Not Sys.objRefCommonDB.OpenArraySet(strSQL, rsCombo) Then Exit Function

                        ' References with UDF combo entries are skipped and never block deletion.
                        If rsCombo.DefField("CountOfUDF").Value() = 0 Then 'Only work with normal combo boxes at this time else the recursion will get hairy
                            'Get any columns hidden on a displayed row.
                            strAdditionalCombos = ""
                            ' Combo rows with an Add_Col_ID add extra conditions from
                            ' GetAddColField. These narrow the count to rows that match the other
                            ' combo columns as well.
                            strSQL = "SELECT Combo_Tab_LinkID, Combo_Col_ID, Add_Col_ID FROM RefCombo WHERE Tab_LinkID = " & rsRef.DefField("Tab_LinkID").Value & " AND Col_ID = " & rsRef.DefField("Col_ID").Value & " AND " & "Add_Col_ID > 0"
                            If Sys.objRefCommonDB.OpenArraySet(strSQL, rsParent) Then
                                If Not rsParent.IsEmptySet Then
                                    Do While Not rsParent.EOF
                                        'Add any of the other combo columns which are also in the reftable.  
                                        strCName = GetAddColField(Sys, Sys.objRefCommonDB, NC(rsRef.DefField("Tab_LinkID")), NC(rsParent.DefField("Add_Col_ID")), NC(rsParent.DefField("Combo_Col_ID")), arrFieldProp, arrData)

                                        If Len(Trim(strCName)) > 0 Then
                                            strAdditionalCombos = strAdditionalCombos & " AND " & strCName
                                        End If

                                        rsParent.MoveNext()
                                    Loop
                                End If 'Not rsParent.IsEmptySet
                            End If

                            'eg. SELECT Count(*) FROM RefColumnLV WHERE Tab_LinkID = 181 AND Col_ID = 12 AND and RefColumnLV.staffitem = 'New Item'
                            strCType = arrFieldProp(intField, 1)
                            Select Case strCType
                                Case "M", "C"
                                    ' Text and memo values are quoted after ApConv, dates go
                                    ' through SQLDate, and numeric codes are inserted as they are.
                                    strValue = "'" & ApConv(strFieldValue) & "'"
                                Case "D"
                                    strValue = SQLDate(intDBType, strFieldValue, Nothing)
                                Case "N", "S", "A"
                                    strValue = "" & strFieldValue
                                Case "B"
                                    strValue = SQLFieldType(Sys, strFieldValue, arrFieldProp(intField, 1), arrFieldProp(intField, 12), arrFieldProp(intField, 39), arrFieldProp(intField, 48), arrFieldProp(intField, 26), intDBType, Nothing, arrFieldProp(intField, 28), 0)
                            End Select

                            ' This counts rows in the referencing table whose bound column equals
                            ' this record's value, narrowed by its default filter and any extra
                            ' combo conditions.
                            strSQL = "SELECT Count(*) As RecCount FROM " & .DefField("TableName").Value & " WHERE " & .DefField("CName").Value & " = " & strValue
                            If Len(Trim(.DefField("DefWhereClause").Value)) > 0 Then
                                strSQL = strSQL & " AND " & .DefField("DefWhereClause").Value
                            End If
                            If Len(strAdditionalCombos) > 0 Then strSQL = strSQL & strAdditionalCombos
                            If Not Sys.objSWCommonDB.OpenArraySet(strSQL, rsCombo) Then Exit Function

                            If Not rsCombo.IsEmptySet Then
                                ' Each reference still in use adds its screen name and field
                                ' description, so the message lists every blocking screen.
                                If rsCombo.DefField("RecCount").Value > 0 Then
                                    strError = strError & "Screen: " & .DefField("User_Reference").Value & "  Field: " & .DefField("Description").Value & " "
                                End If
                            End If
                        End If 'udf_combocount=0
                        .MoveNext()
                    Loop 'next reference
                End With

            End If
        Next intField
        ' One or more hits produce a single popup and leave Delete False; only an empty error list
        ' allows the delete.
        If Len(strError) > 0 Then
            strError = "UNABLE TO DELETE!  RECORD IN USE BY THE FOLLOWING SCREENS!  " & strError

            Sys.PopupMessage = strError
        Else
            Delete = True

        End If

        Return Delete
    End Function


End Class
