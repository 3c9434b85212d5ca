' Exports Results contacts, associates and employees from the grid rows to QuickBooks as
' customers, jobs, vendors or employees, and reconciles the QuickBooks reply with the grid.
' SetCustVendAddModParams fills one column of a shared parameter array per grid row, storing the
' grid row in slot 50. FixBadAdds later reads slot 50 to find which row each error in
' g_strXmlResponse belongs to, links rows whose names already exist in QuickBooks, and writes the
' list ID and edit sequence back into lvwPick. The load routine reads ini switches that decide
' whether projects or associates are handled, prepares both grids and the sort choices, and may
' run an automatic single-contact export before closing. Much of the state is shared through
' module fields: the m_*Col column indexes, m_strDisplayMessage, and g_ globals such as
' g_strXmlResponse and g_lngAutoAddContactID.
Option Strict Off
Option Explicit On

Imports CommonDBLayer
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class QBIExportCustomersVendorsForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Pairs the i-th entry parsed from the reply with column i of r_strParam. It returns True
	''' unless a "modifying or deleting" (record in use) message is found, which sets it to False.
	''' The numeric line labels exist so the handler at FBA_Err can report the failing statement
	''' through Erl.
	''' </summary>
	Function FixBadAdds(ByRef r_strParam(,) As String) As Boolean
		Dim m_strResults2Str As String

		Dim intI As Short
        Dim intJ As Integer
        Dim lngRetVal As Integer
        Dim strBadName As String
        Dim tblArrSet As New DataTable
        Dim tblTempArrSet As New DataTable

        Dim intEntityType As String = ""
        Dim lngRet As Short
        Dim strNotes As String
        Dim strQBListID As String
        Dim strEditSeq As String
        Dim strQBName As String
        Dim intResID As Integer
        Dim strMsg As String
        Dim tempStr As String
        Dim strParseRes As String
        Dim strErrCode As String
        Dim strErrMsg As String = ""
        Dim strListID As String
        Dim lngID As Integer
        Dim lngAssocID As Integer
        Dim strName As String
        Dim intNow As Integer
        Dim blnRet As Boolean
        Dim strExistingAsID As String = ""
        FixBadAdds = True

		On Error GoTo FBA_Err
60000:
		'Save off return string for parsing later
60010:  m_strResults2Str = g_strXmlResponse
		' The reply is kept in m_strResults2Str so the in-use scan and the final parse work on
		' this reply rather than on whatever g_strXmlResponse holds after the lookups in the loop.
		tempStr = g_strXmlResponse
        ParseXMLQuery3(tblArrSet, "", False)
        LogMe("", -2)
60020:  LogMe("  Parsing Problems with Return String " & g_strXmlResponse & " on: ", 2)
60030:  LogMe(Microsoft.VisualBasic.Left(m_strResults2Str, 12000) & "...", 2)

        'Look for the name to see if this is a duplicate
        'It most cases it is and later we'll update that Contact or Associate
60040:  lngRetVal = InStr(m_strResults2Str, "The name &quot;")

60050:  For intI = 1 To CInt(GetDTValue(tblArrSet, 0, 0))
            ' Cell (0,0) of the parsed table holds the entry count used as the loop bound; each
            ' entry's error message is searched for the duplicate-name text, whose name part is
            ' cut out between the 15-character prefix and "&quot; of the list".
            strParseRes = GetDTValue(tblArrSet, "<ErrMsg>", intI)
60060:
60070:
60080:
60140:
60150:        lngRetVal = InStr(strParseRes, "The name &quot;")
			' The prefix "The name &quot;" is 15 characters, so the name starts right after it and
			' runs up to "&quot; of the list".
			If lngRetVal > 0 Then
60160:            strBadName = Mid(strParseRes, lngRetVal + 15)
60170:            intJ = InStr(strBadName, "&quot; of the list")
60180:            strName = Microsoft.VisualBasic.Left(strBadName, intJ - 1)
60190:            DecodeSpecialCharacters(strName)
60192:            strName = Trim(strName)
60195:            LogMe("    Working on name: [" & strName & "]", 2)
                ' The grid row comes from slot 50 of the parameter column built by
                ' SetCustVendAddModParams; contact ID, associate ID and type letter are then read
                ' from that row.
                txtProgress.Text = "Check to see if " & strName & " already exists..."
60200:
60210:
                'Find the row that is the bad guy
60220:
60230:            lvwARow = r_strParam(50, intI) ' overloaded because this holds grid row pointer.
60240:            lvwACol = 0
                strListID = MyLvTextMatrix(lvwPick, lvwARow, lvwACol)
60320:            lvwACol = m_ContactIDcol
60330:            intResID = Val(MyLvTextMatrix(lvwPick, lvwARow, lvwACol))
                ' The associate ID is only read when an associate column is configured; 0 means
                ' the row is a plain contact.
                lngAssocID = IIf(m_AssocIDCol > 0, Val(MyLvTextMatrix(lvwPick, lvwARow, m_AssocIDCol)), 0)
                lngID = Val(MyLvTextMatrix(lvwPick, lvwARow, m_ContactIDcol))

60340:            lvwACol = m_QBCustVendCol
60350:            If UCase(Trim(MyLvTextMatrix(lvwPick, lvwARow, lvwACol))) = "C" Then intEntityType = "Customer"
                If UCase(Trim(MyLvTextMatrix(lvwPick, lvwARow, lvwACol))) = "V" Then intEntityType = "Vendor"
                If UCase(Trim(MyLvTextMatrix(lvwPick, lvwARow, lvwACol))) = "E" Then intEntityType = "Employee"
                If UCase(Trim(MyLvTextMatrix(lvwPick, lvwARow, lvwACol))) = "J" Then intEntityType = "Customer"
60360:            LogMe("    Get Info for " & intResID & " " & intEntityType & ": " & strName & " GR: " & CStr(lvwARow) & "  " & CStr(lngAssocID), 2)
60380:            strMsg = ""
                ' For an associate the lookup name becomes "ParentName:Name", the parent name
                ' coming from the contact ID, so it matches the colon-joined full name of a job.
                If lngAssocID > 0 Then
                    strMsg = SWResults.GetContactNameFromRecID(lngID, "", Nothing) & ":"
                End If
60390:            lngRet = Get25QBRecs3(intEntityType, strMsg & strName, "01/01/1980", tblTempArrSet, 1, "", "All", "", "", "ZZZY", "ZZZY", "")
60400:            strNotes = GetDTValue(tblTempArrSet, "<Notes>", 1) 'Quickbooks copy of notes
60410:            strQBListID = GetDTValue(tblTempArrSet, "<ListID>", 1)
60420:            strEditSeq = GetDTValue(tblTempArrSet, "<EditSequence>", 1)
60422:            strQBName = GetDTValue(tblTempArrSet, "<Name>", 1)
60430:            lngRetVal = InStr(UCase(strNotes), "ACCT #:") + 7
60432:            If lngRetVal = 7 Then lngRetVal = InStr(UCase(strNotes), "CONTACT ID:") + 11
60440:            intNow = Val(Mid(strNotes, lngRetVal))
60445:            strMsg = "  QB Info (qbname, notes, listid, editseq): [" & strQBName & "][" & strNotes & "][" & strQBListID & "][" & strEditSeq & "]"
60447:            LogMe(strMsg, 2)
60450:
60452:
60460:            If UCase(strQBName) <> UCase(strName) Then
                    If Val(strListID) <= 1 Then
60470:
60472:
60475:
60479:
60480:
60485:
                    End If
60487:
60490:
                Else
60560:
60570:
60575:                lvwACol = m_QBListIDCol
60580:                If intResID = intNow Or intNow = 0 Or lvwPick.Items(lvwARow).SubItems(lvwACol).Text = "" Then
60590:                    LogMe("  FixBad is setting Results' QB List ID to " & strQBListID, 2)
                        ' The ID after "ACCT #:" (+7) or else "CONTACT ID:" (+11) in the QB notes
                        ' is intNow. For example, "(Results Contact ID: 42)" has no ACCT text, so
                        ' 0+7=7 moves the search to CONTACT ID, whose position plus 11 points at "
                        ' 42)", and Val gives 42. The row is linked when that ID equals the
                        ' Results ID, when it is 0, or when the grid's list ID cell is empty.
                        LogMe("  FixBad is setting Results' QB List ID to " & strQBListID, 7)
60598:                    If lngAssocID = 0 Then
60600:                        blnRet = UpdateContactAfterExport(intResID, strQBListID, strExistingAsID)
                        Else
60605:                        blnRet = UpdateAssociateAfterExport(lngAssocID, strQBListID)
                        End If
                        ' On failure strExistingAsID names the Results record already holding this
                        ' QB record. Column 0 is set to "D" and the list ID cell gets "x-dup-x"
                        ' instead of the real ID.
                        If Not blnRet Then
                            strMsg = "Did not assign Results contact ID " & intResID & ", " & strQBName & " to its matching QB record because that QB record is already assigned to " & strExistingAsID
                            LogMe(strMsg, 0)
                            m_strDisplayMessage = strMsg
                            strQBListID = "x-dup-x"
                            lvwACol = 0
                            lvwPick.Items(lvwARow).SubItems(lvwACol).Text = "D"
                        End If
60620:                    lvwPick.Items(lvwARow).SubItems(m_QBListIDCol).Text = strQBListID

                        'update edit seq
60640:                    lvwPick.Items(lvwARow).SubItems(m_QBEditSeqCol).Text = strEditSeq
                        ' With NoCustomerModifyOnExport set, the edit sequence is replaced by "no
                        ' updating" and the row is unchecked, leaving it out of any later pass
                        ' that only takes checked rows.
                        If GetIniCheckboxBoolean("NoCustomerModifyOnExport", False) Then
                            lvwPick.Items(lvwARow).SubItems(m_QBEditSeqCol).Text = "no updating"
                            lvwPick.Items(lvwARow).Checked = False
                        End If
60650:
                    Else
                        ' The QB notes point at a different Results ID, so the grid is left
                        ' untouched and the mismatch is only logged, to logs 0, 2 and 7.
                        strMsg = "   qb Notes says Results id is " & intNow & " but it is really " & intResID & ".  Please change QB's Notes field when you get a chance"
60660:                    LogMe(strMsg, 0)
60662:                    LogMe(strMsg, 2)
60664:                    LogMe(strMsg, 7)
60670:
60675:
60680:
60685:
                    End If
60690:
                End If
60700:
            End If
60790:
        Next
        ' Next every "modifying or deleting" phrase is scanned. The phrase is 21 characters, so
        ' with the phrase at 100 the list ID is read from 121 up to the first space at or after
        ' 124, then trimmed. Each ID is looked up for its name and reported as in use, with a
        ' message box only when neither doing all nor auto-adding, and the text is cut at that
        ' space before searching again.
        LogMe("FixBads out of loop for 'The name'", 2)

61010:  tempStr = m_strResults2Str
        'Look for specific EditID error
        'For registered modifying or deleting
61040:  lngRetVal = InStr(tempStr, "modifying or deleting")
61050:  Do While lngRetVal > 0
61140:
61150:      lngRetVal = lngRetVal + 21
61170:      intJ = InStr(lngRetVal + 3, tempStr, " ")
61180:      strQBListID = Trim(Mid(tempStr, lngRetVal, intJ - lngRetVal))
61380:
61390:      lngRet = Get25QBRecs3("CustomerID", strQBListID, "01/01/1980", tblArrSet, 1, "", "", "", "", "ZZZY", "ZZZY", "")
61400:      strQBName = GetDTValue(tblArrSet, "<Name>", 1)
61410:      strMsg = strQBName & " is currently in use in Quickbooks.  Please close that entry."
61415:      m_strDisplayMessage = strMsg
61420:      If g_blnDoingAll = False And g_lngAutoAddContactID = 0 Then MsgBox(strMsg)
61425:      FixBadAdds = False
61430:      LogMe(strMsg, 0)
61700:
61710:      tempStr = Mid(tempStr, intJ)
61720:      lngRetVal = InStr(tempStr, "modifying or deleting")
61790:
        Loop

        ' Restores the saved reply so this second parse reads the original response.
        g_strXmlResponse = m_strResults2Str
        ParseXMLQuery3(tblArrSet, "", False)
        For intI = 1 To CInt(GetDTValue(tblArrSet, 0, 0))
            If GetDTValue(tblArrSet, "<ErrSevr>", intI) = "Error" Then
                'return result was not warning nor just info
                strErrCode = GetDTValue(tblArrSet, "<ErrCode>", intI)
                If strErrCode <> "3100" And strErrCode <> "3200" Then
                    'Ignore ID not found and ID assigned and deleted errors - Strictly there is no assignment of ID
                    strErrMsg = strErrMsg & GetDTValue(tblArrSet, "<ErrMsg>", intI) & " "
                    ' Each kept error message is followed by the value in row 1 of the matching
                    ' parameter column and a line break.
                    strErrMsg = strErrMsg & " FOR: " & r_strParam(1, intI) & vbCrLf
                End If
            End If
        Next

        ' Entities are decoded for display. Errors go to logs 0 and 2 and a message box only when
        ' an in-use record made the result False; otherwise they go to log 2 alone.
        If Len(strErrMsg) <> 0 Then
            ReplaceOccurrencesOf(strErrMsg, "&apos;", "'")
            ReplaceOccurrencesOf(strErrMsg, "&quot;", """")
            If Not FixBadAdds Then
                LogMe(strErrMsg, 0)
                LogMe(strErrMsg, 2)
                lngRetVal = MsgBox(strErrMsg, MsgBoxStyle.OkOnly, "Unknown Results data problem")
            Else
                LogMe("", 2)
                LogMe("Did these bad adds on", 2)
                LogMe(strErrMsg, 2)
            End If
        End If

        Exit Function

' Any runtime error shows its number and labelled line, then closes the form. The return value
' stays as last set.
FBA_Err:
        MsgBox("Error in FBA module " & Err.Number & " " & Erl & vbCr & ErrorToString())
        CloseQBIForm(CType(Me, System.Windows.Forms.Form))
        Exit Function
    End Function
    ''' <summary>
    ''' Ext "12" with phone "555-1234 x9" finds x at 10, giving "555-1234 x" &amp; " 12" = "555-1234
    ''' x 12". With no x, "555-1234" becomes "555-1234 x 12". An empty extension returns the phone
    ''' unchanged, and any x in either case counts.
    ''' </summary>
    Function FixExportPhoneExt(ByVal v_strPhone As String, ByVal v_strExt As String) As String
        If Len(v_strExt) > 0 Then
            Dim v As Integer
            v = InStr(LCase(v_strPhone), "x")
            If v > 0 Then
                Return Microsoft.VisualBasic.Left(v_strPhone, v) & " " & v_strExt
            Else
                Return Trim(v_strPhone) & " x " & Trim(v_strExt)
            End If
        Else
            Return v_strPhone
        End If
    End Function
    Sub GetProjectsToExport(ByVal v_strCodeToRetrieve As String, ByRef r_arsProj As ArraySet)
        Dim sql As String
        Dim strParams(1, 1) As String
        strParams(1, 1) = SQLString(v_strCodeToRetrieve)
        Dim strFile As String
        strFile = "qry_ProjectExport.Txt"
        ' qry_ProjectExport2.txt is preferred whenever it exists in the XML folder; the code
        ' parameter is quoted through SQLString into slot (1,1).
        If Dir(g_strThisPath & "XML\qry_ProjectExport2.txt") <> "" Then
            strFile = "qry_ProjectExport2.Txt"
        End If
        sql = GetSQLFromFile(strFile, strParams)

        ' If OpenArraySet fails, the SQL is shown and Resume Next continues at the following
        ' statement, so the sub still returns normally.
        On Error GoTo GCTE_skip

        CommonDB.OpenArraySet(sql, r_arsProj)
        On Error GoTo 0
        Exit Sub
GCTE_skip:
        MsgBox("Error getting project to export: " & Err.Description & "  " & sql)
        Resume Next
    End Sub
	''' <summary>
	''' The QB lists are read once into arrQBE and shared by every match call. r_strBadData is
	''' cleared first and then passed ByRef to each call.
	''' </summary>
	Sub MatchTermsAndReps(ByVal lvwA As System.Windows.Forms.ListView, ByVal lvwJob As System.Windows.Forms.ListView, ByRef r_strBadData As String)
		Dim arrQBE(5) As String
		Dim lngRow As Integer ' instead of lngIdx

		ReadQBResListsIntoStrings(arrQBE)

		r_strBadData = ""

		'customers
        For lngRow = 0 To lvwA.Items.Count - 1 ' instead of lngIdx
            If lvwA.Items(lngRow).Checked Then
                ' Only checked rows of type C get terms and sales rep matching; vendors, employees
                ' and jobs in this grid are not matched.
                If lvwA.Items(lngRow).SubItems(m_QBCustVendCol).Text = "C" Then
                    MatchTermToQB(lvwA, lngRow, m_TermsCol, arrQBE, r_strBadData)
                    MatchSalesRepToQB(lvwA, lngRow, m_SalesRepCol, arrQBE, r_strBadData)
                End If
            End If
        Next

        For lngRow = 0 To lvwJob.Items.Count - 1
            If lvwJob.Items(lngRow).Checked Then
                ' Checked job rows get only a sales rep match, and none at all when
                ' g_intAccountingProgram is 1.
                If g_intAccountingProgram <> 1 Then
                    MatchSalesRepToQB(lvwJob, lngRow, m_SalesRepJobCol, arrQBE, r_strBadData)
                End If
            End If
        Next

    End Sub

	Private Sub QBIExportCustomersVendorsForm_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Each grid saves its column widths under its own key.
        WriteLastGridWidthsNet(lvwPick, "GridWidthsExpCV", Nothing, False, "", "")
        WriteLastGridWidthsNet(lvwPickProj, "GridWidthsExpCVProj", Nothing, False, "", "")
    End Sub

	Private Sub QBIExportCustomersVendorsForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim strDisplayMessage As String = ""
        ' Loading delegates to DoExpCVForm_Load, which is public so an automatic export can also
        ' receive the display message back through its ByRef argument.
        DoExpCVForm_Load(strDisplayMessage)
    End Sub
    Public Sub DoExpCVForm_Load(Optional ByRef r_strDisplayMessage As String = "")
        Dim strSort As String

        lblNoModification.Visible = GetIniCheckboxBoolean("NoCustomerModifyOnExport", False)

        m_blnDoProjects = GetIniCheckboxBoolean("ImportJobsAsProjects", False)

        'resize code
        m_lngMinHeight = PixelsToTwipsY(Height)
        ' Minimum size is recorded in twips for the Resize handler; the size offset is the form
        ' height minus the fraGUI height.
        m_lngMinWidth = PixelsToTwipsX(Width)
        m_lngSizeOffset = PixelsToTwipsY(Height) - PixelsToTwipsY(fraGUI.Height)

        ' Associates are only handled when projects are off and their own ini switch is on.
        m_blnDoAssociates = (Not m_blnDoProjects) And GetIniCheckboxBoolean("ImportJobsAsAssociates", False)
        If m_blnDoAssociates Then lblTitle.Text = Replace(lblTitle.Text, " and Employees", ", Employees, Associates")

        If GetIniCheckboxBoolean("ImportJobsAsProjects", False) And g_lngAutoAddContactID < 1 Then
            lblTitle.Text = lblTitle.Text & ", Projects"
            If m_blnDoAssociates Then
                m_blnDoAssociates = False
                lblTitle.Text = Replace(lblTitle.Text, "Associates", "not Associates")
            End If
        Else
            ' Without projects mode, or during an auto add, the projects tab is removed, tabs move
            ' to the bottom and the tab control is stretched 20 pixels past its parent.
            tbcMain.TabPages.Remove(tbcMain.TabPages("tbpProjects"))
            tbcMain.Alignment = TabAlignment.Bottom
            tbcMain.Height = tbcMain.Parent.Height + 20
            'make sure this is anchored bottom-left!!!
        End If

        tmrAllStart.Enabled = False

        SetupGridNet(lvwPick)
        SetupGridNetProj(lvwPickProj)

        cmdProcess.Enabled = GetIniCheckboxBoolean("ImportJobsAsProjects", False)

        Icon = MainForm.Icon
        strSort = "QBI_LastCustVendExportDate"
        ' The last export date comes from the [QBI] section, with 01/01/1980 when absent.
        dtmCVModDate.Value = GetIniParam("[QBI]", strSort, "01/01/1980")
        cboSort.Items.Clear()


        ' Each sort entry packs a visible label, 20 spaces of padding, a column name and a
        ' two-digit code into one string; the first entry becomes the default.
        cboSort.Items.Add("Display Name" & Space(20) & "Results_Contacts.DisplayName 03")
        cboSort.Items.Add("Results ID #" & Space(20) & "Results_Contacts.ContactID 02")
        cboSort.Items.Add("Date Updated" & Space(20) & "Results_Contacts.UpdatedOn 07")

        cboSort.Text = GetItemString(cboSort, 0)
        ' Do an autou add but in an on-the screen way
        If g_lngAutoAddContactID > 0 Then
            ' Auto add exports the one contact, resets the global so the next open behaves
            ' normally, closes the form and passes the message back to the caller.
            AutoExportToCustThisID()
            g_lngAutoAddContactID = 0
            Close()
            r_strDisplayMessage = m_strDisplayMessage

        End If
        cmdProcess.Enabled = False
        ' When doing all, the timer starts the run once loading finishes.
        If g_blnDoingAll Then tmrAllStart.Enabled = True

    End Sub


	Private Sub QBIExportCustomersVendorsForm_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize

        ' Heights under 500 twips are ignored because the minimums are not yet set; otherwise the
        ' form is clamped to the minimum size recorded at load.
        If PixelsToTwipsY(Height) < 500 Then Exit Sub 'No Fooling with new abc size before I get a load
        If PixelsToTwipsY(Height) < m_lngMinHeight Then Height = TwipsToPixelsY(m_lngMinHeight)
        If PixelsToTwipsX(Width) < m_lngMinWidth Then Width = TwipsToPixelsX(m_lngMinWidth)
    End Sub
    Sub SelectAll(ByRef lvwA As System.Windows.Forms.ListView, ByVal v_strPutIn As String)
        lvwA.Visible = False
        Dim torf As Boolean
        Dim lngRowCustRec As Integer ' instead of lngIdx

        ' "Y" in any case checks every row and anything else unchecks them; the list is hidden
        ' while looping and shown again afterwards.
        torf = (v_strPutIn.ToUpper() = "Y")

        For lngRowCustRec = 0 To lvwA.Items.Count - 1 ' instead of lngIdx
            lvwA.Items(lngRowCustRec).Checked = torf
        Next

        lvwA.Visible = True
    End Sub
    ''' <summary>
    ''' Fills column r_intOutCnt of r_strParams: 49 parent entity type, 45 XML entity type, 23 extra
    ''' XML, 43 ID, 50 grid row, 48 Add or Mod, 47 ListID element, 46 edit sequence element and 44
    ''' notes. The counter is passed ByVal, so the caller's count is not advanced here.
    ''' </summary>
    Sub SetCustVendAddModParams(ByRef lvwA As System.Windows.Forms.ListView, ByVal v_intGridRow As Integer, _
            ByVal r_intOutCnt As Short, ByRef r_lngContactID As Long, ByRef r_strParams(,) As String, _
            ByRef r_strAddressAnalysis As String)
        Dim strListID As String
        Dim strType As String
        Dim strRemType As String
        Dim strEseq As String
        Dim lngAssocID As Integer
        Dim lngPos As Integer


        strType = QBIDAO.MyLvTextMatrix(lvwA, v_intGridRow, m_QBCustVendCol)

        If strType = "C" Then
            'Customer
            r_strParams(49, r_intOutCnt) = "Customer" 'Type of Quickbooks entity in Parent array
            r_strParams(45, r_intOutCnt) = "Bill" ' Type of Quickbooks entity in xml
            r_strParams(23, r_intOutCnt) = "" 'No code here for And Customer (In oppositon to Lookup case)
            strRemType = "Customer"
        ElseIf strType = "J" Then
            'Job
            r_strParams(49, r_intOutCnt) = "Customer" 'Type of Quickbooks entity in Parent array
            r_strParams(45, r_intOutCnt) = "Ship" ' Type of Quickbooks entity in xml (Using job type process)
            r_strParams(23, r_intOutCnt) = "" 'No code here for And Customer (In oppositon to Lookup case)
            strRemType = "Associate"
        ElseIf strType = "V" Then
            'Vendor
            r_strParams(49, r_intOutCnt) = "Vendor"  'Type of Quickbooks entity in Parent array
            r_strParams(45, r_intOutCnt) = "Vendor" ' Type of Quickbooks entity in xml
            strRemType = "Vendor"
            r_strParams(23, r_intOutCnt) = "" 'No code here for And Customer

        ElseIf strType = "E" Then
            'employee
            r_strParams(49, r_intOutCnt) = "Employee"  'Type of Quickbooks entity in Parent array
            r_strParams(45, r_intOutCnt) = "Employee" ' Type of Quickbooks entity in xml
            r_strParams(23, r_intOutCnt) = "<EmployeePayrollInfo><IsUsingTimeDataToCreatePaychecks>true</IsUsingTimeDataToCreatePaychecks></EmployeePayrollInfo>"
            strRemType = "Employee"

        Else
            ' An unknown type letter is logged and shown, and CloseQBIForm is called with Nothing.
            ' The rest of the column is still filled.
            LogMe("Program error  -- Grid contains type: " & strType, 0)
            MsgBox("Program error  -- Grid contains type: " & strType)
            Dim vFrm As System.Windows.Forms.Form = Nothing
            CloseQBIForm(vFrm)
        End If

        r_lngContactID = Val(MyLvTextMatrix(lvwA, v_intGridRow, m_ContactIDcol))
        lngAssocID = Val(MyLvTextMatrix(lvwA, v_intGridRow, m_AssocIDCol))
        ' An associate ID of 7 gives 7; an associate ID of 0 falls back to the contact ID.
        r_strParams(43, r_intOutCnt) = IIf(lngAssocID = 0, r_lngContactID, lngAssocID) 'Results ID # of Customer or Associate parent
        r_strParams(50, r_intOutCnt) = v_intGridRow.ToString() 'Grid row of this entry
        strListID = Trim(MyLvTextMatrix(lvwA, v_intGridRow, m_QBListIDCol))
        ' A grid row with an empty list ID is sent as an Add with no ListID or edit sequence.
        If strListID = "" Then
            r_strParams(48, r_intOutCnt) = "Add"  'Mod update or delete
            r_strParams(47, r_intOutCnt) = "" 'No listid
            r_strParams(46, r_intOutCnt) = ""
            ' Notes carry "(Results Contact ID: n)", which FixBadAdds later finds through "CONTACT
            ' ID:" to recognise the record.
            If GetIniCheckboxBoolean("QBI_ExportNotes", False) Then r_strParams(44, r_intOutCnt) = "<Notes>(Results Contact ID: " & CStr(r_lngContactID) & ")</Notes>" Else r_strParams(44, r_intOutCnt) = "" 'Want to toss the id accross following in the notes

        Else
            r_strParams(48, r_intOutCnt) = "Mod"  'Mod update or delete
            r_strParams(47, r_intOutCnt) = "<ListID>" & strListID & "</ListID>"
            strEseq = QBIDAO.MyLvTextMatrix(lvwA, v_intGridRow, m_QBEditSeqCol)
            ' The edit sequence cell may hold "seq|analysis". "123456|abc" gives a pipe at 7,
            ' analysis "abc" and sequence "123456". Without a pipe, the appended "|" gives
            ' analysis "" and the whole cell as the sequence. The analysis is only set in this Mod
            ' branch.
            lngPos = InStr(strEseq & "|", "|")
            r_strAddressAnalysis = Mid(strEseq, lngPos + 1)
            strEseq = Microsoft.VisualBasic.Left(strEseq, lngPos - 1)
            'Put Edit ID code in parent array for possibly future
            Dim strAci As String
            strAci = GetACI("EditIDTag")
            r_strParams(46, r_intOutCnt) = strAci & strEseq & EndTag(strAci)
            r_strParams(44, r_intOutCnt) = ""
            ' For employees, both the opening and the closing payroll tags end in "PayrollInfo>",
            ' so both become the Mod form. Other types hold "" here and are unchanged.
            r_strParams(23, r_intOutCnt) = Replace(r_strParams(23, r_intOutCnt), "PayrollInfo>", "PayrollInfoMod>")
            If GetIniCheckboxBoolean("QBI_ExportNotes", False) Then r_strParams(44, r_intOutCnt) = "<Notes>(Results Contact ID: " & CStr(r_lngContactID) & ")</Notes>" Else r_strParams(44, r_intOutCnt) = "" 'Want to toss the id accross following in the notes

        End If

    End Sub
End Class
