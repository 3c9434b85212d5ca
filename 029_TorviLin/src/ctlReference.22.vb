' Builds default values and a SQL filter for a child table from the parent record's on-screen
' controls, then opens a modal frmRefModal to add a child row or to open or replicate a selected
' one. AddGridRow and OpenGridRow both run only while strActivity is "NOACT". Each calls
' UpdateControls(True), configures the modal, and gets defaults and a where clause from
' GetNewDefaults. It then calls Init before ShowDialog. After the dialog closes it clears the
' modal's references, disposes it, refreshes the selected master row and grid, then calls
' UpdateControls(False) and ValidCol. The arrays arrFieldProp, arrMasterGrids and arrGridProp are
' shared, and the Index argument picks a row in the last two.
#Region "Imports statements"
Imports CommonDBLayer
Imports VALROTIA_Controls
Imports VALROTIA_Lookup

Imports ValvoTo
Imports VALROTIA_Search
#End Region

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

' -----
    'Crystal Parameters

'Flags field is used to for control flag setup such as "HHCC" (i.e. opMasterChanged should be set to true)

    Private Function GetNewDefaults(ByVal arrParentFilter As Object, ByVal strChildTableName As String, ByRef strWhereClause As String) As DefFields
        'Parameters passed to this method:
        '   1. arrParentFilter array = an array of fields in the parent table to copy to the child table i.e. -
        '      arrParentFilter(0,0) = Name of field on the Parent table to use as a filter, i.e. "ClientNum"
        '      arrParentFilter(0,1) = Name of field on the Child table, i.e. "Client_ID"
        '       * You will have as many rows in this array as you have fields to use as filters.
        '   2. strChildTableName = name of the child table
        '
        Dim objNewDefaults As New DefFields
        Dim objField As New Field
        Dim intCount As Integer
        Dim i As Integer
        ' Each holder receives the control stored in arrFieldProp(i, 44), with its type chosen by
        ' the field's type code in column 1.
        Dim objhctl As clsTextBox
        Dim objTotalBox As ctlDoubleBox
        Dim objDateBox As ctlDateBox
        Dim objheck As CheckBox
        Dim objMemoBox As ctlMemo
        Dim objlookup As ctlLookup

        ' strWhereClause is ByRef, so the caller gets an empty string when arrParentFilter is
        ' Nothing or no field matches.
        strWhereClause = ""
        'Build the default values collection
        If Not IsNothing(arrParentFilter) Then
            ' Every filter row is checked against every field row. A field contributes only when
            ' its column 16 is "N" and its column 0 name equals the parent field name.
            For intCount = 0 To UBound(arrParentFilter, 1)
                For i = 0 To UBound(arrFieldProp, 1)
                    'Only default non-hidden, non-display only fields
                    If arrFieldProp(i, 16) = "N" Then
                        'If the fieldname matches the one that we are looking for then
                        If arrFieldProp(i, 0) = arrParentFilter(intCount, 0) Then
                            'Get the value from the appropriate control

                            Select Case arrFieldProp(i, 1)
                                Case "M"
                                    objMemoBox = arrFieldProp(i, 44)
                                    objNewDefaults.Add(arrParentFilter(intCount, 1), objMemoBox.Text, "")
                                    ' The memo text is quoted with its single quotes doubled, so
                                    ' O'Neil becomes 'O''Neil'. Each clause ends in " AND ", and
                                    ' the last one is trimmed after the loops.
                                    strWhereClause = strWhereClause & strChildTableName & "." & arrParentFilter(intCount, 1) & " = '" & Replace(objMemoBox.Text & "", "'", "''") & "' AND "
                                Case "C"
                                    ' A "Y" in column 9 marks the field as a lookup. Otherwise the
                                    ' text box value is formatted by CommonRef.SQLFieldType, using
                                    ' the type code, columns 12 and 26, and intDBType.
                                    If arrFieldProp(i, 9) <> "Y" Then
                                        objhctl = arrFieldProp(i, 44)
                                        objNewDefaults.Add(arrParentFilter(intCount, 1), objhctl.Text, "")
                                        strWhereClause = strWhereClause & strChildTableName & "." & arrParentFilter(intCount, 1) & " = " & _
                                                           CommonRef.SQLFieldType(objhctl.Text, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, Nothing, "N", "") & " AND "
                                    Else ' is a lookup
                                        ' A lookup's Value(False) is always written as a quoted
                                        ' string in this branch, whatever its content.
                                        objlookup = arrFieldProp(i, 44)
                                        objNewDefaults.Add(arrParentFilter(intCount, 1), objlookup.Value(False), "")
                                        strWhereClause = strWhereClause & strChildTableName & "." & arrParentFilter(intCount, 1) & " = '" & Replace(objlookup.Value(False) & "", "'", "''") & "' AND "
                                    End If
                                Case "D"
                                    objDateBox = arrFieldProp(i, 44)
                                    objNewDefaults.Add(arrParentFilter(intCount, 1), objDateBox.Value, "")
                                    strWhereClause = strWhereClause & strChildTableName & "." & arrParentFilter(intCount, 1) & " = " & _
                                                      CommonRef.SQLFieldType(objDateBox.Value, arrFieldProp(i, 1), arrFieldProp(i, 12), arrFieldProp(i, 26), intDBType, Nothing, "N", "") & " AND "
                                ' The numeric codes N, S and A go through SQLNumber. The value is
                                ' written unquoted when it parses as a number, and quoted
                                ' otherwise.
                                Case "N", "S", "A"
                                    If arrFieldProp(i, 9) <> "Y" Then
                                        objTotalBox = arrFieldProp(i, 44)
                                        objNewDefaults.Add(arrParentFilter(intCount, 1), objTotalBox.Value, "")
                                        strWhereClause = strWhereClause & strChildTableName & "." & arrParentFilter(intCount, 1) & " = " & SQLNumber(objTotalBox.Value) & " AND "
                                    Else
                                        objlookup = arrFieldProp(i, 44)
                                        objNewDefaults.Add(arrParentFilter(intCount, 1), objlookup.Value(False), "")
                                        strWhereClause = strWhereClause & strChildTableName & "." & arrParentFilter(intCount, 1) & " = " & SQLNumber(objlookup.Value(False)) & " AND "
                                    End If
                                ' The default stores the Boolean Checked value, but the filter
                                ' compares against the text 'Y' or 'N'.
                                Case "B"
                                    objheck = arrFieldProp(i, 44)
                                    objNewDefaults.Add(arrParentFilter(intCount, 1), objheck.Checked, "")
                                    strWhereClause = strWhereClause & strChildTableName & "." & arrParentFilter(intCount, 1) & " = '" & IIf(objheck.Checked, "Y", "N") & "' AND "
                            End Select

                        End If
                    End If
                Next i
            Next intCount
        End If

        ' Removes the five characters of the trailing " AND ", so "T.A = 1 AND " becomes "T.A =
        ' 1".
        If strWhereClause <> "" Then
            strWhereClause = Strings.Left(strWhereClause, Len(strWhereClause) - 5)
        End If

        Return (objNewDefaults)

    End Function

    ''' <summary>
    ''' Parses the value using the current culture and writes it back in invariant form. With a
    ''' comma-decimal culture, "1.234,5" becomes 1234.5. Nothing becomes an empty string, fails to
    ''' parse, and is returned as ''.
    ''' </summary>
    Private Function SQLNumber(ByVal varValue As Object) As String
        Dim strValue As String = varValue & ""
        Dim decValue As Decimal
        If Decimal.TryParse(strValue, Globalization.NumberStyles.Float Or Globalization.NumberStyles.AllowThousands, Globalization.CultureInfo.CurrentCulture, decValue) Then
            Return decValue.ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        ' Any value that does not parse is returned as a quoted literal with its single quotes
        ' doubled.
        Return "'" & Replace(strValue, "'", "''") & "'"
    End Function

    ''' <summary>
    ''' Index selects the row in arrMasterGrids and arrGridProp that describes the child grid. When
    ''' any other activity is in progress, a message is shown and nothing else happens.
    ''' </summary>
    Private Sub AddGridRow(ByVal Index As Integer)
        Dim strWhere As String = ""
        Dim objChildRef As frmRefModal
        Dim item As ListViewItem = Nothing

        If strActivity = "NOACT" Then
            objChildRef = New frmRefModal

            ' On Error Resume Next makes a failing LockWindowUpdate call harmless. The lock is
            ' held only around UpdateControls(True) and is released by passing a zero handle.
            On Error Resume Next
            LockWindowUpdate(Handle)
            On Error GoTo 0

            UpdateControls(True)

            On Error Resume Next
            LockWindowUpdate(CType(0, IntPtr)) '(0&)
            On Error GoTo 0

            With objChildRef
                .MyIcon = ParentForm.Icon
                .objParent = Me
                .objSWCommonDB = objSWCommonDB
                .objQBCommonDB = objQBCommonDB
                .intDBType = intDBType
                .objRefCommonDB = objRefCommonDB
                .Default2New = True
                ' GetNewDefaults fills strWhere through its ByRef argument. Column 6 supplies the
                ' parent filter array and column 1 the child table name.
                .objNewDefaults = GetNewDefaults(arrMasterGrids(Index, 6), arrMasterGrids(Index, 1), strWhere)
                ' Column 10 holds an extra filter that is put in front of the built one. For
                ' example, "Active='Y'" and "Child.Client_ID = 5" become "Active='Y' AND
                ' Child.Client_ID = 5".
                If Len(arrMasterGrids(Index, 10)) > 0 Then
                    If strWhere <> "" Then strWhere = " AND " & strWhere
                    strWhere = arrMasterGrids(Index, 10) & strWhere
                End If
                .WhereClause = strWhere
                .ExitLeft = ExitLeft
                .HelpFile = HelpFile
                .WildChar = WildChar
                .UseQueryBuilder = UseQueryBuilder
                .InitDir = InitDir
                .MaxRows = MaxRows
                .UseSWFields = UseSWFields
                .QBLevelToShow = QBLevelToShow

                .HideAdd = (arrGridProp(Index, 5) = "Y")

                ' Replicate is also hidden whenever Add is hidden (column 5 is "Y"), even when
                ' column 6 is not "Y".
                .HideReplicate = (arrGridProp(Index, 6) = "Y" Or arrGridProp(Index, 5) = "Y")
                .HideDelete = (arrGridProp(Index, 7) = "Y")
                .HidePrint = (arrGridProp(Index, 8) = "Y")

                .SilentCount = SilentCount
                .SilentSort = SilentSort
                .StationID = StationID

                .FirstName = FirstName
                .LastName = LastName

                .MailLogonUI = MailLogonUI
                .MailPassword = MailPassword
                .MailToCol_ID = MailToCol_ID
                .MailUserName = MailUserName
                .Flags = Flags
                .CustomTabs = CustomTabs

                .TableNumber = arrMasterGrids(Index, 0)
                ' Every property is set before Init. ShowDialog blocks until the modal closes, so
                ' the refresh steps below run only after the user is done.
                .Init()
                .ShowDialog(Me)

                ' Drops the modal's references to this control, its icon, two of the database
                ' objects and the defaults before the modal is disposed.
                .MyIcon = Nothing
                .objSWCommonDB = Nothing
                .objRefCommonDB = Nothing
                .objParent = Nothing
                .objNewDefaults = Nothing
            End With

            objChildRef.Dispose()
            objChildRef = Nothing

            ' When grdReference still has a selected item, its data is reloaded into the controls
            ' and its grid row is refreshed by the item's Tag.
            If IsSelected(grdReference, item, False) Then
                Scatter(item, True)
                UpdateGrid(item.Tag, False)
            End If
            UpdateControls(False)

            ValidCol(arrGridProp(Index, 4), 3, False, 0, Nothing, False) 'DisplayGrid		 False

            ' The control is re-enabled unconditionally once the child form has closed.
            Me.Enabled = True
        Else
            MsgBox("Please Save Before Adding a Row!", MsgBoxStyle.Exclamation, "Selection Error")
        End If
    End Sub

    ''' <summary>
    ''' Opens the selected child row for editing or, when v_blnReplicate is True, for replication.
    ''' Nothing happens at all while strActivity is "LOAD".
    ''' </summary>
    Private Sub OpenGridRow(ByVal Index As Integer, ByVal v_blnReplicate As Boolean)
        Dim strWhere As String = ""
        Dim objchildRef As frmRefModal
        Dim item As ListViewItem = Nothing
        Dim dgrChild As DataGridViewRow = Nothing
        Dim vardummy As Object
        Dim grdModal As DataGridView

        If strActivity <> "LOAD" Then
            If strActivity = "NOACT" Then
                ' Column 13 of arrGridProp holds the DataGridView for this child grid. Its
                ' selected row supplies the record to open.
                grdModal = arrGridProp(Index, 13)
                If IsSelectedData(grdModal, dgrChild) Then

                    ' Unlike AddGridRow, these LockWindowUpdate calls are not wrapped in On Error
                    ' Resume Next, so a failure here raises an error.
                    LockWindowUpdate(Handle)

                    objchildRef = New frmRefModal

                    UpdateControls(True)

                    LockWindowUpdate(CType(0, IntPtr)) '(0&)

                    With objchildRef
                        .MyIcon = ParentForm.Icon
                        .objSWCommonDB = objSWCommonDB
                        .objQBCommonDB = objQBCommonDB
                        .intDBType = intDBType
                        .objRefCommonDB = objRefCommonDB
                        .objParent = Me
                        .Default2New = False
                        .Default2Replicate = v_blnReplicate
                        .objNewDefaults = GetNewDefaults(arrMasterGrids(Index, 6), arrMasterGrids(Index, 1), strWhere)
                        ' The selected row's Tag is passed as SysRowID to identify the record the
                        ' modal opens.
                        .SysRowID = dgrChild.Tag
                        .ViewOnly = CBool(ViewOnly)

                        If Len(arrMasterGrids(Index, 10)) > 0 Then
                            If strWhere <> "" Then strWhere = " AND " & strWhere
                            strWhere = arrMasterGrids(Index, 10) & strWhere
                        End If
                        .WhereClause = strWhere
                        .ExitLeft = ExitLeft
                        .HelpFile = HelpFile
                        .WildChar = WildChar
                        .UseQueryBuilder = UseQueryBuilder
                        .InitDir = InitDir

                        .HideAdd = (arrGridProp(Index, 5) = "Y")

                        .HideReplicate = (arrGridProp(Index, 6) = "Y" Or arrGridProp(Index, 5) = "Y")
                        .HideDelete = (arrGridProp(Index, 7) = "Y")
                        .HidePrint = (arrGridProp(Index, 8) = "Y")

                        .MaxRows = MaxRows
                        .UseSWFields = UseSWFields
                        .QBLevelToShow = QBLevelToShow
                        .SilentCount = SilentCount
                        .SilentSort = SilentSort
                        .StationID = StationID

                        .FirstName = FirstName
                        .LastName = LastName

                        .MailLogonUI = MailLogonUI
                        .MailPassword = MailPassword
                        .MailToCol_ID = MailToCol_ID
                        .MailUserName = MailUserName
                        .Flags = Flags
                        .CustomTabs = CustomTabs

                        .TableNumber = arrMasterGrids(Index, 0)
                        .Init()

                        .ShowDialog(Me)

                        ' SysRowID is read back after the dialog closes and before the modal is
                        ' disposed. ResetUDFGridRow later uses it to refresh that row in the child
                        ' grid.
                        vardummy = .SysRowID

                        .MyIcon = Nothing
                        .objSWCommonDB = Nothing
                        .objRefCommonDB = Nothing
                        .objParent = Nothing
                        .objNewDefaults = Nothing
                    End With

                    objchildRef.Dispose()
                    objchildRef = Nothing

                    If IsSelected(grdReference, item, False) Then
                        Scatter(item, True)
                        UpdateGrid(item.Tag, False)
                    End If
                    ResetUDFGridRow(grdModal, vardummy)
                    UpdateControls(False)

                    ValidCol(arrGridProp(Index, 4), 3, False, 0, Nothing, False) 'DisplayGrid		 False

                    Me.Enabled = True
                Else
                    MsgBox("Please Select a Record!", MsgBoxStyle.Exclamation, "Selection Error")
                End If
            Else
                ' This message is reached when strActivity is neither "LOAD" nor "NOACT".
                MsgBox("Please Save Before Opening a Record!", MsgBoxStyle.Exclamation, "Selection Error")
            End If
        End If
    End Sub

End Class
