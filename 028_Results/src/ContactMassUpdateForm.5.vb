Imports CommonDBLayer
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports ResultsBusinessLogic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class ContactMassUpdateForm
    Inherits System.Windows.Forms.Form

#Region "Activity Update Form"
    ''' <summary>
    ''' Builds one UPDATE for all selected activities from the fields that are not blank; blank
    ''' fields keep their stored values.
    ''' </summary>
    Public Function AUpdateFields() As Boolean
        Dim boolTimeUpdate As Boolean
        Dim strSQL As String
        Dim rsIDs As Arrayset = Nothing

        AUpdateFields = True
        strSQL = ""
        strSQL = strSQL & AddString(CType(cboACompleted.Value, String), "Completed")
        strSQL = strSQL & AddString(CType(cboAPriority.Value, String), "Priority")
        strSQL = strSQL & AddString(CType(cboAAssignedTo.Value, String), "AssignedTo")
        strSQL = strSQL & AddString(CType(cboAActivityType.Value, String), "ActivityType")
        If (InStr(strSQL.ToUpper, "ACTIVITYTYPE") > 0) Then
            ' ActivityGroup is read from the fourth cell (index 3) of the chosen activity type
            ' row, so this depends on that combo's column order.
            strSQL = strSQL & AddString(cboAActivityType.ActiveRow.Cells(3).Text, "ActivityGroup")
        End If
        strSQL = strSQL & AddString(CType(cboAStatus.Value, String), "ActivityStatus")
        strSQL = strSQL & AddDate(dtmAStartDate.Text, "StartDate")
        Dim strStartTimeFormtted As String = ""
        strSQL = strSQL & AddTime(txtAStartTime.Text, "StartTime", strStartTimeFormtted)
        ' The Add helpers return a marker in place of a fragment on bad input. Searching the built
        ' string here stops before anything is written.
        If (InStr(strSQL, "*BaD DatE*") > 0) Then
            Call MsgBox("Please enter a valid Start Date")
            AUpdateFields = False
            Exit Function
        ElseIf (InStr(strSQL, "*BaD TimE*") > 0) Then
            Call MsgBox("Please enter a valid Start Time: hh:mm AM/PM")
            AUpdateFields = False
            Exit Function
        End If
        ' Writes the normalised time back to the box, e.g. "14:30" becomes "02:30 PM". A blank
        ' entry leaves the box blank.
        txtAStartTime.Text = strStartTimeFormtted
        MyDoEvents()
        If Trim(txtADuration.Text) <> "" AndAlso ((MyVal(txtADuration.Text) < 0) Or (MyVal(txtADuration.Text) > 59) Or Not IsNumeric(txtADuration.Text)) Then
            Call MsgBox("Duration needs to be blank or between 0 and 59")
            AUpdateFields = False
            Exit Function
        Else
            ' Times are recalculated when a start date or start time fragment was added, or when
            ' the duration is above 0.
            boolTimeUpdate = InStr(strSQL, "StartDate") > 0 Or InStr(strSQL, "StartTime") > 0 Or MyVal(txtADuration.Text) > 0
        End If
        strSQL = strSQL & AddPositive(txtADuration.Text, "DurationTotal")
        strSQL = strSQL & AddLookup(txtAContactID.Text, "ContactID", "Results_Contacts", "ContactID", "Contact ID", True)
        strSQL = strSQL & AddLookup(txtAAssociateID.Text, "AssociateID", "Results_ContactAssociates", "AssociateID", "Associate ID", True)
        strSQL = strSQL & AddLookup(txtADocumentID.Text, "DocumentID", "Results_Documents", "DocumentID", "Document ID", True)
        strSQL = strSQL & AddLookup(txtAProject.Text, "CategoryCode", "Results_Projects", "Code", "Project Code", False)
        strSQL = strSQL & AddLookup(txtAParentID.Text, "Followup_ActivityID", "Results_Activities", "ActivityID", "Activity ID", True)

        ' AddLookup has already shown its own message, so this only stops.
        If (InStr(strSQL, "*BaD LookuP*") <> 0) Then
            AUpdateFields = False
            Exit Function
        End If
        strSQL = strSQL & AddString(cboAApprovedBy.Text, "TSApprovedBy")
        ' The approval timestamp is only set when an approver was entered, because TSApprovedBy
        ' contains "ApprovedBy".
        If (InStr(strSQL, "ApprovedBy") > 0) Then strSQL = strSQL & AddDate(CType(Now, String), "TSApprovedOn")

        strSQL = strSQL & AddLookup(txtAVendorID.Text, "VendorID", "Results_Contacts", "ContactID", "Vendor ID", True)
        strSQL = strSQL & AddLookup(txtAProprietorID.Text, "ProprietorID", "Results_Contacts", "ContactID", "Proprietor ID", True)
        strSQL = strSQL & AddLookup(txtARegistry.Text, "RegistryID", "Results_Contacts", "ContactID", "Registry ID", True)
        strSQL = strSQL & AddLookup(txtAPropAssocID.Text, "ProprietorAssociateID", "Results_ContactAssociates", "AssociateID", "Proprietor Associate ID", True)
        If (InStr(strSQL, "*BaD LookuP*") <> 0) Then
            AUpdateFields = False
            Exit Function
        End If
        strSQL = strSQL & AddString(CType(cboAIPStatus.Value, String), "IPStatus")
        strSQL = strSQL & AddDate(dtmARequestDate.Text, "SrvProvidedDate")
        strSQL = strSQL & AddDate(dtmADueDate.Text, "SrvUser06")
        strSQL = strSQL & AddDate(dtmACompletedDate.Text, "SrvUser07")
        strSQL = strSQL & AddDate(dtmAExpirationDate.Text, "ExpiryDate")
        strSQL = strSQL & AddString(txtANextSteps.Text, "SrvUser04")
        strSQL = strSQL & AddString(txtARemarks.Text, "SrvUser05")
        strSQL = strSQL & AddString(txtAStage.Text, "SrvUser02")
        ' Notes and Specifications are prepended to the stored text rather than replaced.
        strSQL = strSQL & InsertString(txtANotes.Text, "Notes")
        strSQL = strSQL & InsertString(txtASpecifications.Text, "Specifications")
        strSQL = strSQL & AddString(txtAAddlInfo.Text, "AddlInfo")
        strSQL = strSQL & AddString(txtATitle.Text, "Title")
        strSQL = strSQL & AddString(txtAClassification.Text, "Classification")
        strSQL = strSQL & AddString(CType(cboAIPType.Value, String), "IPType")
        strSQL = strSQL & AddString(CType(cboACountry.Value, String), "Country")
        strSQL = strSQL & AddString(CType(cboATerritory.Value, String), "Territory")
        strSQL = strSQL & AddString(CType(cboAPrivate.Value, String), "Private")
        strSQL = strSQL & AddString(CType(cboATakenBy.Value, String), "SRVProvidedBy")
        strSQL = strSQL & AddString(CType(cboASalesRep.Value, String), "SrvSalesRep")
        strSQL = strSQL & AddString(txtANotifyOfService.Text, "NotifyOfService")

        ' Nothing to write and no trigger: the prompt is skipped when chkPO is checked. The
        ' function still returns True.
        If (strSQL = "" And Not chkATrigger.Checked) Then
            If Not chkPO.Checked Then
                MsgBox("Please enter a value in one or more of the listed fields, to update the selected Activity records.")
            End If
        Else
            ' Answering No leaves the result True. Only validation and update failures return False.
            If MsgBox("WARNING: This process cannot be reversed." & vbCrLf & vbCrLf & "Are you sure that you want to update each specified field value in each selected Activity/SO record?", _
                      MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Function
            End If

            If strSQL <> "" Then
                strSQL = "UPDATE Results_Activities SET " & strSQL
                ' The collected fragments already end with a comma, so UpdatedOn and UpdatedBy
                ' close the SET list and the last one carries no trailing comma.
                strSQL = strSQL & " UpdatedOn = " & SQLDate(Sys.DB_Type, Now, Now) & ", "
                strSQL = strSQL & " UpdatedBy = " & SQLString(Security.ProperUserID)
                ' The selected IDs are placed straight into the IN list, which must hold at least
                ' one ID.
                strSQL = strSQL & " WHERE ActivityID in (" & ContactIDList & ")"
                If fnDMATesting() Then Clipboard.SetText(strSQL)
                ' Only the bulk UPDATE runs under this handler. Errors after the On Error GoTo 0
                ' line are not caught here.
                On Error GoTo Error_Handler
                CommonDB.ExecuteSQL(strSQL)
                On Error GoTo 0
            End If
            ' Rows are read back after the UPDATE, so the recalculation and the triggers see the
            ' values just written.
            If (chkATrigger.Checked Or boolTimeUpdate) Then
                Dim sSQL As String
                sSQL = ContactIDList
                strSQL = "Select ActivityID, StartDate, StartTime, DurationTotal, ActivityType, Completed, ContactID, Notes "
                strSQL = strSQL & " from Results_Activities where ActivityID in (" & ContactIDList & ") Order By ActivityID"

                CommonDB.OpenArraySet(strSQL, rsIDs)

                While Not rsIDs.EOF
                    Dim strActivityID As String = CType(rsIDs.Fields("ActivityID").value, String)
                    If boolTimeUpdate Then
                        Dim dtmStartDate, dtmStartDateTime, dtmEndDate As DateTime
                        Dim strStartTime, strEndTime As String
                        Dim intDuration As Integer
                        Dim dtmEndDateTime As DateTime
                        Dim intDurationDays As Integer
                        Dim intDurationHours As Integer
                        Dim intDurationMinutes As Integer

                        dtmStartDate = NullD(rsIDs.Fields("StartDate").value)
                        ' In VB6 format strings "nn" means minutes; "mm" would mean month.
                        strStartTime = VB6.Format(rsIDs.Fields("StartTime").value, "hh:nn:ss")
                        intDuration = NullZ(rsIDs.Fields("DurationTotal").value)
                        strSQL = ""
                        ' A start date equal to 1980-01-01 counts as having no start date. Then
                        ' only DurationTotal is reset to 0 and the end values are not computed.
                        If dtmStartDate <> "1980-01-01" Then
                            SWResults.DetermineActivityDateTimeValues(dtmStartDate, strStartTime, intDuration,
                                    dtmStartDateTime, dtmEndDate, strEndTime,
                                    dtmEndDateTime,
                                    intDurationDays, intDurationHours, intDurationMinutes)
                            strSQL = strSQL & AddDateTime(VB6.Format(dtmStartDate, "yyyy-mm-dd ") & strStartTime, "StartDateTime")
                            strSQL = strSQL & AddDate(CType(dtmEndDate, String), "EndDate")
                            strSQL = strSQL & AddTime(strEndTime, "EndTime", "")
                            strSQL = strSQL & AddDateTime(VB6.Format(dtmEndDate, "yyyy-mm-dd ") & strEndTime, "EndDateTime")
                            strSQL = strSQL & AddPositive(CType(intDurationDays, String), "DurationDays")
                            strSQL = strSQL & AddPositive(CType(intDurationHours, String), "DurationHours")
                            strSQL = strSQL & AddPositive(CType(intDurationMinutes, String), "DurationMinutes")
                        Else
                            strSQL = strSQL & AddPositive(CType(0, String), "DurationTotal")
                        End If
                        ' Every fragment builder ends its output with a comma, so the last
                        ' character is dropped to leave a valid SET list.
                        strSQL = "Update Results_Activities SET " & Microsoft.VisualBasic.Left(strSQL, Len(strSQL) - 1) & " WHERE ActivityID = " & strActivityID
                        CommonDB.ExecuteSQL(strSQL)
                    End If
                    ' For each record the activity type's EventID is looked up, and an auto event
                    ' runs only when it is above 0.
                    If chkATrigger.Checked Then
                        With rsIDs
                            SWResults.CheckAutoActivity(.Fields("ActivityID").value, .Fields("ActivityType").value, UCase(.Fields("Completed").value) = "Y", .Fields("ContactID").value, .Fields("Notes").value, False, "", "")
                            Dim strAutoScheduleSQL As String
                            Dim rsAutoSchedule As Arrayset
                            strAutoScheduleSQL = "SELECT EventID, DocumentID FROM Lookup_ActivityTypes WHERE" & _
                                " Code = '" & ApostropheConvert(rsIDs.Fields("ActivityType").Value) & "'"
                            If CommonDB.OpenArraySet(strAutoScheduleSQL, rsAutoSchedule) Then
                                If Not rsAutoSchedule.IsEmptySet Then
                                    If rsAutoSchedule.Fields("EventID").Value > 0 Then
                                        Call SWResults.ExecuteAutoEvent(rsAutoSchedule.Fields("EventID").Value,
                                            rsIDs.Fields("ContactID").Value, False, "",
                                            rsAutoSchedule.Fields("DocumentID").Value, rsIDs.Fields("ActivityID").Value, "", "N", True)
                                    End If
                                End If
                            End If
                        End With
                    End If
                    rsIDs.MoveNext()
                End While

            End If
            NeedToUpdate = True
            MsgBox("Update completed successfully.")
            ' Leaves the function so the success path does not fall into Error_Handler.
            Exit Function
Error_Handler:
            Call MsgBox("Bad SQL " & Err.Description)
            If fnDMATesting() Then Stop
            ' Stops here, so no recalculation, triggers or completion message follow a failed
            ' update.
            AUpdateFields = False
            Exit Function
        End If
    End Function

#End Region

#Region "Document Update Form"
    ''' <summary>
    ''' Same pattern for documents. Blank inputs leave their columns untouched.
    ''' </summary>
    Public Function DUpdateFields() As Boolean
        Dim strSQL As String
        Dim rsIDs As Arrayset = Nothing

        DUpdateFields = True
        strSQL = ""
        strSQL = strSQL & AddString(CType(cboDDocType.Value, String), "DocumentType")
        strSQL = strSQL & AddString(CType(cboDLocationType.Value, String), "LocationType")
        strSQL = strSQL & AddString(CType(cboDOwner.Value, String), "Owner") '#3901
        strSQL = strSQL & AddDate(dtmDDate.Text, "DocumentDate")
        If (InStr(strSQL, "*BaD DatE*") > 0) Then
            Call MsgBox("Please enter a valid Document Date")
            DUpdateFields = False
            Exit Function
        End If
        strSQL = strSQL & AddLookup(txtDContactID.Text, "ContactID", "Results_Contacts", "ContactID", "Contact ID", True)
        strSQL = strSQL & AddLookup(txtDActivityID.Text, "ActivityID", "Results_Activities", "ActivityID", "Activity ID", True)
        strSQL = strSQL & AddLookup(txtDProject.Text, "CategoryCode", "Results_Projects", "Code", "Project Code", False)

        If (InStr(strSQL, "*BaD LookuP*") <> 0) Then
            DUpdateFields = False
            Exit Function
        End If
        strSQL = strSQL & AddPositive(txtDIPID.Text, "IPID")
        strSQL = strSQL & InsertString(txtDNotes.Text, "Notes")
        Dim strFieldLengths(1, 2) As String
        Dim intAddlInfoLength As Integer
        strFieldLengths(0, 0) = ""
        strFieldLengths(0, 1) = ""
        strFieldLengths(0, 2) = ""
        strFieldLengths(1, 0) = ""
        strFieldLengths(1, 1) = "AddlInfo"
        strFieldLengths(1, 2) = ""

        ' AddlInfo is only written when GetFieldLengths returns more than 1 for row 1 of this
        ' array.
        intAddlInfoLength = GetFieldLengths("Results_Documents", strFieldLengths, 1)
        If intAddlInfoLength > 1 Then strSQL = strSQL & InsertString(txtDAddlInfo.Text, "AddlInfo")

        If (strSQL = "") Then
            MsgBox("Please enter a value in one or more of the listed fields, to update the selected records.")
            Exit Function
        End If

        If MsgBox("WARNING: This process cannot be reversed." & vbCrLf & vbCrLf & "Are you sure that you want to update each specified field value in each selected Document record?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Function

        If strSQL <> "" Then
            strSQL = "UPDATE Results_Documents SET " & strSQL
            strSQL = strSQL & " UpdatedOn = " & SQLDate(Sys.DB_Type, Now, Now) & ", "
            strSQL = strSQL & " UpdatedBy = " & SQLString(Security.ProperUserID)
            strSQL = strSQL & " WHERE DocumentID in (" & ContactIDList & ")"
            If fnDMATesting() Then Clipboard.SetText(strSQL)
            CommonDB.ExecuteSQL(strSQL)
        End If

        NeedToUpdate = True
        MsgBox("Update completed successfully.")
    End Function

    Private Sub cmdDUpdateFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDUpdateFields.Click
        Dim blnFunctionResult As Boolean
        blnFunctionResult = DUpdateFields()
    End Sub
#End Region

    ''' <summary>
    ''' A blank or all-space entry yields no fragment, so a column cannot be cleared from this
    ''' screen.
    ''' </summary>
    Function AddString(ByVal v_strTx As String, ByVal v_strFieldName As String) As String
        v_strTx = Trim(v_strTx)

        If v_strTx <> "" Then
            AddString = v_strFieldName & "=" & SQLString(v_strTx) & ","
        Else
            AddString = ""
        End If
    End Function

    Function InsertString(ByVal v_strTx As String, ByVal v_strFieldName As String) As String
        Dim strComma As String
        strComma = SQLString("  ")
        v_strTx = Trim(v_strTx)
        If v_strTx <> "" Then
            If Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBSqlServer Then
                ' New text goes before the existing value with two spaces between, e.g. existing
                ' "old" and input "new" give "new  old". The column is converted to VarChar(MAX)
                ' so + can join it; the other database type joins with &.
                InsertString = v_strFieldName & "=(" & SQLString(v_strTx) & " + " & strComma & " + " & "IsNull(Convert(VarChar(MAX),[" & v_strFieldName & "]),'')),"
            Else
                InsertString = v_strFieldName & "=(" & SQLString(v_strTx) & " & " & strComma & " & " & v_strFieldName & "),"
            End If
        Else
            InsertString = ""
        End If
    End Function

    Function AddPositive(ByVal v_strTx As String, ByVal v_strFieldName As String) As String
        AddPositive = ""
        If Trim(v_strTx) <> "" Then
            ' Negative values give no fragment at all, with no message.
            v_strTx = MyVal(v_strTx)
            If Val(v_strTx) >= 0 Then
                AddPositive = v_strFieldName & "=" & v_strTx & ","
            End If
        End If
    End Function

    Function AddLookup(ByVal v_strTx As String, ByVal v_strFieldName As String,
            ByVal v_strTable As String, ByVal v_strTblField As String, ByVal v_strFieldMsgBox As String, ByVal v_blnNumeric As Boolean) As String
        Dim strSQL As String
        Dim rsLookup As Arrayset = Nothing

        AddLookup = ""

        If v_blnNumeric Then
            ' Numeric lookups skip blank and negative input. Invariant culture keeps "." as the
            ' decimal separator in the SQL.
            If MyVal(v_strTx) < 0 Or Trim(v_strTx) = "" Then Exit Function
            v_strTx = MyVal(v_strTx).ToString(System.Globalization.CultureInfo.InvariantCulture)
        Else
            If Trim(v_strTx) = "" Then Exit Function
        End If

        strSQL = "Select " & v_strTblField & " from " & v_strTable & " WHERE " & v_strTblField & " = "
        strSQL = strSQL & IIf(v_blnNumeric, v_strTx, SQLString(v_strTx))
        CommonDB.OpenArraySet(strSQL, rsLookup)

        ' A value with no matching row gives the marker and a message, and callers stop on the
        ' marker.
        If rsLookup.EOF Then
            AddLookup = "*BaD LookuP*"
            Call MsgBox(v_strTx & " is not a valid " & v_strFieldMsgBox & ".  Please make a valid entry")
            Exit Function
        End If
        AddLookup = v_strFieldName & "=" & IIf(v_blnNumeric, v_strTx, SQLString(v_strTx)) & ","
    End Function

    Function AddDate(ByVal v_strTx As String, ByVal v_strFieldName As String) As String
        AddDate = ""
        'v18 Task #127 exit if v_strTx starts with a "/" or has a "  " i.e. empty
        If v_strTx = "" Or Microsoft.VisualBasic.Left(Trim(v_strTx), 1) = "/" Or Microsoft.VisualBasic.Left(v_strTx, 2) = "  " Then Exit Function

        If Not IsDate(v_strTx) Then
            AddDate = "*BaD DatE*"
        Else
            AddDate = v_strFieldName & "=" & SQLDate(Sys.DB_Type, CType(v_strTx, Date), Nothing) & ","
        End If
    End Function

    Function AddTime(ByVal v_strTx As String, ByVal v_strFieldName As String, ByRef r_strTimeFormatted As String) As String
        r_strTimeFormatted = ""
        v_strTx = Trim(v_strTx)
        If v_strTx <> "" Then
            If Not IsDate(v_strTx) Then
                AddTime = "*BaD TimE*"
            Else
                ' "hh:mm tt" stores 12-hour time with AM/PM, which matches the format asked for in
                ' the start time message.
                r_strTimeFormatted = Format$(CType(v_strTx, Date), "hh:mm tt")
                AddTime = v_strFieldName & "=" & SQLString(r_strTimeFormatted) & ","
            End If
        Else
            AddTime = ""
        End If
    End Function

    Function AddDateTime(ByVal v_strTx As String, ByVal v_strFieldName As String) As String
        AddDateTime = ""
        'v18 Task #127 exit if v_strTx starts with a "/" or has a "  " i.e. empty
        If v_strTx = "" Or Microsoft.VisualBasic.Left(Trim(v_strTx), 1) = "/" Or Microsoft.VisualBasic.Left(v_strTx, 2) = "  " Then Exit Function

        If Not IsDate(v_strTx) Then
            AddDateTime = "*BaD DatE*"
        Else
            AddDateTime = v_strFieldName & "=" & SQLDate(Sys.DB_Type, CType(v_strTx, Date), CType(v_strTx, Date)) & ","
        End If
    End Function
    Public Function RemoveRecurrenceIDs() As Integer
        Dim sSQL As String
        Dim iMyMax As Integer
        Dim i As Integer
        Dim rs As Arrayset = Nothing


        RemoveRecurrenceIDs = 0
        ' Returns how many selected activities have a RecurrenceID above 0.
        sSQL = "Select ActivityID From Results_Activities where ActivityID in (" & ContactIDList & ") and RecurrenceID > 0"
        CommonDB.OpenArraySet(sSQL, rs)

        iMyMax = UBound(_ids)

        While Not rs.EOF
            RemoveRecurrenceIDs = RemoveRecurrenceIDs + 1
            Dim iID As Integer
            Dim BPOS As Integer
            iID = rs.Fields("ActivityID").Value

            BPOS = -1
            For i = 0 To iMyMax
                If _ids(i) = iID Then
                    BPOS = i
                    Exit For
                End If
            Next
            If BPOS <> -1 Then
                ' Swap removal: the last live entry fills the found slot, so ID order is not kept.
                _ids(BPOS) = _ids(iMyMax)
                IDs(iMyMax) = -2
            End If
            iMyMax = iMyMax - 1
            rs.MoveNext()
        End While

        ReDim Preserve IDs(iMyMax)

    End Function

    Public Sub SetPOEnableds()
        ' The PO option is disabled while either "need" label is visible. The PO inputs also need
        ' the box checked.
        chkPO.Enabled = Not (lblNeedAsngTo.Visible Or lblNeedProjCode.Visible)
        txtAPOVendorID.Enabled = chkPO.Enabled
        cmdAContactFind.Visible = chkPO.Enabled
        txtAPOVendorID.Enabled = chkPO.Enabled And chkPO.Checked
        cmdAContactFind.Enabled = chkPO.Enabled And chkPO.Checked
        cboAPOClass.Enabled = chkPO.Enabled And chkPO.Checked
    End Sub

End Class
