' Builds the browser-side pieces of a wizard-generated screen: the query-string defaults and WHERE
' clause a child screen gets from its parent row, and the markup or toolbar script for each button
' column. SetButtonProperties is meant to be called once per row of arrColumns/arrFieldProp in
' layout order, sharing r_lngLastLeft and the r_ accumulator strings between calls so that inline
' buttons line up in one table row and toolbar buttons, handler functions and disable statements
' collect separately. BuildFontForBox supplies the CSS font text that SetButtonProperties uses for
' both kinds of button.
Option Strict Off
Option Explicit On

Imports CommonSystem
Imports CommonDBLayer

Partial Public Class clsScreenWizard

    ''' <summary>
    ''' Column indexes into arrColumns, used alongside the other p-prefixed column constants.
    ''' </summary>
    Const pWEBWIDTH As Integer = 59
    Const pTARGETWINDOW As Integer = 60

    Dim d As Long


    Private Function XFormsParameters(ByRef Sys As clsSystem) As String

        ' Windows-form screens get an empty string; only web screens take the parameters from
        ' WebParent.
        XFormsParameters = ""
        If Not Sys.IsWindowsForm Then
            XFormsParameters = Sys.WebParent.XFormsParameters
        End If

    End Function

    ''' <summary>
    ''' Pairs every parent-filter entry with every field, so cost is filters times fields, and only
    ''' the first data row (index 0) supplies values. If either the filter or the row data is
    ''' Nothing, it returns "" and strWhereClause stays the bare "&amp;WHERECLAUSE=" prefix.
    ''' </summary>
    Private Function GetNewDefaults(ByRef Sys As clsSystem, ByRef arrFieldProp As Object, arrParentFilter As Object, strChildTableName As String, ByRef strWhereClause As String, ByRef r_arrRowData As Object) As String
        Dim X As Integer
        Dim i As Integer
        Dim strReturn As String

        strWhereClause = "&WHERECLAUSE="
        strReturn = ""

        If Not IsNothing(arrParentFilter) AndAlso Not IsNothing(r_arrRowData) Then
            For X = 0 To UBound(arrParentFilter) Step 1
                For i = 0 To UBound(arrFieldProp) Step 1

                    'Set NDF for Each Field
                    If arrFieldProp(i, 16) = "N" Then
                        ' A filter entry matches on the field name in column 0 and names the child
                        ' column in its index 1. For example, filter ("CUSTID","CUST_ID") with
                        ' field 3 named CUSTID and row value 42 adds "&NDFCUST_ID=42" and
                        ' "Orders.CUST_ID=" plus the encoded SQL literal for child table Orders.
                        If arrFieldProp(i, 0) = arrParentFilter(X, 0) Then
                            strReturn = strReturn & "&NDF" & arrParentFilter(X, 1) & "=" & Sys.WebParent.Server.URLEnCode(r_arrRowData(0, i))
                            strWhereClause = strWhereClause & strChildTableName & "." & arrParentFilter(X, 1) & "=" & Sys.WebParent.Server.URLEnCode(SQLFieldType(Sys, r_arrRowData(0, i), arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 39), arrFieldProp(i, 48), arrFieldProp(i, 26), intDBType, vbNullString, "N", 0)) & " AND "
                        End If
                    End If
                Next i
            Next X
        End If

        ' Each match appends " AND ", so the last one is cut off here; with no match the prefix is
        ' left unchanged.
        If Right$(strWhereClause, 5) = " AND " Then strWhereClause = Left$(strWhereClause, Len(strWhereClause) - 5)

        GetNewDefaults = strReturn

    End Function

    Private Function SetButtonProperties(ByRef Sys As clsSystem, ByRef arrColumns As Object, ByRef arrFieldProp As Object, intRow As Integer, ByRef arrData As Object, ByRef r_lngLastLeft As Long, TableNumber As Long, Activity As String, ByRef g_strAction As String, v_lngContainer_Col_ID As Long, v_intCurrentUDFTab As Integer, ByRef r_strBarButton As String, HideAdd As Boolean, ByRef HideDelete As Boolean, FormOnly As Boolean, ByRef r_strDisableButtons As String, ByRef r_strBarButtonScript As String, WhereClause As String) As String

        Dim intTabIndex As Integer
        Dim lngLeft As Long
        Dim lngTop As Long
        Dim lngWidth As Long
        Dim lngHeight As Long
        Dim strRow As String = ""
        Dim strCode As String
        Dim strFont As String
        Dim strTargetOption As String = ""
        Dim strWidth As String = ""
        Dim strHeight As String = ""
        Dim strAction As String = ""


        SetButtonProperties = ""
        ' Only rows with "Y" in both field-property columns 29 and 18 produce output; any other
        ' row returns "" and leaves every ByRef accumulator untouched.
        If Utility.CC(arrFieldProp(intRow, 29)) = "Y" And Utility.CC(arrFieldProp(intRow, 18)) = "Y" Then

            ' Falls back to row + 4 when no explicit tab order is stored.
            intTabIndex = IIf(Utility.NC(arrColumns(intRow, 43)) > 0, Utility.NC(arrColumns(intRow, 43)), intRow + 4)
            If Utility.NC(arrColumns(intRow, 18)) > 0 Then
                ' Stored positions are in twips. A top of 600 becomes 540 and then 36 px after the
                ' division below; a missing top stays 0.
                lngTop = Utility.NC(arrColumns(intRow, 18)) - 60
            End If

            If Utility.NC(arrColumns(intRow, 19)) > 0 Then
                lngLeft = Utility.NC(arrColumns(intRow, 19))
            Else
                lngLeft = 2305
            End If

            lngWidth = 1000
            If Utility.NC(arrColumns(intRow, 3)) <> 0 Then
                lngWidth = arrColumns(intRow, 3)
            End If

            lngHeight = 1000
            If Utility.NC(arrColumns(intRow, 4)) <> 0 Then
                lngHeight = arrColumns(intRow, 4)
            End If

            ' Divides by 15 twips per pixel: the default left of 2305 gives 153 px and the default
            ' size of 1000 gives 66 px.
            lngLeft = lngLeft \ 15
            lngWidth = lngWidth \ 15
            lngTop = lngTop \ 15
            lngHeight = lngHeight \ 15

            ' Web positions are already in pixels, so they replace top and left after the
            ' conversion; width and height still come from the twip values.
            If Utility.CC(arrColumns(intRow, pUSEWEBPOS)) = "Y" Then
                lngTop = Utility.NC(arrColumns(intRow, pWEBTOP))
                lngLeft = Utility.NC(arrColumns(intRow, pWEBLEFT))
            End If

            strFont = BuildFontForBox(Utility.CC(arrColumns(intRow, 38)),
                                      Utility.CC(arrColumns(intRow, 37)),
                                      CInt(Utility.NC(arrColumns(intRow, 36))),
                                      Utility.CC(arrColumns(intRow, 35)),
                                      Utility.CC(arrColumns(intRow, 25)))

            If Utility.NC(arrColumns(intRow, pWEBWIDTH)) > 0 Then
                strFont = strFont & " width:" & Utility.NC(arrColumns(intRow, pWEBWIDTH)) & "px;"
            End If

            ' Any value other than 0 or 1 leaves the target empty.
            Select Case Utility.NC(arrColumns(intRow, pTARGETWINDOW))
                Case 0
                    strTargetOption = m_strTarget
                Case 1
                    strTargetOption = "_blank"
            End Select

            ' Cleared so the action read below reflects only what ValidCol leaves in it for this
            ' row.
            g_strAction = ""

            ValidCol(Sys, arrFieldProp, arrFieldProp(intRow, 0), 1, TableNumber, Activity, g_strAction, HideDelete, False, arrData, Nothing, Nothing, strTargetOption, "", False, Nothing, Nothing, "", "", WhereClause, False, Nothing)

            ' Auto-postback buttons ignore the ValidCol action and submit the main form with the
            ' field's id from column 10.
            If Utility.CC(arrColumns(intRow, pAUTOPOSTBACK)) = "Y" Then
                strAction = "" & Chr(34) & "onSubmitSWMain('Y'," & arrFieldProp(intRow, 10) & ");" & Chr(34)
            Else
                strAction = g_strAction
                ' Anything that does not start with a "javascript" prefix in its first 10
                ' characters is treated as a URL and opened in the chosen target. A script action
                ' is quoted only for inline buttons, because toolbar buttons place it inside a
                ' generated function body instead of an onclick attribute.
                If InStr(UCase(Left(g_strAction, 10)), "JAVA") = 0 Then
                    strAction = "window.open(" & Chr(34) & g_strAction & Chr(34) & "," & Chr(34) & strTargetOption & Chr(34) & ")"
                Else
                    If Utility.NC(arrColumns(intRow, 39)) = 0 Then
                        strAction = Chr(34) & strAction & Chr(34)
                    End If
                End If
            End If

            ' A non-zero column 39 makes this a toolbar button. The label, image, handler
            ' "onSW<id>" and tag "SW<id>" go into toolbar script, and the handler function is
            ' appended to r_strBarButtonScript.
            If Utility.NC(arrColumns(intRow, 39)) <> 0 Then
                Dim v_strImage As String = ""
                If Len(Trim(Utility.CC(arrColumns(intRow, 53)))) > 0 Then
                    v_strImage = Sys.SWServerName & Utility.CC(arrColumns(intRow, 53))
                End If

                strCode = "objToolbar.add(objToolbars.createSeparator(" & Chr(34) & Sys.SWServerName & "toolbar/design/image/style" & Chr(34) & " + design + " & Chr(34) & "/separator.gif" & Chr(34) & "));" & vbCr
                strCode = strCode & "objToolbar.add(objToolbars.createButton('<font style=" & Chr(34) & strFont & Chr(34) & ">" & arrFieldProp(intRow, 38) & "</font>'," & Chr(34) & v_strImage & Chr(34) & "," & Chr(34) & "xxx=11;onSW" & arrFieldProp(intRow, 10) & Chr(34) & "," & Chr(34) & Utility.CC(arrFieldProp(intRow, 11)) & Chr(34) & "," & Chr(34) & "SW" & arrFieldProp(intRow, 10) & Chr(34) & "));" & vbCr
                r_strBarButtonScript = r_strBarButtonScript & "function onSW" & arrFieldProp(intRow, 10) & "(){" & strAction & "}" & vbCr
                ' Buttons whose column 10 is not "E" get a statement that disables them, gathered
                ' in r_strDisableButtons for the caller to emit.
                If arrColumns(intRow, 10) <> "E" Then
                    r_strDisableButtons = r_strDisableButtons & "objToolbars.getElementByTag(" & Chr(34) & "SW" & arrFieldProp(intRow, 10) & Chr(34) & ").setEnabled(false);" & vbCr
                End If
            Else
                ' Inline buttons get id "SW<id>", the same name the disable statement below looks
                ' up.
                strWidth = "WIDTH: " & lngWidth & "px;"
                strHeight = "HEIGHT: " & lngHeight & "px;"
                strCode = "<button type=button name=" & Chr(34) & "SW" & arrFieldProp(intRow, 10) & Chr(34) & " id=" & Chr(34) & "SW" & arrFieldProp(intRow, 10) & Chr(34) & " style=" & Chr(34) & "padding-left:0;padding-right:0;" & strFont & strWidth & strHeight & Chr(34) & " Title=" & Chr(34) & Utility.CC(arrColumns(intRow, 2)) & Chr(34) & " "
                strCode = strCode & "TabIndex =" & Chr(34) & CStr(intTabIndex) & Chr(34) & " "
                strCode = strCode & "onclick=" & strAction & "; "
                strCode = strCode & IIf(Utility.CC(arrFieldProp(intRow, 29)) <> "Y", "disabled=Y", "") & ">"

                strCode = strCode & "<div style=" & Chr(34) & "cursor:default;height:100%;width:100%" & Chr(34) & ">"

                If Len(Utility.CC(arrColumns(intRow, 53))) > 0 Then
                    strCode = strCode & "<img border=" & Chr(34) & "0" & Chr(34) & " src=" & Chr(34) & Sys.SWServerName & Utility.CC(arrColumns(intRow, 53)) & Chr(34) & " Title=" & Chr(34) & Utility.CC(arrColumns(intRow, 2)) & Chr(34) & ">"
                Else
                    If Utility.NC(arrColumns(intRow, 39)) <> 0 Then
                        strCode = strCode & "<img border=" & Chr(34) & "0" & Chr(34) & " src=" & Chr(34) & Sys.SWServerName & "Images/VSpace.gif" & Chr(34) & ">"
                    End If
                End If
                strCode = strCode & arrFieldProp(intRow, 38) & "</div></button>"


                If arrColumns(intRow, 10) <> "E" Then
                    r_strDisableButtons = r_strDisableButtons & "document.getElementById('SW" & arrFieldProp(intRow, 10) & "').disabled=true;" & vbCr
                End If
            End If

            ' Inline buttons are laid out left to right. With r_lngLastLeft 100, left 153 and
            ' width 66, a 53 px spacer cell comes first, then a 66 px button cell, and
            ' r_lngLastLeft becomes 219. Overlapping or earlier buttons get no spacer.
            If Utility.NC(arrColumns(intRow, 39)) = 0 Then
                If lngLeft - r_lngLastLeft > 0 Then
                    strRow = strRow & "<TD style=" & Chr(34) & "white-space: nowrap;WIDTH:" & lngLeft - r_lngLastLeft & "px;text-align: left;" & Chr(34) & " >&nbsp;</TD>"
                End If
                strRow = strRow & "<TD style=" & Chr(34) & "white-space: nowrap;WIDTH:" & lngWidth & "px;text-align: left;" & Chr(34) & " >" & strCode & "</TD>"
                r_lngLastLeft = lngLeft + lngWidth
            Else

                ' Toolbar buttons add nothing to the returned row; their code collects in
                ' r_strBarButton.
                r_strBarButton = r_strBarButton & strCode
            End If

            SetButtonProperties = strRow & IIf(Len(strRow) > 0, vbCr, "")

        End If

    End Function

    Private Function BuildFontForBox(v_strItalic As String, v_strBold As String, v_intFontSize As Integer, v_strFontName As String, v_strReference As String) As String

        ' An empty font name falls back to MS Sans Serif, and a size of zero or less falls back to
        ' 8pt. Italic and bold are added only for an exact "Y".
        BuildFontForBox = "font-family: " & IIf(Len(v_strFontName) > 0, v_strFontName, "MS Sans Serif") & "; " &
                           "font-size: " & IIf(v_intFontSize > 0, v_intFontSize, 8) & "pt; "


        If v_strItalic = "Y" Then BuildFontForBox = BuildFontForBox & "font-style: Italic; "
        If v_strBold = "Y" Then BuildFontForBox = BuildFontForBox & "font-weight: Bold; "


    End Function
End Class
