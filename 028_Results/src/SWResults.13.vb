' Maps a data-center name or table number to a call to OpenDataEntryForm, either as a grid or as a
' single record, and opens the home page after an access check. It also opens the query builder as
' a modal dialog. For recurring activities, it asks whether an edit or delete covers the whole
' series and then locks or unlocks the timing fields on the activity screen. Each open function
' returns False when the name matches none of its cases, and it creates no form in that case.
Partial Module SWResults
	
	''' --------------------------------------------------------------------------------
	''' <summary>Opens the data entry form for a table</summary>
  ''' <param name="tableNumber">Defaulted to zero when not sent in</param>
	''' <param name="allowTableSwap">Use named search to swap the table</param>
    ''' <returns>True, ok.  False not ok to proceed</returns>
    ''' --------------------------------------------------------------------------------
    Public Function OpenDataGridForm(ByVal parentForm As System.Windows.Forms.Form, _
                                     ByVal dataCenter As String, _
                                     Optional ByVal initialNamedSearch As String = "", _
                                     Optional ByVal initialWhereCondition As String = "", _
                                     Optional ByVal byPassSecurity As Boolean = False, _
                                     Optional ByVal useModalForm As Boolean = False, _
                                     Optional ByVal showNoGrid As Boolean = False, _
                                     Optional ByVal tableNumber As Integer = 0, _
                                     Optional ByVal allowTableSwap As Boolean = True) As Boolean
        ' Start at False so that a dataCenter name matching no Case below returns False without
        ' opening anything.
        OpenDataGridForm = False
        ' An explicit table number overrides the name lookup, and dataCenter is passed along
        ' unchanged. Only this path forwards the caller's allowTableSwap; every name-mapped case
        ' below passes True.
        If tableNumber <> 0 Then
            OpenDataGridForm = OpenDataEntryForm(parentForm, tableNumber, dataCenter, initialNamedSearch, initialWhereCondition, byPassSecurity, useModalForm, showNoGrid, False, "", allowTableSwap, Nothing)
            Exit Function
        End If
        ' Each case passes its own table number, with no named search filtering beyond the
        ' caller's values. If none of these names match, the result stays False.
        Select Case dataCenter
            Case "Contacts"

                ' Table constants go through SwapTableNumbers, and the table it returns is the one
                ' opened. Cases that pass a literal number, such as Groups with 26, skip that step
                ' and always open that exact table.
                OpenDataGridForm = OpenDataEntryForm(parentForm, SwapTableNumbers(G_con_intTableContacts), dataCenter, initialNamedSearch, initialWhereCondition, byPassSecurity, useModalForm, showNoGrid, False, "", True, Nothing)
            Case "Groups"
                OpenDataGridForm = OpenDataEntryForm(parentForm, 26, "Groups", initialNamedSearch, initialWhereCondition, byPassSecurity, useModalForm, showNoGrid, False, "", True, Nothing)
            Case "Associates"
                OpenDataGridForm = OpenDataEntryForm(parentForm, SwapTableNumbers(G_con_intTableContactAssociates), "Associates", initialNamedSearch, initialWhereCondition, byPassSecurity, useModalForm, showNoGrid, False, "", True, Nothing)
            Case "Activities"
                OpenDataGridForm = OpenDataEntryForm(parentForm, SwapTableNumbers(G_con_intTableActivities), dataCenter, initialNamedSearch, initialWhereCondition, byPassSecurity, useModalForm, showNoGrid, False, "", True, Nothing)
            Case "Service Orders"
                OpenDataGridForm = OpenDataEntryForm(parentForm, SwapTableNumbers(G_con_intTableActivityServices), dataCenter, initialNamedSearch, initialWhereCondition, byPassSecurity, useModalForm, showNoGrid, False, "", True, Nothing)
            Case "Documents"
                OpenDataGridForm = OpenDataEntryForm(parentForm, SwapTableNumbers(G_con_intTableDocuments), dataCenter, initialNamedSearch, initialWhereCondition, byPassSecurity, useModalForm, showNoGrid, False, "", True, Nothing)
            Case "Sales Opportunities"
                OpenDataGridForm = OpenDataEntryForm(parentForm, 89, dataCenter, initialNamedSearch, initialWhereCondition, byPassSecurity, useModalForm, showNoGrid, False, "", True, Nothing)
            Case "Quotes"
                OpenDataGridForm = OpenDataEntryForm(parentForm, SwapTableNumbers(G_con_intTableQuotes), dataCenter, initialNamedSearch, initialWhereCondition, byPassSecurity, useModalForm, showNoGrid, False, "", True, Nothing)
            Case "Projects"
                OpenDataGridForm = OpenDataEntryForm(parentForm, SwapTableNumbers(G_con_intTableProjects), dataCenter, initialNamedSearch, initialWhereCondition, byPassSecurity, useModalForm, showNoGrid, False, "", True, Nothing)
            Case "Sales Orders"
                OpenDataGridForm = OpenDataEntryForm(parentForm, 124, dataCenter, initialNamedSearch, initialWhereCondition, byPassSecurity, useModalForm, showNoGrid, False, "", True, Nothing)
            Case "Purchase Orders"
                OpenDataGridForm = OpenDataEntryForm(parentForm, 126, dataCenter, initialNamedSearch, initialWhereCondition, byPassSecurity, useModalForm, showNoGrid, False, "", True, Nothing)
            Case "Invoices"
                OpenDataGridForm = OpenDataEntryForm(parentForm, 43, dataCenter, initialNamedSearch, initialWhereCondition, byPassSecurity, useModalForm, showNoGrid, False, "", True, Nothing)
            Case "Payments"
                OpenDataGridForm = OpenDataEntryForm(parentForm, SwapTableNumbers(G_con_intTablePayments), dataCenter, initialNamedSearch, initialWhereCondition, byPassSecurity, useModalForm, showNoGrid, False, "", True, Nothing)
            Case "Expenses"
                OpenDataGridForm = OpenDataEntryForm(parentForm, 42, dataCenter, initialNamedSearch, initialWhereCondition, byPassSecurity, useModalForm, showNoGrid, False, "", True, Nothing)
            Case "Products"
                OpenDataGridForm = OpenDataEntryForm(parentForm, 44, dataCenter, initialNamedSearch, initialWhereCondition, byPassSecurity, useModalForm, showNoGrid, False, "", True, Nothing)
        End Select
    End Function
    ''' --------------------------------------------------------------------------------
	''' <summary>Opens the data entry form for a table and to show a specific record</summary>
    ''' <returns>True, ok.  False not ok to proceed</returns>
    ''' --------------------------------------------------------------------------------
    Public Function OpenDataRecord(ByVal parentForm As System.Windows.Forms.Form, _
                                   ByVal dataCenter As String, _
                                   Optional ByVal recordToShowID As String = "", _
                                   Optional ByVal byPassSecurity As Boolean = False, _
                                   Optional ByVal isModalForm As Boolean = False) As Boolean
        ' Opens one record rather than a grid. No named search or where condition is sent, the
        ' showNoGrid argument is always True, and recordToShowID picks the record. Unlike
        ' OpenDataGridForm, the table constants are passed directly without SwapTableNumbers. An
        ' unmatched name returns the Boolean default, False.
        Select Case dataCenter
            Case "Contacts"
                ' The Contacts table is not fixed here. GetContactScreenToUse supplies the table
                ' number, so the screen can differ from the one OpenDataGridForm would open for
                ' Contacts.
                OpenDataRecord = OpenDataEntryForm(parentForm, GetContactScreenToUse(), dataCenter, "", "", byPassSecurity, isModalForm, True, False, recordToShowID, True, Nothing)
            Case "Groups"
                OpenDataRecord = OpenDataEntryForm(parentForm, 26, "Groups", "", "", byPassSecurity, isModalForm, True, False, recordToShowID, True, Nothing)
            Case "Associates"
                OpenDataRecord = OpenDataEntryForm(parentForm, G_con_intTableContactAssociates, "Associates", "", "", byPassSecurity, isModalForm, True, False, recordToShowID, True, Nothing)
            Case "Activities"
                OpenDataRecord = OpenDataEntryForm(parentForm, G_con_intTableActivities, dataCenter, "", "", byPassSecurity, isModalForm, True, False, recordToShowID, True, Nothing)
            Case "Service Orders"
                OpenDataRecord = OpenDataEntryForm(parentForm, G_con_intTableActivityServices, dataCenter, "", "", byPassSecurity, isModalForm, True, False, recordToShowID, True, Nothing)
            Case "Documents"
                OpenDataRecord = OpenDataEntryForm(parentForm, G_con_intTableDocuments, dataCenter, "", "", byPassSecurity, isModalForm, True, False, recordToShowID, True, Nothing)
            Case "Sales Opportunities"
                OpenDataRecord = OpenDataEntryForm(parentForm, 89, dataCenter, "", "", byPassSecurity, isModalForm, True, False, recordToShowID, True, Nothing)
            Case "Quotes"
                OpenDataRecord = OpenDataEntryForm(parentForm, G_con_intTableQuotes, dataCenter, "", "", byPassSecurity, isModalForm, True, False, recordToShowID, True, Nothing)
            Case "Projects"
                OpenDataRecord = OpenDataEntryForm(parentForm, G_con_intTableProjects, dataCenter, "", "", byPassSecurity, isModalForm, True, False, recordToShowID, True, Nothing)
            Case "Sales Orders"
                OpenDataRecord = OpenDataEntryForm(parentForm, 124, dataCenter, "", "", byPassSecurity, isModalForm, True, False, recordToShowID, True, Nothing)
            Case "Purchase Orders"
                OpenDataRecord = OpenDataEntryForm(parentForm, 126, dataCenter, "", "", byPassSecurity, isModalForm, True, False, recordToShowID, True, Nothing)
            Case "Invoices"
                OpenDataRecord = OpenDataEntryForm(parentForm, 43, dataCenter, "", "", byPassSecurity, isModalForm, True, False, recordToShowID, True, Nothing)
            Case "Payments"
                OpenDataRecord = OpenDataEntryForm(parentForm, G_con_intTablePayments, dataCenter, "", "", byPassSecurity, isModalForm, True, False, recordToShowID, True, Nothing)
            Case "Expenses"
                OpenDataRecord = OpenDataEntryForm(parentForm, 42, dataCenter, "", "", byPassSecurity, isModalForm, True, False, recordToShowID, True, Nothing)
            Case "Products"
                OpenDataRecord = OpenDataEntryForm(parentForm, 44, dataCenter, "", "", byPassSecurity, isModalForm, True, False, recordToShowID, True, Nothing)
        End Select
    End Function
	''' --------------------------------------------------------------------------------
	''' <summary>Open the homepage with security check</summary>
	''' --------------------------------------------------------------------------------
	Public Sub OpenHomePage(Optional ByVal byPassSecurity As Boolean = True)
		'********************************************************************************************
		'Test the user's access to opening another module before leaving
		'********************************************************************************************
		Dim intAccess As AccessRightType = AccessRightType.Write
		' byPassSecurity defaults to True in this method, so by default no rights lookup happens.
		' The Write value set above then lets the page load.
		If Not byPassSecurity Then
			intAccess = Program.AccessRights("HOME", "D", False, False)
		End If
		' Only a None right stops the load, and it does so silently. Any other level, including
		' read-only levels, proceeds to LoadHomePage.
		If intAccess = AccessRightType.None Then Exit Sub
		LoadHomePage()
	End Sub

  ''' <summary>
  ''' The field is added to the value collection before SaveOrdersDetail runs, so the save sees
  ''' FromSalesOrdersDetailID with value 0. The collection is ByRef, so the caller's object carries
  ''' the added field afterwards.
  ''' </summary>
  Public Sub QBISaveOrdersDetail(ByRef r_arsValues As TorviLin.clsSW, v_strActivity As String)
    QBIGlobals.AddSWField(r_arsValues, 0, "FromSalesOrdersDetailID")
    SaveOrdersDetail(r_arsValues, v_strActivity)
  End Sub

  Public Sub QueryBuilder(ByVal tableNumber As Integer, _
               Optional ByVal tableName As String = "", _
               Optional ByVal searchOnly As Boolean = False, _
               Optional ByVal levelToShow As ValvoTo.CommonQuery.LevelType = ValvoTo.CommonQuery.LevelType.Medium)

    ' The Using block disposes the form once the modal ShowDialog returns. Nothing from the dialog
    ' is passed back to the caller.
    Using frmReportBuilder As New QueryBuilderForm
      With frmReportBuilder
        .DBType = Program.Sys.DB_Type
        .TableNumber = tableNumber
        .LoadRecordRestriction = True
        .LevelToShow = levelToShow
        .SearchOnly = searchOnly
        .SearchOnlyAndHideApplyFilter = True
        ' With no table name, SQLFrom is left as the form sets it on its own.
        If tableName <> "" Then
          ' Access SQL needs brackets for names containing spaces. For example, Sales Orders
          ' becomes [Sales Orders]. Other database types receive the name unchanged.
          If Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
            .SQLFrom = "[" & tableName & "]"
          Else
            .SQLFrom = tableName
          End If
        End If
        .ShowDialog()
      End With
    End Using

  End Sub

  ''' <summary>
  ''' Returns 1 to apply the action to all members of the recurrence, 0 for this member only, and -1
  ''' to cancel. v_lngApptID is not read here.
  ''' </summary>
  Public Function RecurrencePrompt(ByVal v_lngApptID As Integer, ByVal v_blnEdit As Boolean) As Integer
    ' IIf returns Object, so the text is converted implicitly to String.
    Dim strMsg As String = IIf(v_blnEdit, "Edit", "Delete")
    ' The whole right side is evaluated before the assignment, so the final "Cancel " & strMsg
    ' still uses the short word. With v_blnEdit True, the last line reads "Cancel", a tab, then
    ' "Cancel Edit".
    strMsg = strMsg & " All members of this Recurrence?" & vbCrLf & _
    vbCrLf & "Yes" & vbTab & "All Members" & _
    vbCrLf & "No" & vbTab & "This Member Only" & _
    vbCrLf & "Cancel" & vbTab & "Cancel " & strMsg
    ' OkCancel (1) Or AbortRetryIgnore (2) gives 3, which is the YesNoCancel button set.
    ' DefaultButton3 makes Cancel the default, so pressing Enter cancels.
    Dim intReturn As Integer = MsgBox(strMsg, MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton3, IIf(v_blnEdit, "Edit", "Delete") & " Recurring Activity")
    ' Cancel, and any other result such as closing the box, falls to -1.
    Select Case intReturn
      Case MsgBoxResult.Yes
        Return 1
      Case MsgBoxResult.No
        Return 0
      Case Else 'Cancel...
        Return -1
    End Select
  End Function

  ''' <summary>
  ''' With v_blnEditRecurrence True, the date, time, duration and all-day fields are disabled; with
  ''' False they are enabled. Each of these fields is flagged Changed whether it was enabled or
  ''' disabled.
  ''' </summary>
  Public Sub RecurrenceScreenFormat(ByRef r_objSW As TorviLin.clsSW, _
                                ByVal v_blnEditRecurrence As Boolean, _
                                ByVal v_strActivity As String, _
                                ByVal v_blnFormOnly As Boolean)
    'Set all fields to non changing for edits and enable for adds
    r_objSW.Fields("StartDate").Enabled = Not v_blnEditRecurrence
    r_objSW.Fields("StartDate").Changed = True
    r_objSW.Fields("enddate").Enabled = Not v_blnEditRecurrence
    r_objSW.Fields("enddate").Changed = True

    r_objSW.Fields("StartTime").Enabled = Not v_blnEditRecurrence
    r_objSW.Fields("StartTime").Changed = True
    r_objSW.Fields("EndTime").Enabled = Not v_blnEditRecurrence
    r_objSW.Fields("EndTime").Changed = True

    r_objSW.Fields("DurationDays").Enabled = Not v_blnEditRecurrence
    r_objSW.Fields("DurationDays").Changed = True
    r_objSW.Fields("DurationHours").Enabled = Not v_blnEditRecurrence
    r_objSW.Fields("DurationHours").Changed = True
    r_objSW.Fields("DurationMinutes").Enabled = Not v_blnEditRecurrence
    r_objSW.Fields("DurationMinutes").Changed = True

    r_objSW.Fields("Alldayactivity").Enabled = Not v_blnEditRecurrence
    r_objSW.Fields("Alldayactivity").Changed = True
    ' A RecurrenceID above zero is shown as the pattern text from ActivityRecurrencePattern. Zero
    ' or a negative ID clears the label to a single space. The label is flagged Changed in both
    ' cases.
    If r_objSW.Fields("RecurrenceID").Value > 0 Then
      r_objSW.Fields("lbl_Recurrence").Value = ActivityRecurrencePattern(CInt(r_objSW.Fields("RecurrenceID").Value))
    Else
      r_objSW.Fields("lbl_Recurrence").Value = " "
    End If
    r_objSW.Fields("lbl_Recurrence").Changed = True
  End Sub

End Module
