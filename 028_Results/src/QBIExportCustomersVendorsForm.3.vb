Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class QBIExportCustomersVendorsForm
    Inherits System.Windows.Forms.Form

    Private Sub cmdProcess_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProcess.Click
        Dim bad As String
        Dim i As Long
        Dim j As Integer
        Dim temp As String

        bad = ""
        cmdProcess.Enabled = False
        cmdCancel.Visible = True
        cmdCancel.Enabled = True
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        UncheckAndHideUnexportableRows(-1, -1)
        If GetIniParam("[QBI]", "QBI_KeepGridUp", "N") <> "Y" Then
            fraGUI.Visible = False
            fraProcessing.BringToFront()
        End If
        ' Lets the form repaint before the long export starts.
        System.Windows.Forms.Application.DoEvents()

        If (GetIniCheckboxBoolean("ImportJobsAsProjects", False)) Then
            If (AreThereDuplicateListIDs("Results_Projects", "QBI_ListID", "Code")) Then
                LogMe("not performing export due to duplicate ListIDs in the Project table", 0)
                LogMe("not performing export due to duplicate ListIDs in the Project table", 7)
                MsgBox("not performing export due to duplicate ListIDs in the Project table")
                Cursor.Current = Cursors.Default
                fraGUI.Visible = True
                fraGUI.BringToFront()
                cmdProcess.Enabled = True
                Exit Sub
            End If
        End If

        MatchTermsAndReps(lvwPick, lvwPickProj, bad)
        If Len(bad) Then
            LogMe("Bad Terms/Reps matching data: " & bad, 0)
            ' During an unattended run, bad matching data is only logged and the export goes on.
            If bad <> "" And g_blnDoingAll = False Then
                MsgBox("Bad Terms/Reps matching data: " & bad)
                cmdProcess.Enabled = True
                Exit Sub
            End If
        End If

        ' Terms and reps matching changes g_intDoingWhat, so it is set back to 10 here. This makes
        ' the log channel 410.
        g_intDoingWhat = 10 'resetting after terms/reps stuff
        LogMe("", 400 + g_intDoingWhat)
        txtProgGen.Text = "Validating Modifications..."
        ValidateModifiesGetEditSeq(lvwPick)
        If (GetIniCheckboxBoolean("QBI_KeepGridUp", False)) Then
            If (fnDMATesting()) Then
                WaitForDebug()
            End If
        End If
        If (GetIniCheckboxBoolean("NoCustomerModifyOnExport", False)) Then
            ' The loop runs backwards because removing an item moves the ones after it down by
            ' one.
            For j = lvwPick.Items.Count - 1 To 0 Step -1
                If lvwPick.Items.Item(j).SubItems(m_QBEditSeqCol).Text <> "" Then
                    lvwPick.Items.Item(j).Remove()
                End If
            Next
            If fnDMATesting() And GetIniCheckboxBoolean("QBI_KeepGridUp", False) Then
                WaitForDebug()
            End If
        End If

        txtProgGen.Text = "Processing Exports and Modifications..."
        g_lngImpExpCount = 0
        g_lngImpExpProc = 0
        m_lngAssocExpCount = 0

        ' The cancel flag is checked before each stage, so a cancel takes effect between stages.
        If g_blnExitClicked = False Then
            ContactExport(lvwPick, "CVE")
        End If
        If g_blnExitClicked = False Then
            ContactExport(lvwPick, "J")
        End If
        ' -1 means projects were not exported, and the project count is logged only when it has
        ' changed.
        i = -1

        ' Projects are skipped when a single contact is being auto-added.
        If (m_blnDoProjects And g_lngAutoAddContactID < 1 And g_blnExitClicked = False) Then
            i = ExportProjectsOnGridToQB()
        End If

        If (g_intAccountingProgram = 0) Then
            If g_blnExitClicked = False Then
                CustomFieldsExport("Customer", lvwPick, 0)
            End If

            If g_blnExitClicked = False Then
                CustomFieldsExport("Vendor", lvwPick, 0)
            End If

            If g_blnExitClicked = False Then
                CustomFieldsExport("Employee", lvwPick, 0)
            End If

            If g_blnExitClicked = False Then
                CustomFieldsExport("Associate", lvwPick, 0)
            End If

            If ((m_blnDoProjects = True) And g_blnExitClicked = False) Then
                If g_blnExitClicked = False Then
                    CustomFieldsExport("Project", lvwPickProj, 0)
                End If
            End If
        End If

        If g_blnExitClicked = False Then
            cmdCancel.Visible = False
            If g_lngAutoAddContactID < 1 Then
                LogMe("Export Customers, Vendors and Employees Completed, " & g_lngImpExpCount & " records processed on", 0)
                LogMe("Export Customers, Vendors and Employees Completed, " & g_lngImpExpCount & " records processed on", 7)
                LogMe(m_lngAssocExpCount & " Associate records processed", 0)
                LogMe(m_lngAssocExpCount & " Associate records processed", 7)
                If (i <> -1) Then
                    LogMe(i & " Project records exported", 0)
                    LogMe(i & " Project records exported", 7)
                End If
            Else
                LogMe("Auto Export Completed, " & g_lngImpExpCount & " records processed on", 0)
                LogMe("Auto Export Completed, " & g_lngImpExpCount & " records processed on", 7)
                LogMe(m_lngAssocExpCount & " Associate records processed", 0)
                LogMe(m_lngAssocExpCount & " Associate records processed", 7)
            End If
        Else
            LogMe("Export Customers, Vendors and Employees aborted by user, " & g_lngImpExpCount & " records processed on", 0)
            LogMe("Export Customers, Vendors and Employees aborted by user, " & g_lngImpExpCount & " records processed on", 7)
            LogMe(m_lngAssocExpCount & " Associate records processed", 0)
            LogMe(m_lngAssocExpCount & " Associate records processed", 7)
        End If
        txtProgGen.Text = "Finished"
        txtProgress.Text = "Export Completed (" & CType(g_lngImpExpCount, String) & " records exported/modified.  " & CType(m_lngAssocExpCount, String) & " Associate records)."
        System.Windows.Forms.Application.DoEvents()

        temp = "QBI_LastCustVendExportDate"
        ' The date is written even when the user cancels the export.
        WriteIniParam("[QBI]", temp, VB6.Format(Now, "yyyy/mm/dd"), "")

        QBIDesktopForm.UpdateMenuButtonDates(g_intDoingWhat)
        Cursor.Current = Cursors.Default
        cmdViewLog.Visible = True
        cmdViewLogDet.Visible = True
        cmdRedispGrid.Visible = True
        ' The log is shown only when a person started the export.
        If g_lngAutoAddContactID = 0 And Not g_blnDoingAll Then
            ShowTheLog(CType(400 + g_intDoingWhat, String))
        End If
        If g_blnImportantMsg = True Then
            ShowImportantMessage()
        End If

        cmdProcess.Enabled = True

    End Sub
    Private Sub cmdRedispGrid_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRedispGrid.Click
        cmdProcess.Enabled = False
        fraGUI.Visible = True
        lblLvwPick.Visible = True
        fraGUI.BringToFront()
        ' The original label text is kept in Tag before the status legend replaces it.
        lblLvwPick.Tag = lblLvwPick.Text
        lblLvwPick.Text = " !=Successful Export | n=Not requested | -=Not a Cust/Vend/Empl type | 3=Failed to export, see log"
    End Sub

    Private Sub cmdViewLogDet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewLogDet.Click
        ShowTheLog(CType(7, String))
    End Sub

    Private Sub cmdViewLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewLog.Click
        ShowTheLog(CType(400 + g_intDoingWhat, String))
    End Sub
    ''' <summary>
    ''' Description: Sets up and calls the SendCustVendDataToQB procedure to add or modify data in the backup accounting program
    ''' </summary>
    ''' <param name="lvwA">The list view object that contains the data that is going to be added or modified in the backup accounting program</param>
    ''' <param name="v_strTypesToDo">The types of contacts that are going to be processed in the backup accounting program</param>
    ''' <remarks></remarks>
    Public Sub ContactExport(ByRef lvwA As System.Windows.Forms.ListView, ByVal v_strTypesToDo As String)
        Dim intCountInXML As Short
        Dim intExpStatus As Integer
        Dim intRetryCount As Short
        Dim intTemp As Integer
        Dim intCount As Integer
        Dim intExpCheck As Short
        Dim temp(,) As String
        Dim response As Object = Nothing
        Dim strListID As String
        Dim strContactIDs As String
        Dim intRetryAnswer As Short
        Dim strTempExpIDs As String
        Dim strTagToDo As String
        Dim IDValue As Object = Nothing
        Dim lngRetValue As Object = Nothing
        Dim lvwARow As Integer
        Dim intType As Integer
        Dim blnExportCustFullName As Boolean
        Dim vntProcDisplay As String
        Dim intLastExportCountryPos As Integer

        ' The first index is the field number (0 to 60) and the second is the record's slot in the
        ' batch. Slots are used from 1 upward, so a full batch is GetQBMaxRecRead records.
        ReDim temp(60, QBIMain.GetQBMaxRecRead)
        intCountInXML = 0
        strTempExpIDs = ""

1000:   LogMe("Now exporting Contact Types Marked " & v_strTypesToDo, 7)
        lvwARow = 0
        On Error GoTo ErrorHandler
        blnExportCustFullName = GetIniCheckboxBoolean("ExportContactUpdateName", True)

        'Get last item of grid to be set as ending point.  Can't just use ubound since
        'gird can contain items that are not checked.
2000:   intLastExportCountryPos = lvwA.Items.Count - 1
        ' Scans from the end for the last checked row of a requested type. If no row matches, the
        ' end point stays at the last row of the grid.
        For intCount = lvwA.Items.Count - 1 To 0 Step -1
            If InStr(v_strTypesToDo, lvwA.Items(intCount).SubItems(m_QBCustVendCol).Text) > 0 AndAlso _
               lvwA.Items(intCount).Checked = True Then

                intLastExportCountryPos = intCount
                Exit For
            End If
        Next

        'NOte do not add a for next here unless you get rid of the for next below.
        'The increment of the counters occurs only if you send the record to the
        'temp array.

        For intCount = 0 To lvwA.Items.Count - 1
            If g_blnExitClicked Then
                Exit Sub
            End If
            'lvwARow is only used in the loops showing current record number, if it is not
            'used properly it can cause unnecessary error XML to be generated.
            If lvwARow = -1 Then
                ' After a successful send lvwARow is -1, so the next row processed becomes the
                ' first row of the new batch.
                lvwARow = intCount
            End If

2300:       strTagToDo = lvwA.Items(intCount).SubItems(m_QBCustVendCol).Text
            strListID = lvwA.Items(intCount).Text

2500:       If (InStr(v_strTypesToDo, strTagToDo) > 0 And lvwA.Items(intCount).Checked And strListID = "") Or (Val(strListID) > 0 And Val(strListID) < 3) Then
3000:           vntProcDisplay = MyLvTextMatrix(lvwA, intCount, m_QBDispNameCol)

3500:           txtProgress.Text = ProcDisplay() & MyLvTextMatrix(lvwA, intCount, m_QBDispNameCol)
                MyDoEvents()

                ' The slot is reserved before it is filled and given back in the skip branch, so
                ' batch slots stay packed from 1 with no gaps.
                intCountInXML = intCountInXML + 1

                'These QBExp... functions are going to take the data from the client and
                'put the data into a temp array.
4000:           SetCustVendAddModParams(lvwA, intCount, intCountInXML, lngRetValue, temp, strTempExpIDs)

                ' Adds need a non-blank display name with no colon. Modifies are always sent, and
                ' a colon in the name only clears field 1 further down.
                If (Trim(vntProcDisplay) <> "" And InStr(vntProcDisplay, ":") = 0) Or (temp(48, intCountInXML) = "Mod") Then
                    ' With associates enabled, the associate ID picks the contact. Otherwise the
                    ' ID returned by SetCustVendAddModParams is used.
                    intType = CInt(IIf(m_blnDoAssociates, Val(MyLvTextMatrix(lvwA, intCount, m_AssocIDCol)), 0))

5000:               strContactIDs = IIf(intType = 0, lngRetValue, intType).ToString()
                    GetContactsToExport(strContactIDs, response, IDValue, intType <> 0)


5500:               If response Is Nothing Then
                        MsgBox("Get Contacts to Export returned Nothing: [" & strContactIDs & "] " & CStr(intType <> 0))
                        intCountInXML = intCountInXML - 1
                        GoTo 8900
                    End If

5505:               For intExpCheck = 1 To UBound(IDValue) + 1
                        'case 0 is default for no change in QB
5510:
5520:
                        ' The field index comes from the ID after its first character. If that
                        ' value is 0, the 1-based position in the loop is used instead, which is
                        ' why the loop starts at 1.
                        Dim strContactType As Integer = CInt(Val(Mid(IDValue(intExpCheck - 1, 0), 2)))
5530:                   If strContactType = 0 Then
                            strContactType = intExpCheck
                        End If

5540:                   temp(strContactType, intCountInXML) = response(0, intExpCheck - 1)
                    Next
6000:               Dim phoneFixOffset As Integer = CInt(IIf(v_strTypesToDo = "J", 35, 26))
                    temp(15, intCountInXML) = (FixExportPhoneExt(temp(phoneFixOffset, intCountInXML), temp(phoneFixOffset + 1, intCountInXML)))
                    temp(16, intCountInXML) = (FixExportPhoneExt(temp(phoneFixOffset + 2, intCountInXML), temp(phoneFixOffset + 3, intCountInXML)))
                    temp(17, intCountInXML) = (FixExportPhoneExt(temp(phoneFixOffset + 4, intCountInXML), temp(phoneFixOffset + 5, intCountInXML)))

                    '----Misc notes appending
                    temp(44, intCountInXML) = Trim(Replace(temp(44, intCountInXML), "</Notes>", " " & temp(25, intCountInXML) & "</Notes>"))

                    '-----Remove previous log entries from memo field when exporting new items to QB.
6500:               If (intType > 0 Or GetIniCheckboxBoolean("QBI_QBWriteBack", False) = False) And InStr(temp(44, intCountInXML), ")") > 0 Then
                        ' Keeps the text after the first ")" and skips one more character. For
                        ' example "<Notes>(log) text</Notes>" becomes "<Notes>text</Notes>". Notes
                        ' with no ")" are left as they are.
                        temp(44, intCountInXML) = "<Notes>" & Mid(temp(44, intCountInXML), InStr(temp(44, intCountInXML), ")") + 2)
                    End If

                    '-----Now strip the Notes tags if they exist (fix for bug 639)
7000:               If (Microsoft.VisualBasic.Left(temp(44, intCountInXML), 7) = "<Notes>") Then
                        If (Microsoft.VisualBasic.Right(temp(44, intCountInXML), 8) = "</Notes>") Then
                            ' Removes the 7-character opening tag and the 8-character closing tag,
                            ' which is why 15 is subtracted. Notes that open with the tag but do
                            ' not close with it are emptied.
                            temp(44, intCountInXML) = Mid(temp(44, intCountInXML), 8, Len(temp(44, intCountInXML)) - 15)
                        Else
                            temp(44, intCountInXML) = ""
                        End If
                    End If

                    'depends on value of temp(22, intcountinxml) coming from TaxFieldCheck in  DoesThisCCIDContactExpired
7300:               If Val(NullB(temp(22, intCountInXML))) > 0 Then
                        temp(22, intCountInXML) = "TAX"
                    Else
                        temp(22, intCountInXML) = "NON"
                    End If

7500:               If (temp(24, intCountInXML) = "") And (temp(48, intCountInXML) = "Add") Then
                        temp(24, intCountInXML) = ""
                    Else

                    End If

7700:               lvwACol = m_QBCustVendCol
                    ' Vendors and employees get the marker on the customer-only fields. Employees
                    ' also get it on the vendor-only fields.
                    If MyLvTextMatrix(lvwA, intCount, lvwACol) = "V" Or MyLvTextMatrix(lvwA, intCount, lvwACol) = "E" Then
                        temp(20, intCountInXML) = "-*-RemoveMe-*-"
                        temp(22, intCountInXML) = "-*-RemoveMe-*-" ' No Cust Sales Tax
                        temp(24, intCountInXML) = "-*-RemoveMe-*-" ' No Cust Terms
                    End If

                    If MyLvTextMatrix(lvwA, intCount, lvwACol) = "E" Then
                        temp(2, intCountInXML) = "-*-RemoveMe-*-" ' No Vend FullName for Employee
                        temp(19, intCountInXML) = "-*-RemoveMe-*-" ' No Vend Status for Employee
                        temp(22, intCountInXML) = "-*-RemoveMe-*-" ' No Vend Sales Tax for Employee
                        temp(24, intCountInXML) = "-*-RemoveMe-*-" ' No Vend Terms for Employee
                    End If
                    '--------- Add extra fields
                    'moving to here so can test for if Modified (mod) otherwise do not set updated info back (Bug 1811)
                    'Also important for test QA case 1206 because it sets the updated info back during auto export

                    'Need to add Offset to param below if more fields are added under Primary Information
8000:               temp(25, intCountInXML) = Sys.Configuration.Country
                    temp(35, intCountInXML) = ""
                    temp(36, intCountInXML) = ""

                    If Val(GetIniParam("[QBI]", "ExportContactTerms", "0")) = 1 Then
                        temp(35, intCountInXML) = MyLvTextMatrix(lvwA, intCount, m_TermsCol)
                    End If

                    If Val(GetIniParam("[QBI]", "ExportContactSalesRep", "0")) = 1 Then
                        temp(36, intCountInXML) = MyLvTextMatrix(lvwA, intCount, m_SalesRepCol)
                    End If

                    '------------- Force ListID 0 if name change is not allowed and doing a Modify
                    '------------- a full export of all fields is not allowed otherwise
8300:               If (temp(48, intCountInXML) = "Mod") And blnExportCustFullName = False Or (InStr(vntProcDisplay, ":") > 0) Then
                        temp(1, intCountInXML) = ""
                    End If

                    '--------------  Now add the qbdbid and primary key so values are set back to results after import to QB  ------------
                    If temp(48, intCountInXML) = "Mod" And (temp(49, intCountInXML) = "Customer" Or temp(49, intCountInXML) = "Vendor") Then
                        If (InStr(strTempExpIDs, ",") > 3) Then
                            Dim strTempCommaSplit() As String
                            strTempCommaSplit = Split(strTempExpIDs, ",")

                            If Microsoft.VisualBasic.Left(strTempCommaSplit(0), 10) = "PersonName" Then
                                temp(21, intCountInXML) = response(0, 3) & " " & response(0, 5)
                                If strTempCommaSplit(0) = "PersonNameWTitle" Then
                                    temp(21, intCountInXML) = response(0, 2) & " " & temp(21, intCountInXML)
                                End If
                            End If

8600:                       If Microsoft.VisualBasic.Left(strTempCommaSplit(1), 10) = "PersonName" Or strTempCommaSplit(1) = "CompanyName" Then
                                temp(10, intCountInXML) = temp(9, intCountInXML)
                                temp(9, intCountInXML) = temp(8, intCountInXML)

                                If Microsoft.VisualBasic.Left(strTempCommaSplit(1), 10) = "PersonName" Then
                                    temp(8, intCountInXML) = response(0, 3) & " " & response(0, 5)
                                    If strTempCommaSplit(1) = "PersonNameWTitle" Then
                                        temp(8, intCountInXML) = response(0, 2) & " " & temp(8, intCountInXML)
                                    End If
                                End If
                                If strTempCommaSplit(1) = "CompanyName" Then
                                    temp(8, intCountInXML) = response(0, 1)
                                End If
                            End If
                        End If
                    End If
8900:
                Else
                    'This prevents records from being skipped.  If the record is not sent to the array then
                    'do not incement the counter.  If an XML file is created after a record is intentionally
                    'skipped then a problem is created due to the setting of pointers to data on the client grid.
                    intCountInXML = intCountInXML - 1

                    Dim errmsg = " Contact ID " & MyLvTextMatrix(lvwA, intCount, m_ContactIDcol) & " not exported due to blank Display Name or Display Name contains a colon: [" & vntProcDisplay & "]"
                    LogMe(errmsg, 7)
                    LogMe(errmsg, 0)
                End If

                'this is the export calling code, QBX 2001 can only accept 20000 at each send so this keeps track of the number to add
                'or 500 we modify and sends them when there is a max (20000 for add or 500 for modify was too big)
9000:           If intCountInXML = QBIMain.GetQBMaxRecRead() Or intCount = intLastExportCountryPos And intCountInXML > 0 Or g_intAccountingProgram = 1 And intCountInXML > 0 Then
                    If TimeToExport(temp, intCountInXML, intCount, lvwARow, intExpStatus) Then
                        intRetryCount = 0
                        lvwARow = -1
                    Else
                        ' Only failures on the same row in a row are counted; a failure on a
                        ' different row starts the count again.
                        If intTemp = intCount Then
                            intRetryCount = intRetryCount + 1
                        Else
                            intRetryCount = 0
                        End If
9200:                   intTemp = intCount
                        If intRetryCount > 4 Then
                            LogMe("Tried at least 3 times", 0)
                            Dim msg As String = LogErrorsInResponse()
                            If Not g_blnDoingAll Then
                                intRetryAnswer = CShort(MsgBox("Tried at least 3 times.  Do you want to try again?" & vbCr & vbCr & msg, MsgBoxStyle.YesNo))
                            Else
                                intRetryAnswer = MsgBoxResult.No
                            End If
9500:                       If intRetryAnswer = MsgBoxResult.No Then
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If

        Next
        Exit Sub

ErrorHandler:
        'This error trapping will check for Ax-44 errors do not comment this code out
        MsgBox("Ax44 Error exporting contacts: " & Err.Number & " " & Erl() & vbCr & ErrorToString())
        ' Resume Next carries on at the statement after the one that failed, so one bad row does
        ' not end the export. Erl reports the nearest numeric label.
        Resume Next
        CloseQBIForm(Nothing)
        Exit Sub
        Resume Next
    End Sub
    Public Sub DoAllProcessing()
        'cmdProcess -- validates the items on the grid, then runs the procedure to send the records
        'cmdRedisp -- restores the items on the grid

        On Error GoTo ValidationHandler

        chkExcludeN.CheckState = CheckState.Checked

        Call cmdLoadContacts_Click(cmdLoadContacts_0, New System.EventArgs())
        If (lvwPick.Items.Count > 0 Or lvwPickProj.Items.Count > 0) Then
100:        Call cmdProcess_Click(cmdProcess, New System.EventArgs())
            Call cmdRedispGrid_Click(cmdRedispGrid, New System.EventArgs())
            ' Loads and processes more sets for as long as the next-set button stays visible.
            Do While (cmdLoadContacts_1.Visible = True)
                Application.DoEvents()
150:            Call cmdLoadContacts_Click(cmdLoadContacts_1, New System.EventArgs())
                If (lvwPick.Items.Count > 0 Or lvwPickProj.Items.Count > 0) Then
200:                Call cmdProcess_Click(cmdProcess, New System.EventArgs())
300:                Call cmdRedispGrid_Click(cmdRedispGrid, New System.EventArgs())
                End If
            Loop
        End If
        Me.Close()
        Exit Sub

ValidationHandler:
        ' Resume Next lets the remaining steps run after an error is reported.
        MsgBox("Please report error: " & Err.Description & " " & Err.Erl)
        Resume Next
    End Sub
End Class
