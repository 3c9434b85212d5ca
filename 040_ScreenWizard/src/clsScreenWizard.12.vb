Imports System.Convert
Imports CommonDBLayer
Imports CommonSystem.clsSystem
Imports System.Drawing

Partial Public Class clsScreenWizard
    ''' <summary>
    ''' Runs one event cycle for the screen. It loads each field's value and properties into objSW,
    ''' raises the event chosen by intValidType, then writes handler changes back to arrFieldProp,
    ''' arrData or the page request. It returns False only when a validation event reports invalid
    ''' input.
    ''' </summary>
    Private Function ValidCol( _
            ByRef Sys As CommonSystem.clsSystem, _
            ByRef arrFieldProp As Object, _
            Optional ByVal strColumnName As String = "", _
            Optional ByVal intValidType As Integer = 0, _
            Optional ByVal TableNumber As Long = 0, _
            Optional ByVal Activity As String = "", _
            Optional ByRef g_strAction As String = "", _
            Optional ByRef HideDelete As Boolean = False, _
            Optional ByVal v_blnSpinUp As Boolean = False, _
            Optional ByRef arrData As Object = Nothing, _
            Optional ByRef r_arrGridData As Object = Nothing, _
            Optional ByRef r_arrUDFGridDefs As Object = Nothing, _
            Optional ByRef r_strTarget As String = "_top", _
            Optional ByRef r_strScript As String = "", _
            Optional ByRef r_blnGridVisible As Boolean = False, _
            Optional ByRef r_arrGridDefs As Object = Nothing, _
            Optional ByRef r_arrMainGridDefs As Object = Nothing, _
            Optional ByRef r_strNewDefaults As String = "", _
            Optional ByRef r_strDefWhereClause As String = "", _
            Optional ByVal WhereClause As String = "", _
            Optional ByVal v_blnFromDoubleClick As Boolean = False, _
            Optional ByRef r_varSysRowID As Object = Nothing) As Boolean

        Dim objSW As clsSW
        Dim objSWField As SWField
        Dim objCol As DefFields
        Dim objMainTab As clsMainTabs
        Dim objGridFieldsRS As CommonDBLayer.Arrayset = Nothing

        Dim strSQL As String
        Dim intRow As Integer
        Dim intCol As Integer
        Dim intTab As Integer
        Dim ArrLen As Integer

        Dim intHour As Integer
        Dim row_count As Integer

        Dim varTmp As Object
        Dim strTmpDate As String
        Dim dtmEmpty As Date
        Dim blnValidInput As Boolean
        Dim blnBeforeSave As Boolean

        Dim arrFieldDefaultsAndLookups As Object
        Dim arrLookup As Object

        objCol = New DefFields
        objSW = New clsSW
        ' Handlers read the activity, delete visibility and where clause from objSW, and grid
        ' refresh starts off.
        objSW.RefreshGrid = False
        objSW.Activity = Activity
        objSW.HideDelete = HideDelete
        objSW.WhereClause = WhereClause
        ValidCol = True

        If IsNothing(arrData) Then
            arrData = Nothing
        End If

        For intRow = 0 To UBound(arrFieldProp)
            ' The value comes from the page request on a postback, after a save-add, or when there
            ' is no stored record outside NEW/REPLICATE. It comes from NewDefault for a new or
            ' replicated record, and from the stored record otherwise.
            If (IsNothing(arrData) And Activity <> "NEW" And Activity <> "REPLICATE") Or m_blnSaveAdd Or m_blnIsPostBack Then
                'this first IF/ELSE block populates the fields in objSW.Fields with the 
                'values stored in arrFieldProp()...on a postback or initial entry to the 
                'screen after a quicksave, temporarily store the field-level defaults
                'and lookup values for each field
                Select Case arrFieldProp.GetValue(intRow, 1).ToString
                    Case "D"
                        'If this is a date field, first get default value from page request 
                        strTmpDate = UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10), False)

                        ' When the main date input does not parse, the value is rebuilt from its
                        ' year, month and day parts as "Y-M-D". With time, " H:N" is added, and
                        ' the AM/PM part is appended with no space.
                        If Not (IsDate(strTmpDate)) Then
                            'frmMain may not contain dropdowns for date and time fields
                            '(these fields can only be updated via the frmUserDefined)
                            'in this case, check the underlying hidden fields for values
                            'date field is missing and thus defaulting to todays date->otherwise grids reload everytime onchange of any field which is not a good practise
                            strTmpDate = UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10) & "Y", False) & "-" & UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10) & "M", False) & "-" & UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10) & "D", False)
                            If arrFieldProp.GetValue(intRow, 26) = "Y" Then
                                strTmpDate = strTmpDate & " " & UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10) & "H", False) & ":" & UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10) & "N", False)
                                If arrFieldProp.GetValue(intRow, 36) = "Y" Then
                                    strTmpDate = strTmpDate & UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10) & "P", False)
                                End If
                            End If
                        End If

                        'Create date variable from page request
                        If IsDate(strTmpDate) Then
                            ' An unparseable date leaves the field value as Nothing.
                            varTmp = CDate(strTmpDate)
                        Else
                            varTmp = Nothing
                        End If

                    Case "B", "H"
                        'If this is a boolean or True/False field, 
                        'Get default value from page request
                        varTmp = UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10), False)

                        'convert Y/N values to one/zero
                        If arrFieldProp.GetValue(intRow, 28) = "Y" Then
                            ' On a Y/N checkbox, "Y" becomes 1 and anything else, including an
                            ' unchecked (blank) box, becomes 0.
                            varTmp = IIf(varTmp = "Y", 1, 0)
                        End If
                    Case "C", "M", "Z"
                        'If this is a currency field (which comes includes in memos before
                        'rendering), remove currency symbol, commas, quotes, double quotes,
                        'back-quotes and parentheses
                        'and leave minus and decimal
                        varTmp = Utility.CC(UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10), False))
                    Case "U", "L"
                        'If this is a user name or notes field, record actual name/notes
                        varTmp = arrFieldProp.GetValue(intRow, 38)
                    Case "T"
                        'If this is a tabber field, record selected tab
                        varTmp = Sys.CurrentUDFTab
                    Case Else
                        'If this is a text field, all that is needed is to convert
                        'any null value to empty string
                        varTmp = Utility.NC(UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10), False))
                End Select

            ElseIf IsNothing(arrData) And (Activity = "NEW" Or Activity = "REPLICATE") Then
                'this ELSEIF block populates the fields in objSW.Fields with
                'default values on a NEW or replicate or undo
                Select Case arrFieldProp.GetValue(intRow, 1).ToString
                    Case "D"
                        'If this is a new date field, grab default value
                        varTmp = NewDefault(Sys, objCol, arrFieldProp, arrFieldProp.GetValue(intRow, 0), dtmEmpty, intRow)

                        'if first portion of object cgi value is populated, convert full date-time item to date variable
                        If Len(Trim(UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10) & "Y", False))) > 0 Then
                            'Create date variable from page request
                            strTmpDate = UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10) & "Y", False) & "-" & UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10) & "M", False) & "-" & UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10) & "D", False)
                            If arrFieldProp.GetValue(intRow, 26) = "Y" Then
                                strTmpDate = strTmpDate & " " & UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10) & "H", False) & ":" & UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10) & "N", False)
                                If arrFieldProp.GetValue(intRow, 36) = "Y" Then
                                    strTmpDate = strTmpDate & UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10) & "P", False)
                                End If
                            End If
                            If IsDate(strTmpDate) Then varTmp = CDate(strTmpDate)
                        ElseIf Len(Trim(UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10), False))) > 0 Then
                            strTmpDate = UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10), False)
                            If IsDate(strTmpDate) Then varTmp = CDate(strTmpDate)
                        End If
                    Case "C", "M", "Z"
                        'If this is a currency field, grab default value
                        varTmp = NewDefault(Sys, objCol, arrFieldProp, arrFieldProp.GetValue(intRow, 0), "", intRow)
                        ' Type 0 (BEFORENEW) always uses the default. Other events let a non-blank
                        ' request value replace it, kept as the raw request text.
                        If intValidType <> 0 Then
                            If Len(Trim(UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10), False))) > 0 Then varTmp = UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10), False)
                        End If
                    Case "U", "L"
                        'If this is a user name or notes field, record actual name/notes
                        varTmp = arrFieldProp.GetValue(intRow, 38)
                    Case "T"
                        'If this is a tabber field, record selected tab
                        varTmp = Sys.CurrentUDFTab
                    Case "B", "H"
                        'If this is a boolean field, 
                        'Get default value
                        varTmp = NewDefault(Sys, objCol, arrFieldProp, arrFieldProp.GetValue(intRow, 0), 0, intRow)
                        If intValidType <> 0 Then
                            If Len(Trim(UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10), False))) > 0 Then
                                varTmp = UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10), False)
                                ' Numeric text passes through unchanged. Other text becomes 0 for
                                ' "N" and 1 for anything else.
                                If arrFieldProp.GetValue(intRow, 28) = "Y" And Not IsNumeric(varTmp) Then
                                    varTmp = IIf(varTmp = "N", 0, 1)
                                End If
                            End If
                        End If
                    Case "N", "S", "A"
                        'If this is a numeric field, 
                        'Get default value
                        varTmp = NewDefault(Sys, objCol, arrFieldProp, arrFieldProp.GetValue(intRow, 0), 0, intRow)
                        'If there is a value, grab it (converting to numeric type)
                        If intValidType <> 0 Then
                            ' Val gives 0 for blank or non-numeric text, and those leave the
                            ' default in place. An entered 0 also leaves the default.
                            If Val(UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10), False)) <> 0 Then
                                varTmp = Val(UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10), False))
                            End If
                        End If
                    Case Else
                        'If this is a text field, grab default value
                        varTmp = NewDefault(Sys, objCol, arrFieldProp, arrFieldProp.GetValue(intRow, 0), 0, intRow)
                End Select
            Else
                'ELSE block populates the fields in objSW.Fields with default 
                'values for all others (every cycle after first call)
                Select Case arrFieldProp.GetValue(intRow, 1).ToString
                    Case "U", "L"
                        'If this is a user name or notes field, record actual name/notes
                        varTmp = arrFieldProp.GetValue(intRow, 38)
                    Case "T"
                        'If this is a tabber field, record selected tab
                        varTmp = Sys.CurrentUDFTab
                    Case "D"
                        ' On first load a date with time is stored as UTC and shown in local time;
                        ' the write-back converts it back. On a postback the raw request text is
                        ' used without parsing.
                        If Not m_blnIsPostBack Then
                            If arrFieldProp.GetValue(intRow, 26) = "Y" Then
                                'Chg to handle timezones
                                varTmp = UtilityWeb.UTC2Local(Sys, arrData.GetValue(0, intRow))
                            Else
                                varTmp = arrData.GetValue(0, intRow)
                            End If
                        Else
                            varTmp = UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10), False)
                        End If
                    ' arrData is indexed (0, intRow), so its columns line up with the rows of
                    ' arrFieldProp.
                    Case Else
                        'If this is any other type of field, grab default
                        'value from arrData()
                        If Not m_blnIsPostBack Then
                            varTmp = arrData.GetValue(0, intRow)
                        Else
                            varTmp = UtilityWeb.GetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10), False)
                        End If
                End Select
            End If

            ' Only rows with column 16 "N" become fields in objSW. Buttons and grids are excluded
            ' here, and grids are added separately from RefGrids.
            If arrFieldProp.GetValue(intRow, 16) = "N" Then
                'populate objSW with values from cgi object
                objSWField = New SWField

                objSWField.Name = arrFieldProp.GetValue(intRow, 0)
                objSWField.Value = varTmp
                'Store the starting value of each field so that we can test it later
                arrFieldProp.SetValue(varTmp, intRow, 49)

                ' Types L, F, U, T, O and Z ignore the add-only rule (column 4 "A"). The other
                ' types are enabled when column 29 is "Y" and either column 15 is "Y" or they are
                ' add-only on a NEW/REPLICATE.
                If InStr("L|F|U|T|O|Z", arrFieldProp.GetValue(intRow, 1)) = 0 Then
                    objSWField.Enabled = arrFieldProp.GetValue(intRow, 29) = "Y" And (arrFieldProp.GetValue(intRow, 15) = "Y" Or (arrFieldProp.GetValue(intRow, 4) = "A" And (Activity = "NEW" Or Activity = "REPLICATE")))
                Else
                    objSWField.Enabled = arrFieldProp.GetValue(intRow, 15) = "Y" And arrFieldProp.GetValue(intRow, 29) = "Y"
                End If

                'extract front-end defaults and lookups from arrFieldProp()
                'and store them in both objSW and local array
                objSWField.Lookup = Nothing
                objSWField.Changed = False
                objSWField.SetFocus = False
                objSWField.Visible = arrFieldProp.GetValue(intRow, 18) = "Y"
                objSWField.Label = arrFieldProp.GetValue(intRow, 8)
                objSWField.ToolTip = arrFieldProp.GetValue(intRow, 11)
                objSWField.LabelForeColor = arrFieldProp.GetValue(intRow, 50)
                objSWField.FieldType = arrFieldProp.GetValue(intRow, 1)
                objSWField.FieldCombo = arrFieldProp.GetValue(intRow, 9) = "Y"
                objSWField.Required = arrFieldProp.GetValue(intRow, 2) = "Y"
                objSWField.IncludeTime = arrFieldProp.GetValue(intRow, 26) = "Y"
                objSWField.UseAMPM = arrFieldProp.GetValue(intRow, 36) = "Y"
                objSWField.Time_Incr_15 = arrFieldProp.GetValue(intRow, 51) = "Y"
                objSWField.Time_Incr_30 = arrFieldProp.GetValue(intRow, 52) = "Y"
                ' Each lookup row copies columns 0 and 3 of the field's defaults and lookups.
                ' Column 1 starts as Nothing, and a handler that sets it supplies a default that
                ' is later copied into column 7.
                If arrFieldProp.GetValue(intRow, 9) = "Y" Then
                    arrFieldDefaultsAndLookups = arrFieldProp.GetValue(intRow, 30)
                    Dim intUB As Integer = UBound(arrFieldDefaultsAndLookups)
                    ReDim arrLookup(intUB, 2)
                    For ArrLen = 0 To intUB
                        arrLookup(ArrLen, 0) = arrFieldDefaultsAndLookups.GetValue(ArrLen, 0)
                        arrLookup(ArrLen, 2) = arrFieldDefaultsAndLookups.GetValue(ArrLen, 3)
                        arrLookup(ArrLen, 1) = Nothing
                    Next
                    objSWField.Lookup = arrLookup
                End If
                objSWField.DefWhereClause = arrFieldProp.GetValue(intRow, 34)
                objSWField.FieldComboTableName = arrFieldProp.GetValue(intRow, 32)
                objSWField.ComboData = Nothing
                objSW.Fields.Add(objSWField, objSWField.Name)
            End If
        Next

        ' The MAINTAB field carries the eight main tab value/caption pairs from Sys.TabVisible, a
        ' 1-based collection, so that handlers can change them. They are copied back only if the
        ' field is written back.
        objSWField = New SWField
        objSWField.Name = "MAINTAB"
        objSWField.Value = 1
        objSWField.Enabled = False
        objSWField.Lookup = Nothing
        objSWField.Changed = False
        objSWField.SetFocus = False
        objSWField.Visible = True
        objSWField.Required = True
        For intTab = 1 To 8
            objMainTab = New clsMainTabs
            objMainTab.Value = Sys.TabVisible.Item(intTab).Value
            objMainTab.Caption = Sys.TabVisible.Item(intTab).Caption
            objSWField.TabVisible.Add(objMainTab)
        Next
        objSW.Fields.Add(objSWField, objSWField.Name)

        ' Each RefGrids row linked to this table becomes a field named after its upper-cased grid
        ' name.
        strSQL = "SELECT RefGrids.Grid_Name FROM RefGrids WHERE RefGrids.Tab_LinkID = " & TableNumber
        If Sys.objRefCommonDB.OpenArraySet(strSQL, objGridFieldsRS) Then
            If Not objGridFieldsRS.IsEmptySet() Then
                objGridFieldsRS.MoveFirst()
                While Not objGridFieldsRS.EOF()
                    objSWField = New SWField
                    objSWField.Name = UCase(objGridFieldsRS.DefField("Grid_Name").Value)
                    objSWField.Value = ""
                    objSWField.GridSQLWhere = ""
                    objSWField.Enabled = True
                    objSWField.Lookup = Nothing
                    objSWField.Changed = False
                    objSWField.SetFocus = False
                    objSWField.Visible = True
                    objSWField.Required = True

                    ' Saved grid settings override the defaults above. The first row with the same
                    ' upper-cased name wins.
                    If Not IsNothing(r_arrGridDefs) Then
                        ArrLen = UBound(r_arrGridDefs)
                        For intRow = 0 To ArrLen
                            'Because we aren't using the Arraysets directly anymore,
                            'we have to write the UCase directly into the arrays.
                            If r_arrGridDefs.GetValue(intRow, 0) = UCase(objGridFieldsRS.DefField("Grid_Name").Value) Then
                                objSWField.GridSQLWhere = r_arrGridDefs.GetValue(intRow, 1)
                                objSWField.Enabled = r_arrGridDefs.GetValue(intRow, 2)
                                objSWField.Visible = r_arrGridDefs.GetValue(intRow, 3)
                                Exit For
                            End If
                        Next
                    End If
                    objSW.Fields.Add(objSWField, objSWField.Name)
                    objGridFieldsRS.MoveNext()
                End While
            End If
        End If

        ' The result starts valid, so only the ValidInput event (types 5 and 6) can make this
        ' function return False.
        blnValidInput = True
        Select Case intValidType
            Case 13             'ADDSCRIPT event
                'for performance reasons, ADDSCRIPT occurs at same time as
                'BEFORENEW and BEFOREEDIT
                RaiseEvent AddScript(Sys, TableNumber, objSW, r_strScript)

            Case 1              'BUTTONCLICK event
                RaiseEvent ButtonClick(Sys, TableNumber, strColumnName, objSW, g_strAction, r_strTarget, r_varSysRowID)

            Case 12             'FILLMAINGRIDVIEW event
                'for performance reasons, FILLMAINGRIDVIEW occurs at the same time as
                'VALIDCOL (aka VALIDROW) and VALIDSAVE
                RaiseEvent FillMainGrid(Sys, TableNumber, objSW, r_arrGridData, r_arrMainGridDefs)

            Case 11             'FILLUDFGRIDVIEW event
                RaiseEvent FillUDFGrid(Sys, TableNumber, strColumnName, objSW, r_arrGridData, r_arrUDFGridDefs, r_strTarget, r_blnGridVisible, r_strNewDefaults, r_strDefWhereClause)

            Case 0              'BEFORENEW event
                RaiseEvent BeforeNew(Sys, TableNumber, objSW)

            Case 14             'BEFOREEDIT event
                RaiseEvent BeforeEdit(Sys, TableNumber, objSW, r_strScript)

            Case 3              'JUSTAFTERSAVE event
                RaiseEvent JustAfterSave(Sys, TableNumber, objSW, Activity)

            Case 4              'JUSTBEFORESAVE event
                RaiseEvent JustBeforeSave(Sys, TableNumber, objSW, Activity)

            Case 10             'LOADAFTERINIT event
                RaiseEvent LoadAfterInit(Sys, TableNumber, objSW)

            Case 2              'RECALC event
                'strColumnName is the name of the field being changed
                RaiseEvent ReCalc(Sys, TableNumber, True, strColumnName, objSW, Activity)

            Case 7              'JUSTBEFORECANCEL event
                RaiseEvent JustBeforeCancel(Sys, TableNumber, objSW, Activity)

            Case 5, 6           'VALIDBEFORE or VALIDAFTER event
                ' blnBeforeSave stays False for every event type except 5. It is read again when
                ' deciding which fields to write back.
                blnBeforeSave = intValidType = 5
                RaiseEvent ValidInput(Sys, TableNumber, blnBeforeSave, strColumnName, objSW, blnValidInput, Activity)
                'track resulting validity
                ValidCol = blnValidInput
                'see if any changes were made and send a recalc event if so
                If blnValidInput Then RaiseEvent ReCalc(Sys, TableNumber, blnBeforeSave, strColumnName, objSW, Activity)
        End Select

        ' A handler may change HideDelete, and the change is returned through the ByRef argument.
        HideDelete = objSW.HideDelete

        'next section captures any changes made to the fields in question via
        'program during a validation function and writes back the new field 
        'values for each group before saving to array arrFieldProp()

        For intCol = 1 To objSW.Fields.Count
            objSWField = objSW(intCol)
            ' On VALIDBEFORE (blnBeforeSave True) every field is written back, whether or not a
            ' handler set Changed. For all other event types only fields flagged Changed are
            ' written back.
            If objSWField.Changed Or blnBeforeSave Then
                If objSWField.Name = "MAINTAB" Then
                    'redefine the array and store the new values
                    Sys.TabVisible = New Collection
                    For intTab = 1 To 8
                        objMainTab = New clsMainTabs
                        objMainTab.Value = objSWField.TabVisible.Item(intTab).Value
                        objMainTab.Caption = objSWField.TabVisible.Item(intTab).Caption
                        Sys.TabVisible.Add(objMainTab)
                    Next
                End If

                'update the grid section to capture any changes
                objGridFieldsRS.MoveFirst()
                While Not objGridFieldsRS.EOF()
                    If objSWField.Name = UCase(objGridFieldsRS.DefField("Grid_Name").Value) Then
                        ' ArrLen starts at -1 so that a missing r_arrGridDefs appends a row. When
                        ' the search below finds no match, the For loop leaves intRow at ArrLen +
                        ' 1, which also appends. So intRow > ArrLen means "not found" in both
                        ' cases.
                        ArrLen = -1
                        intRow = 0
                        If Not IsNothing(r_arrGridDefs) Then
                            ArrLen = UBound(r_arrGridDefs)
                            For intRow = 0 To ArrLen
                                'Because we aren't using the Arraysets directly anymore,
                                'we have to write the UCase directly into the arrays.
                                If r_arrGridDefs.GetValue(intRow, 0) = UCase(objGridFieldsRS.DefField("Grid_Name").Value) Then
                                    Exit For
                                End If
                            Next
                        End If
                        If intRow > ArrLen Then
                            r_arrGridDefs = Utility.AddRow(r_arrGridDefs, 3)
                            intRow = UBound(r_arrGridDefs)
                        End If
                        ' Names are stored upper-cased because lookups compare against the
                        ' upper-cased grid name.
                        r_arrGridDefs.SetValue(UCase(objGridFieldsRS.DefField("Grid_Name").Value), intRow, 0)
                        r_arrGridDefs.SetValue(objSWField.GridSQLWhere, intRow, 1)
                        r_arrGridDefs.SetValue(objSWField.Enabled, intRow, 2)
                        r_arrGridDefs.SetValue(objSWField.Visible, intRow, 3)
                    End If
                    objGridFieldsRS.MoveNext()
                End While

                For intRow = 0 To UBound(arrFieldProp)
                    If arrFieldProp.GetValue(intRow, 0) = objSWField.Name Then
                        If arrFieldProp.GetValue(intRow, 16) = "N" Then   'do not write back values of buttons and grids
                            ' Without a stored record, values go back to the page request. With
                            ' one, they go into arrData.
                            If IsNothing(arrData) Then
                                'If this is a new record, 
                                'convert date values if necessary
                                Select Case arrFieldProp.GetValue(intRow, 1).ToString
                                    Case "D"
                                        ' An empty date writes nothing to the page. Exit Select
                                        ' leaves only the value step, so the property write-back
                                        ' below still runs.
                                        If Utility.IsEmptyDate(objSWField.Value) Then Exit Select
                                        ' A single text value is written when the field cannot use
                                        ' the dropdowns: it is not updatable (15), disabled (29),
                                        ' flagged in column 42, hidden (18), or an add-only field
                                        ' (column 4 "A") outside NEW/REPLICATE. Otherwise the
                                        ' year, month, day and time parts are written separately.
                                        If Utility.CC(arrFieldProp.GetValue(intRow, 15)) = "N" Or Utility.CC(arrFieldProp.GetValue(intRow, 29)) = "N" Or Utility.CC(arrFieldProp.GetValue(intRow, 42)) = "Y" Or Utility.CC(arrFieldProp.GetValue(intRow, 18)) = "N" Or (Activity <> "NEW" And Activity <> "REPLICATE" And arrFieldProp.GetValue(intRow, 4) = "A") Then
                                            If arrFieldProp.GetValue(intRow, 26) = "Y" Then
                                                'This is a date and time field, so set the fields in the 
                                                'html output accordingly
                                                UtilityWeb.SetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10), Format(objSWField.Value, "yyyy-MM-dd HH:mm"))
                                            Else
                                                'This is a date only field, so set the fields in the 
                                                'html output accordingly
                                                UtilityWeb.SetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10), Format(objSWField.Value, "yyyy-MM-dd"))
                                            End If
                                        Else
                                            'Set the date dropdowns (and the time dropdowns for a
                                            'date and time field) in the html output accordingly
                                            UtilityWeb.SetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10) & "Y", Year(CDate(objSWField.Value)))
                                            UtilityWeb.SetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10) & "M", Month(CDate(objSWField.Value)))
                                            UtilityWeb.SetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10) & "D", Microsoft.VisualBasic.Day(CDate(objSWField.Value)))

                                            If arrFieldProp.GetValue(intRow, 26) = "Y" Then
                                                intHour = Hour(CDate(objSWField.Value))

                                                If arrFieldProp.GetValue(intRow, 36) = "Y" Then
                                                    If intHour >= 0 And intHour <= 11 Then
                                                        UtilityWeb.SetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10) & "P", "AM")
                                                    Else
                                                        UtilityWeb.SetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10) & "P", "PM")
                                                    End If
                                                    ' 12-hour display: hour 0 becomes 12 AM, 12 stays 12
                                                    ' PM, 13 to 23 become 1 to 11 PM. For example, hour
                                                    ' 15 is written as 3 with "PM".
                                                    If intHour = 0 Then
                                                        intHour = 12
                                                    ElseIf intHour >= 13 Then
                                                        intHour = intHour - 12
                                                    End If
                                                End If
                                                UtilityWeb.SetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10) & "N", Microsoft.VisualBasic.DateAndTime.Minute(CDate(objSWField.Value)))
                                                UtilityWeb.SetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10) & "H", intHour)
                                            End If
                                        End If

                                    Case "B", "H"
                                        'If this is a boolean or True/False field, convert the value 
                                        'into a string value that is HTML form-friendly
                                        UtilityWeb.SetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10), IIf(InStr("Y|1", CStr(objSWField.Value), vbBinaryCompare) > 0 And Len(Trim(CStr(objSWField.Value))) > 0, "Y", "N"))
                                    Case "U", "L"
                                        'If this is a user name or notes field, record actual name/notes
                                        arrFieldProp.SetValue(objSWField.Value, intRow, 38)

                                    Case "T"
                                        'If this is a tabber field, record selected tab
                                        Sys.CurrentUDFTab = objSWField.Value

                                    Case Else
                                        'When adding a record do not allow any
                                        'default values for a DropDown field
                                        'to the arrFieldProp array.
                                        If IsNothing(arrData) Then
                                            If Activity = "NEW" Or Activity = "REPLICATE" Then
                                                If arrFieldProp.GetValue(intRow, 9) = "Y" Then
                                                    'A dropdown field
                                                    'If there was a dropdown and
                                                    'the DefWhereClause was different and
                                                    'the value is the same as the value stored in objsw
                                                    'but may no longer be the default based
                                                    'on the new Defwhereclause then get
                                                    'the default from the DefWhereClause
                                                    'and put that value into objSW
                                                    If arrFieldProp.GetValue(intRow, 34) <> objSWField.DefWhereClause AndAlso arrFieldProp.GetValue(intRow, 49) = objSWField.Value Then
                                                        'Need to treat this as if we were adding
                                                        'a record to get the correct value
                                                        'for the default. IE first one in the
                                                        'list. Note that it will also work
                                                        'for blanks etc.
                                                        If Not m_blnIsPostBack Then
                                                            arrFieldProp.SetValue(objSWField.DefWhereClause, intRow, 34)
                                                            arrFieldProp.SetValue(objSWField.FieldComboTableName, intRow, 32)
                                                            ' The empty default is "" for C and M fields and 0
                                                            ' for every other type.
                                                            objSWField.Value = NewDefault(Sys, objCol, arrFieldProp, arrFieldProp.GetValue(intRow, 0), IIf(InStr("C|M", arrFieldProp.GetValue(intRow, 1)) > 0, "", 0), intRow)
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                        'This case handles the remaining Types
                                        UtilityWeb.SetCgiValue(Sys, "SW" & arrFieldProp.GetValue(intRow, 10), objSWField.Value)
                                End Select

                                'update the array if this is not a new record
                            Else
                                Select Case arrFieldProp.GetValue(intRow, 1).ToString
                                    Case "U", "L"
                                        'If this is a user name or notes field, record actual name/notes
                                        arrFieldProp.SetValue(objSWField.Value, intRow, 38)
                                    Case "T"
                                        'If this is a tabber field, record selected tab
                                        Sys.CurrentUDFTab = objSWField.Value
                                    Case "D"
                                        ' Mirrors the read: a date with time goes back to UTC
                                        ' before it is stored in arrData.
                                        If arrFieldProp.GetValue(intRow, 26) = "Y" Then
                                            'Chg to handle timezones
                                            arrData.SetValue(UtilityWeb.Local2UTC(Sys, objSWField.Value), 0, intRow)
                                        Else
                                            arrData.SetValue(objSWField.Value, 0, intRow)
                                        End If
                                    Case Else
                                        arrData.SetValue(objSWField.Value, 0, intRow)
                                End Select
                            End If
                            'document whether the field is enabled
                            arrFieldProp.SetValue(IIf(objSWField.Enabled, "Y", "N"), intRow, 29)

                            'document whether the field is visible
                            arrFieldProp.SetValue(IIf(objSWField.Visible, "Y", "N"), intRow, 18)

                            'document the new label and tooltip info
                            arrFieldProp.SetValue(objSWField.Label, intRow, 8)
                            arrFieldProp.SetValue(objSWField.ToolTip, intRow, 11)
                            ' Column 50 is read into LabelForeColor above and stored back as a
                            ' Color.
                            arrFieldProp.SetValue(CType(objSWField.LabelForeColor, Color), intRow, 50)

                            'document whether the field is required
                            arrFieldProp.SetValue(IIf(objSWField.Required, "Y", "N"), intRow, 2)

                            'document the new combo information
                            arrFieldProp.SetValue(objSWField.ComboData, intRow, 41)

                            'Document new "Include Time" information
                            arrFieldProp.SetValue(IIf(objSWField.IncludeTime, "Y", "N"), intRow, 26)

                            'Document new "Use AM/PM" information
                            'this only matters if "include time" is "Y" or if field is timestamp type
                            arrFieldProp.SetValue(IIf(objSWField.UseAMPM, "Y", "N"), intRow, 36)

                            'Document new "Time Increment = 15 minutes" information
                            'this only matters if UseAMPM is "N" or if field is timestamp type
                            arrFieldProp.SetValue(IIf(objSWField.Time_Incr_15, "Y", "N"), intRow, 51)

                            'Document new "Time Increment = 30 minutes" information
                            'this only matters if UseAMPM is "N" or if field is timestamp type
                            arrFieldProp.SetValue(IIf(objSWField.Time_Incr_30, "Y", "N"), intRow, 52)

                            'this applies only to dropdown fields
                            If arrFieldProp.GetValue(intRow, 9) = "Y" Then
                                'document the new DefWhereClause
                                arrFieldProp.SetValue(objSWField.DefWhereClause, intRow, 34)

                                'document the new combo table name 
                                arrFieldProp.SetValue(objSWField.FieldComboTableName, intRow, 32)

                                'Get lookup defaults. If there are any that contain a value,
                                'put them into the dropdown, regardless of what is currently
                                'in the dropdown.
                                arrLookup = objSWField.Lookup
                                ' Only lookup rows given a value by a handler are copied into
                                ' column 7 of the field's defaults and lookups.
                                For ArrLen = 0 To UBound(arrLookup)
                                    'arrFieldDefaultsAndLookups is sorted on default number
                                    'so as long as it exists it needs to be entered
                                    If Not (IsNothing(arrLookup(ArrLen, 1))) Then
                                        arrFieldDefaultsAndLookups = arrFieldProp.GetValue(intRow, 30)
                                        ' blnValidInput is reused here as a "column 7 changed"
                                        ' flag. ValidCol was already set from it above, so this
                                        ' reuse does not alter the return value.
                                        blnValidInput = False
                                        For row_count = 0 To UBound(arrFieldDefaultsAndLookups)
                                            If arrLookup(ArrLen, 0) = arrFieldDefaultsAndLookups.GetValue(row_count, 0) Then
                                                'Need to set the value even if it already there,
                                                'to overwrite a potential null value
                                                If IsNothing(arrFieldDefaultsAndLookups.GetValue(row_count, 7)) Or arrFieldDefaultsAndLookups.GetValue(row_count, 7) <> arrLookup(ArrLen, 1) Then
                                                    blnValidInput = True
                                                End If
                                                arrFieldDefaultsAndLookups.SetValue(arrLookup(ArrLen, 1), row_count, 7)
                                            End If
                                        Next
                                        If blnValidInput Then
                                            arrFieldProp.SetValue(arrFieldDefaultsAndLookups, intRow, 30)
                                        End If
                                    End If
                                Next
                            End If
                            ' Field names are matched once; later rows with the same name are not
                            ' updated.
                            Exit For
                        End If
                    End If
                Next intRow
            End If
        Next intCol

    End Function
End Class
