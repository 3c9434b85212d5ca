Option Strict Off
Option Explicit On

Imports System.Web
Imports CommonSystem

Partial Public Class clsScreenWizard

    ''' <summary>
    ''' Returns the HTML for the fields of one tab and container, with rows wrapped in tables and
    ''' grids between them. With v_blnDisplayNotOnScreen it returns every field not yet shown
    ''' instead. It marks column 37 of arrFieldProp, sets column 15 for U, Z and H fields, and may
    ''' clear arrData and g_strAction on an autopostback.
    ''' </summary>
    Private Function ScatterColumns(ByRef Sys As clsSystem, ByRef arrColumns As Object, ByRef arrFieldProp As Object, ByRef arrData As Object, ByVal v_lngContainer_Col_ID As Long, ByVal GridOnly As Boolean, ByVal Activity As String, ByVal ViewOnly As Boolean,
                            ByVal TableNumber As Long, ByVal strTableName As String, ByVal strSysRowID As String, ByVal strSysRowIDType As String, ByVal v_varSysRowID As Object, ByRef g_strAction As String, ByVal v_strSearchParam As String,
                            ByVal WhereClause As String, ByVal NewDefaults As String, ByVal HideAdd As Boolean, ByRef HideDelete As Boolean, ByVal FormOnly As Boolean,
                            ByVal v_intCurrentUDFTab As Integer, Optional ByVal v_blnDisplayNotOnScreen As Boolean = False, Optional ByRef r_strBarButton As String = "", Optional ByRef r_strDisableButtons As String = "",
                            Optional ByVal v_blnShowCombo As Boolean = False, Optional ByRef r_arrGridDefs As Object = Nothing, Optional ByRef r_strBarButtonScript As String = "", Optional ByRef r_strJustBeforeSubmit As String = "", Optional ByVal v_intTab As Integer = 0) As String

        '********************
        'Setup up form elements based on type of "column to field" type
        'F [type] SKIP FIRST
        'T [type] TAB FIRST
        'D [type] DATE
        'N [type] ENTRY FIRST
        'S [type] SEQ
        'A [type] AUTO
        'L [type] LABEL ONLY
        '********************

        Dim intCol As Integer
        Dim strHTML As String
        Dim strRowHTML As String
        Dim lngPreviousRow As Long
        Dim lngPreviousLeft As Long
        Dim blnFrameOnCaption As Boolean
        Dim objData As Object
        Dim dtmDate1 As Date
        Dim DefFields As New DefFields
        Dim rsTabs As CommonDBLayer.Arrayset = Nothing
        Dim strSQL As String

        strHTML = ""
        strRowHTML = ""
        ScatterColumns = ""

        'v_blnDisplayNotOnScreen = All the normal columns, all Columns set to not display other than the grids
        '  all grids have to be wrapped into a table and displayed under the id area
        'v_blnDisplayNotOnScreen = False = all columns that are displaying under the idenfifying area/top area.  The only grids displayed are the one's belonging to this tab

        If Not v_blnDisplayNotOnScreen Then
            ' Ordered by top then left. This one arrayset is shared by the Top, Middle and Bottom
            ' grid calls. Every value joined into the query is numeric.
            strSQL = "SELECT RefGrids.Grid_ID, RefGrids.GridTop, RefGrids.GridLeft, RefGrids.GridWidth, RefGrids.GridTab, RefGrids.Container_Tab, 'N' As GridPrinted " &
                            "FROM RefGrids WHERE RefGrids.Tab_LinkID = " & TableNumber &
                            " AND RefGrids.GridTab = " & v_intTab &
                            " AND RefGrids.Container_Col_ID = " & v_lngContainer_Col_ID &
                            " ORDER BY RefGrids.GridTop, RefGrids.GridLeft"

            ' On False the function returns the empty string set above, so no fields are rendered
            ' for this container either, not just no grids.
            If Sys.objRefCommonDB.OpenArraySet(strSQL, rsTabs) = False Then
                Exit Function 'This table does not have any UDFs
            End If

            strRowHTML = ""
            lngPreviousRow = 0
            lngPreviousLeft = 0

            ' Always true here. The loop picks the lowest row number among the fields on this tab
            ' and container, e.g. rows 3, 1 and 2 give 1, so fields on that first row do not
            ' trigger a row flush and the top grid call gets that row.
            If lngPreviousRow = 0 Then
                For intCol = 0 To CType(UBound(arrFieldProp), Integer)
                    If arrFieldProp(intCol, 17) = v_intTab And arrColumns(intCol, 33) = v_lngContainer_Col_ID And
                    (arrColumns(intCol, 34) = v_intCurrentUDFTab Or v_intCurrentUDFTab = 0) AndAlso (lngPreviousRow = 0 Or lngPreviousRow > NC(arrColumns(intCol, 18))) Then
                        lngPreviousRow = CLng(NC(arrColumns(intCol, 18)))
                    End If
                Next
            End If

            If GridOnly = False Then
                ' Reset after the call so the first row's left offsets start from 0, whatever the
                ' grid call leaves in it.
                strHTML = strHTML & WrapUDFGrids(Sys, clsScreenWizard.SetupUDFGridType.Top, rsTabs, v_varSysRowID, arrData, lngPreviousLeft, lngPreviousRow, v_lngContainer_Col_ID, v_intCurrentUDFTab, arrFieldProp, TableNumber, Activity, ViewOnly, strTableName, strSysRowID, strSysRowIDType, r_arrGridDefs, HideAdd, HideDelete, FormOnly, NewDefaults, WhereClause, v_strSearchParam, r_strDisableButtons, v_intTab)
                lngPreviousLeft = 0
            End If
        End If

        For intCol = 0 To CType(UBound(arrFieldProp), Integer)

            ' Two modes. The normal pass takes fields on this tab and container, with any UDF tab
            ' when v_intCurrentUDFTab is 0. The display-not-on-screen pass takes every field not
            ' yet marked as shown, with no row layout.
            If ((arrFieldProp(intCol, 17) = v_intTab) And (NC(arrColumns(intCol, 33)) = v_lngContainer_Col_ID) And (arrColumns(intCol, 34) = v_intCurrentUDFTab Or v_intCurrentUDFTab = 0) And v_blnDisplayNotOnScreen = False) _
           Or (v_blnDisplayNotOnScreen = True And arrFieldProp(intCol, 37) = "N") Then

                If Not v_blnDisplayNotOnScreen Then

                    ' Marks the field as shown, so a later call with v_blnDisplayNotOnScreen =
                    ' True skips it. That mode picks up only fields still at "N".
                    arrFieldProp(intCol, 37) = "Y"
                    ' A new row starts only when the row number goes up. A field with a lower row
                    ' than the previous one is added to the current row, so the layout follows the
                    ' order of the arrays.
                    If lngPreviousRow < arrColumns(intCol, 18) Then
                        'need to set tabs and everything to look like forms design
                        'current field is on the row below previous
                        lngPreviousLeft = CLng(arrColumns(intCol, 4))
                        lngPreviousRow = CLng(arrColumns(intCol, 18))

                        'Check whether 1 or more grid exists on this row so right margin of page can be accessed
                        If InStr(strRowHTML, "<TD style=""white-space: nowrap;", CompareMethod.Binary) > 0 Then
                            If blnFrameOnCaption = False Then
                                strHTML = strHTML & "<TABLE BORDER=0 CELLSPACING=0 CELLPADDING=1><TR>" & strRowHTML & "</TR></TABLE>" & vbCr
                            Else
                                'Code to have the table take up the full width of the page !!
                                strHTML = strHTML & "<TABLE BORDER=0 CELLSPACING=0 CELLPADDING=1 style=""WIDTH:100%;""><TR style=""WIDTH:100%;"">" & strRowHTML & "</TR></TABLE>" & vbCr
                            End If
                        Else
                            'If no grids on the final row then there is no need to worry so
                            'just add the remaining HTML to the end of strHTML
                            strHTML = strHTML & strRowHTML
                        End If

                        blnFrameOnCaption = False

                        If Not GridOnly Then
                            lngPreviousLeft = 0
                            ' Grids go between the finished row and the new one, using the new row
                            ' number.
                            strHTML = strHTML & WrapUDFGrids(Sys, clsScreenWizard.SetupUDFGridType.Middle, rsTabs, v_varSysRowID, arrData, lngPreviousLeft, lngPreviousRow, v_lngContainer_Col_ID, v_intCurrentUDFTab, arrFieldProp, TableNumber, Activity, ViewOnly, strTableName, strSysRowID, strSysRowIDType, r_arrGridDefs, HideAdd, HideDelete, FormOnly, NewDefaults, WhereClause, v_strSearchParam, r_strDisableButtons, v_intTab)
                            lngPreviousLeft = 0
                        End If

                        'Set the row variable to = a newline character
                        strRowHTML = vbCr
                        'Set the previous left variable = 0
                        lngPreviousLeft = 0
                    End If 'end everything to look like form part

                End If

                ' arrData is ByRef, so clearing it here also clears the caller's record for the
                ' rest of this render. Later fields still get values because m_blnIsPostBack sends
                ' them to the posted form data, and the IsNothing checks keep the Z and H cases
                ' from indexing it.
                If arrColumns(intCol, pAUTOPOSTBACK) = "Y" AndAlso m_blnIsPostBack AndAlso m_lngPostBackCol_ID = arrFieldProp(intCol, 10) Then
                    g_strAction = ""
                    arrData = Nothing
                    ValidCol(Sys, arrFieldProp, arrFieldProp(intCol, 0), 1, TableNumber, Activity, g_strAction, HideDelete, False, arrData, Nothing, Nothing, "_top", "", False, Nothing, Nothing, "", "", WhereClause, False, Nothing)
                End If

                If CC(arrColumns(intCol, pRESIZEFIELD)) = "Y" And arrFieldProp(intCol, 1) = "M" Then
                    ' Set after the row flush above, so the full-width table applies to the row
                    ' that holds this resizable memo field. The flag is reset for each new row.
                    blnFrameOnCaption = True
                End If

                'Generate the html for a column based on the field type
                Select Case arrFieldProp(intCol, 1).ToString()
                    Case "F"
                        'Skip first, this may or may not have a frame this
                        'is decides by the invisible flag being N,Y,D
                        'If True (frame properties MUST NOT be displayed))
                        If v_blnDisplayNotOnScreen = False And CC(arrFieldProp(intCol, 18)) = "Y" Then
                            strRowHTML = strRowHTML & SetFrameProperties(Sys, arrColumns, arrFieldProp, arrData, v_lngContainer_Col_ID, v_intCurrentUDFTab, GridOnly, Activity, ViewOnly, TableNumber,
                                                    strTableName, strSysRowID, strSysRowIDType, v_varSysRowID, g_strAction, intCol,
                                                    lngPreviousLeft, v_strSearchParam, WhereClause, NewDefaults, HideAdd, HideDelete, FormOnly, _
                                                    r_strDisableButtons, v_blnShowCombo, r_arrGridDefs, r_strBarButtonScript,
                                                    r_strJustBeforeSubmit, v_intTab) _
                                                & vbCr
                        End If

                    Case "T"
                        'Type tab first usually has no frames (option of a frame) ???
                        If Not v_blnDisplayNotOnScreen Then  'this causes a double tab overlay method
                            'Correct version in Others
                            If m_blnUDFHorizontalTabs Then
                                strRowHTML = strRowHTML & SetTabPropertiesHorizontal(Sys, arrColumns, arrFieldProp, arrData, v_lngContainer_Col_ID, v_intCurrentUDFTab, GridOnly, Activity, ViewOnly, TableNumber,
                                                        strTableName, strSysRowID, strSysRowIDType, v_varSysRowID, g_strAction, intCol,
                                                        lngPreviousLeft, v_strSearchParam, WhereClause, NewDefaults, HideAdd, HideDelete, FormOnly, _
                                                        r_strDisableButtons, v_blnShowCombo, r_arrGridDefs, r_strBarButtonScript,
                                                        r_strJustBeforeSubmit, v_intTab) _
                                                    & vbCr
                            Else
                                strRowHTML = strRowHTML & SetTabProperties(Sys, arrColumns, arrFieldProp, arrData, v_lngContainer_Col_ID, v_intCurrentUDFTab, GridOnly, Activity, ViewOnly, TableNumber,
                                                        strTableName, strSysRowID, strSysRowIDType, v_varSysRowID, g_strAction, intCol,
                                                        lngPreviousLeft, v_strSearchParam, WhereClause, NewDefaults, HideAdd, HideDelete, FormOnly, _
                                                        r_strDisableButtons, v_blnShowCombo, r_arrGridDefs, r_strBarButtonScript,
                                                        r_strJustBeforeSubmit, v_intTab) _
                                                    & vbCr
                            End If
                        End If

                    Case "C"
                        ' Value order: posted form data on postback, then the stored record, then
                        ' the default overridden by a non-blank request value. REPLICATE copies
                        ' the stored value only when column 4 is not "A" and the value is
                        ' non-empty.
                        If m_blnIsPostBack Then
                            ' The posted value is read by the name "SW" plus the id in column 10.
                            objData = UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(intCol, 10), False)

                        ElseIf (Not IsNothing(arrData)) AndAlso ((Activity <> "NEW" And Activity <> "REPLICATE") _
                           Or (Activity = "REPLICATE" AndAlso arrFieldProp(intCol, 4) <> "A" AndAlso Len(CC(arrData(0, intCol))) > 0)) Then
                            'Get data from arrData array for existing records if screen is not new
                            objData = CheckDecrypt(Sys, arrFieldProp(intCol, 12), arrFieldProp(intCol, 39), arrFieldProp(intCol, 48), CC(arrData(0, intCol)), False, "")

                        Else
                            'Apply record defaults if screen is new
                            objData = NewDefault(Sys, DefFields, arrFieldProp, arrFieldProp(intCol, 0), "", intCol)

                            'Look for a value in the Request object named like the friendlyname - this value takes precedence over the ampersand value
                            If Len(Trim(UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(intCol, 10), False))) > 0 Then
                                objData = UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(intCol, 10), False)
                            End If
                        End If


                        ' With the lookup flag in column 9, a field also marked pUSEWEBLOOKUP gets
                        ' the text control. Only the others get the lookup control.
                        If arrFieldProp(intCol, 9) = "Y" Then
                            If arrColumns(intCol, pUSEWEBLOOKUP) = "Y" Then
                                strRowHTML = strRowHTML & SetTextProperties(Sys, arrColumns, arrFieldProp, intCol, TableNumber, objData, lngPreviousLeft, Activity, v_lngContainer_Col_ID, v_intCurrentUDFTab, v_blnDisplayNotOnScreen, _
                                        NewDefaults, v_blnShowCombo, r_strJustBeforeSubmit) _
                                        & vbCr
                            Else
                                strRowHTML = strRowHTML & SetLookupProperties(Sys, arrColumns, arrFieldProp, intCol, objData, lngPreviousLeft, Activity, v_lngContainer_Col_ID, v_intCurrentUDFTab, v_blnDisplayNotOnScreen) _
                                        & vbCr
                            End If
                        Else
                            strRowHTML = strRowHTML & SetTextProperties(Sys, arrColumns, arrFieldProp, intCol, TableNumber, objData, lngPreviousLeft, Activity, v_lngContainer_Col_ID, v_intCurrentUDFTab, v_blnDisplayNotOnScreen, _
                                        NewDefaults, v_blnShowCombo, r_strJustBeforeSubmit) _
                                        & vbCr
                        End If

                    Case "D"

                        If m_blnIsPostBack Then
                            ' On postback the date comes from GetDateFromMemory, not straight from
                            ' the request.
                            objData = GetDateFromMemory(Sys, CLng(arrFieldProp(intCol, 10)), arrFieldProp(intCol, 26), arrFieldProp(intCol, 36))
                            'Get data from arrData array if screen is not new
                        ElseIf Not IsNothing(arrData) AndAlso ((Activity <> "NEW" And Activity <> "REPLICATE") _
                           Or (Activity = "REPLICATE" AndAlso arrFieldProp(intCol, 4) <> "A" AndAlso Not IsEmptyDate(arrData(0, intCol)))) Then

                            'UDF 076 Local Display of Date
                            If arrFieldProp(intCol, 26) = "Y" Then

                                'Need to test whether the supplied date is already Local
                                'otherwise it will be changed By one day every time
                                objData = UTC2Local(Sys, CDate(arrData(0, intCol)))
                                'UDF 077 GMT Data Entry and Storage
                            Else
                                objData = arrData(0, intCol)
                            End If
                        Else
                            ' dtmDate1 is never assigned, so it holds the default Date value and
                            ' acts as a no-default marker. A blank result or that marker falls
                            ' back to GetDateFromMemory below.
                            objData = NewDefault(Sys, DefFields, arrFieldProp, arrFieldProp(intCol, 0), dtmDate1, intCol)

                            'Set to server date if blank or default value
                            'Set to server date if current record (a date cannot be blank as assumed to have today's date if nothing loaded)
                            If Len(Trim(CStr(objData))) = 0 OrElse objData = dtmDate1 Then
                                objData = GetDateFromMemory(Sys, arrFieldProp(intCol, 10), arrFieldProp(intCol, 26), arrFieldProp(intCol, 36))
                            End If
                        End If


                        strRowHTML = strRowHTML _
                                                & SetDateProperties(Sys, arrColumns, arrFieldProp, intCol, objData, lngPreviousLeft, Activity, _
                                                v_lngContainer_Col_ID, v_intCurrentUDFTab, v_blnDisplayNotOnScreen) _
                                                & vbCr

                    Case "N", "S", "A"
                        ' Value order: posted data on postback, then the stored record (REPLICATE
                        ' copies it only when column 4 is not "A" and the value is non-zero), then
                        ' the default overridden by a non-blank request value.
                        If m_blnIsPostBack Then
                            objData = UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(intCol, 10), False)

                        ElseIf (Not IsNothing(arrData)) AndAlso ((Activity <> "NEW" And Activity <> "REPLICATE") _
                                Or (Activity = "REPLICATE" AndAlso arrFieldProp(intCol, 4) <> "A" AndAlso NC(arrData(0, intCol)) <> 0)) Then

                            'Get data from arrData array if screen is not new
                            objData = NC(arrData(0, intCol))
                        Else
                            'Apply default values if screen is new
                            objData = NewDefault(Sys, DefFields, arrFieldProp, arrFieldProp(intCol, 0), 0.0#, intCol)

                            If Len(Trim(UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(intCol, 10), False))) > 0 Then
                                objData = UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(intCol, 10), False)
                            End If

                            'Calculate from table (for sequences only) if blank
                            If arrFieldProp(intCol, 1) = "S" Then
                                ' For S fields this replaces both the default and any posted value
                                ' from the two steps above with a new sequence number.
                                objData = NewSeqID(Sys.objSWCommonDB, strTableName, arrFieldProp(intCol, 0), arrFieldProp(intCol, 13), arrFieldProp(intCol, 14), False)
                            End If
                        End If

                        ' Formats to the configured number of decimals, e.g. 2 gives the pattern
                        ' "0.00" and "3.456" becomes "3.46". Val reads only a period as decimal
                        ' separator and stops at the first non-numeric character, so "12abc"
                        ' becomes "12.00" and a blank value "0.00". This applies to posted values
                        ' too.
                        If arrColumns(intCol, 14) > 0 Then
                            objData = Format(Val(objData), "0." & PadRight("", arrColumns(intCol, 14), "0"))
                        End If

                        If arrFieldProp(intCol, 9) = "Y" Then
                            If arrColumns(intCol, pUSEWEBLOOKUP) = "Y" Then
                                strRowHTML = strRowHTML & SetDoubleProperties(Sys, arrColumns, arrFieldProp, TableNumber, intCol, objData, lngPreviousLeft, Activity, _
                                            v_lngContainer_Col_ID, v_intCurrentUDFTab, v_blnDisplayNotOnScreen, NewDefaults) _
                                            & vbCr
                            Else
                                strRowHTML = strRowHTML & SetLookupProperties(Sys, arrColumns, arrFieldProp, intCol, objData, lngPreviousLeft, Activity, _
                                            v_lngContainer_Col_ID, v_intCurrentUDFTab, v_blnDisplayNotOnScreen) _
                                            & vbCr
                            End If
                        Else
                            strRowHTML = strRowHTML & SetDoubleProperties(Sys, arrColumns, arrFieldProp, TableNumber, intCol, objData, lngPreviousLeft, Activity, _
                                        v_lngContainer_Col_ID, v_intCurrentUDFTab, v_blnDisplayNotOnScreen, NewDefaults) _
                                        & vbCr
                        End If

                    Case "B"

                        ' Starting value before any source applies: 0 for numeric-style
                        ' checkboxes, "N" for the other style.
                        If arrFieldProp(intCol, 28) = "Y" Then
                            objData = 0
                        Else
                            objData = "N"
                        End If

                        If m_blnIsPostBack Then
                            objData = UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(intCol, 10), False)

                            If (arrFieldProp(intCol, 28) = "Y" And (IsNumeric(objData) = False)) Then
                                ' Numeric-style checkboxes (column 28 = "Y") hold 0 or 1. A
                                ' non-numeric posted "N" or blank becomes 0, and anything else,
                                ' e.g. "Y", becomes 1.
                                objData = IIf(objData = "N" Or Len(Trim(objData)) = 0, 0, 1)
                            End If

                            'Fault 4558 bit to do with Audit not loading defaults
                        ElseIf ((Activity <> "NEW" And Activity <> "REPLICATE") Or (Activity = "REPLICATE" And arrFieldProp(intCol, 4) <> "A")) And Not IsNothing(arrData) Then

                            objData = arrData(0, intCol)

                            ' The NDF request key is built from the field name in column 0, while
                            ' the other request values use "SW" plus the id in column 10.
                            If Activity = "REPLICATE" And arrFieldProp(intCol, 4) <> "A" AndAlso Len(Trim(UtilityWeb.GetCgiValue(Sys, "NDF" & arrFieldProp(intCol, 0), False))) > 0 Then
                                If arrFieldProp(intCol, 28) = "Y" Then
                                    objData = NewDefault(Sys, DefFields, arrFieldProp, arrFieldProp(intCol, 0), 0, intCol)
                                Else
                                    objData = NewDefault(Sys, DefFields, arrFieldProp, arrFieldProp(intCol, 0), "N", intCol)
                                End If
                            End If


                        Else
                            If arrFieldProp(intCol, 28) = "Y" Then
                                objData = NewDefault(Sys, DefFields, arrFieldProp, arrFieldProp(intCol, 0), 0, intCol)
                            Else
                                objData = NewDefault(Sys, DefFields, arrFieldProp, arrFieldProp(intCol, 0), "N", intCol)
                            End If

                            If Len(Trim(UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(intCol, 10), False))) > 0 Then

                                objData = UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(intCol, 10), False)

                                If (arrFieldProp(intCol, 28) = "Y" And (IsNumeric(objData) = False)) Then
                                    ' Reached only with a non-blank value, so only "N" maps to 0
                                    ' here.
                                    objData = IIf(objData = "N", 0, 1)
                                End If
                            End If
                        End If

                        strRowHTML = strRowHTML _
                                                & SetCheckBoxProperties(Sys, arrColumns, arrFieldProp, intCol, objData, lngPreviousLeft, v_lngContainer_Col_ID, v_intCurrentUDFTab, v_blnDisplayNotOnScreen) _
                                                & vbCr

                    Case "M"
                        If m_blnIsPostBack Then
                            objData = UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(intCol, 10), False)

                            'Get data from arrData array if screen is not new
                        ElseIf (Not IsNothing(arrData)) AndAlso ((Activity <> "NEW" And Activity <> "REPLICATE") _
                           Or (Activity = "REPLICATE" AndAlso arrFieldProp(intCol, 4) <> "A" AndAlso Len(CC(arrData(0, intCol))) > 0)) Then

                            objData = CheckDecrypt(Sys, arrFieldProp(intCol, 12), arrFieldProp(intCol, 39), arrFieldProp(intCol, 48), CC(arrData(0, intCol)), False, "")
                        Else
                            'Apply default values if screen is new (get form defaults only for this field)
                            objData = NewDefault(Sys, DefFields, arrFieldProp, arrFieldProp(intCol, 0), "", intCol)

                            If Len(Trim(UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(intCol, 10), False))) > 0 Then
                                objData = UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(intCol, 10), False)
                            End If
                        End If

                        strRowHTML = strRowHTML _
                                                & SetMemoProperties(Sys, arrColumns, arrFieldProp, intCol, objData, lngPreviousLeft, v_lngContainer_Col_ID, v_intCurrentUDFTab, v_blnDisplayNotOnScreen) _
                                                & vbCr

                    Case "L"  'Label field
                        If Not v_blnDisplayNotOnScreen = True And CC(arrFieldProp(intCol, 18)) = "Y" Then
                            strRowHTML = strRowHTML _
                                                 & SetLabelProperties(Sys, arrColumns, intCol, lngPreviousLeft, v_lngContainer_Col_ID, v_intCurrentUDFTab, arrFieldProp) _
                                                 & vbCr
                        End If

                    Case "U" 'Button that jumps focus to this page
                        'Fault 8205
                        If v_blnDisplayNotOnScreen = False And CC(arrFieldProp(intCol, 18)) = "Y" And Not v_blnShowCombo Then
                            'Always add button from current screen onwards
                            arrFieldProp(intCol, 15) = "Y"
                            ' Buttons are rendered only in the normal pass, when column 18 is "Y"
                            ' and v_blnShowCombo is off.
                            strRowHTML = strRowHTML _
                                    & SetButtonProperties(Sys, arrColumns, arrFieldProp, intCol, arrData, lngPreviousLeft, TableNumber, Activity, g_strAction, v_lngContainer_Col_ID, v_intCurrentUDFTab, r_strBarButton, HideAdd, _
                                    HideDelete, FormOnly, r_strDisableButtons, r_strBarButtonScript, WhereClause) _
                                    & vbCr

                        End If

                    Case "Z" 'Attachment Button
                        If Not v_blnDisplayNotOnScreen = True And CC(arrFieldProp(intCol, 18)) = "Y" Then
                            'Always add button from current screen onwards
                            arrFieldProp(intCol, 15) = "Y"
                            If m_blnIsPostBack Then
                                objData = UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp(intCol, 10), False)
                            Else
                                objData = ""
                                ' Attachment values are not carried into NEW or REPLICATE records.
                                If Activity <> "NEW" And Activity <> "REPLICATE" And Not IsNothing(arrData) Then
                                    objData = CC(arrData(0, intCol))
                                End If
                            End If

                            strRowHTML = strRowHTML _
                                            & SetUDFBoxProperties(Sys, arrColumns, intCol, objData, lngPreviousLeft, v_lngContainer_Col_ID, v_intCurrentUDFTab, arrFieldProp, v_intTab) _
                                            & vbCr
                        End If

                    Case "H" 'File upload control H for no, I for yes
                        'if making changes insure file.aspx still looks for file path in the requistion object under a name = fieldname
                        If Not v_blnDisplayNotOnScreen = True And CC(arrFieldProp(intCol, 18)) = "Y" Then
                            ' Unlike Z, no posted value is read on postback. NEW and REPLICATE
                            ' always start empty, so the stored value is not carried into a
                            ' replicated record.
                            arrFieldProp(intCol, 15) = "Y"
                            objData = ""
                            If Activity <> "NEW" And Activity <> "REPLICATE" And Not IsNothing(arrData) Then
                                objData = CC(arrData(0, intCol))
                            End If

                            'need to pass in the previous left
                            'to allow to be used to reduce the size of the button so the table
                            'as a whole is the correct width

                            strRowHTML = strRowHTML _
                                            & SetUDFCheckBoxProperties(Sys, arrColumns, intCol, objData, lngPreviousLeft, v_lngContainer_Col_ID, v_intCurrentUDFTab, arrFieldProp, v_intTab) _
                                            & vbCr

                        End If
                End Select


            End If
        Next

        ' The closing flush tests for any styled cell, a wider test than the one inside the loop,
        ' before the bottom grids are added.
        If v_blnDisplayNotOnScreen = False Then
            'close off last <TR>
            If InStr(strRowHTML, "<TD style=""", CompareMethod.Binary) > 0 Then
                If blnFrameOnCaption = False Then
                    strHTML = strHTML & "<TABLE BORDER=0 CELLSPACING=0 CELLPADDING=1><TR>" & strRowHTML & "</TR></TABLE>" & vbCr
                Else
                    'Code to have the table take up the full width of the page !!
                    strHTML = strHTML & "<TABLE BORDER=0 CELLSPACING=0 CELLPADDING=1 style=""WIDTH:100%;""><TR style=""WIDTH:100%;"">" & strRowHTML & "</TR></TABLE>" & vbCr
                End If
            Else
                'If no grids on the final row then there is no need to worry so
                'just add the remaining HTML to the end of strHTML
                strHTML = strHTML & strRowHTML
            End If

            ' rsTabs is set only in the normal pass. Every WrapUDFGrids call sits behind
            ' v_blnDisplayNotOnScreen = False, so it never receives Nothing.
            If GridOnly = False Then
                lngPreviousLeft = 0
                strHTML = strHTML & WrapUDFGrids(Sys, clsScreenWizard.SetupUDFGridType.Bottom, rsTabs, v_varSysRowID, arrData, lngPreviousLeft, lngPreviousRow, v_lngContainer_Col_ID, v_intCurrentUDFTab, arrFieldProp, TableNumber, Activity, ViewOnly, strTableName, strSysRowID, strSysRowIDType, r_arrGridDefs, HideAdd, HideDelete, FormOnly, NewDefaults, WhereClause, v_strSearchParam, r_strDisableButtons, v_intTab)
                lngPreviousLeft = 0
            End If
        Else
            'close off last <TR>
            strHTML = strHTML & strRowHTML
        End If

        ScatterColumns = strHTML

    End Function

End Class
