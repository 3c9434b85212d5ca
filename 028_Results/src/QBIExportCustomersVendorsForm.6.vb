Imports System.Text.RegularExpressions
Imports System.Threading
Imports LorraTia.Results.Framework.Integrations.FENMEDORMaster
Imports ResultsBusinessLogic
Imports System.Drawing.Printing
Imports ResultsClient.WindowsLibrary
Imports ResultsFramework.Exceptions
Imports ResultsClient.Support.Settings
Imports ResultsClient.Support
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports ResultsTypes = LorraTia.Results.Framework.Types
Imports LorraTia.Results.Framework.Types
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class QBIExportCustomersVendorsForm
    Inherits System.Windows.Forms.Form


    Public Sub SetupGridNet(ByRef lvwA As ListView)
        Dim ColWid As Single = lvwA.Columns(0).Width

        Me.fraProcessing.Top = fraGUI.Top
        ' This centres fraProcessing over fraGUI, working in twips. For example, a left of 1000, a
        ' width of 9000 and a frame width of 3000 give a left of 4000.
        fraProcessing.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(fraGUI.Left) + (VB6.PixelsToTwipsX(fraGUI.Width) - VB6.PixelsToTwipsX(fraProcessing.Width)) / 2)
        Me.fraGUI.BringToFront()
        Application.DoEvents()

        ' The list's container is sized to end 150 twips above the button frame. At 96 DPI that is
        ' 10 pixels.
        lvwA.Parent.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.fraButtons.Top) - VB6.PixelsToTwipsY(lvwA.Parent.Top) - 150)
        lvwA.Columns.Clear()
        lvwA.Items.Clear()
        lvwA.CheckBoxes = True

        NextColInfNet(lvwA, ((-ColWid)), 0.6, "y/n", "C", "K", "")
        ' The List column must stay second in both grids, because UncheckAndHideUnexportableRows
        ' reads SubItems(1) rather than m_QBCustVendCol.
        m_QBCustVendCol = NextColInfNet(lvwA, ColWid, 0.4, "List", "C", "", "QBList")
        m_ContactIDcol = NextColInfNet(lvwA, ColWid, 0.6, "Contact ID", "L", "n", "ContactID")
        Me.m_QBDispNameCol = NextColInfNet(lvwA, ColWid, 2.8, "Display Name", "L", "", "DisplayName")
        NextColInfNet(lvwA, ColWid, 1.5, "City", "L", "", "City")
        NextColInfNet(lvwA, ColWid, 0.5, "State", "L", "", "State")
        NextColInfNet(lvwA, ColWid, 0.8, "Type", "L", "", "#")
        NextColInfNet(lvwA, ColWid, 1.9, "Updated", "L", "dt", "UpdatedOn")
        NextColInfNet(lvwA, ColWid, 1.9, "Imported", "L", "dt", "QBI_ImportOn")
        NextColInfNet(lvwA, ColWid, 0.9, "Exported", "L", "dt", "QBI_ExportOn")
        m_QBListIDCol = NextColInfNet(lvwA, ColWid, 1.2, "QB Contact ID", "L", "", "QBI_ListID")
        ' The edit sequence column must stay directly after the QB Contact ID column, because
        ' ValidateASetAndSaveResults writes the edit sequence to m_QBListIDCol + 1.
        m_QBEditSeqCol = NextColInfNet(lvwA, ColWid, 1.2, "QB Edit Seq", "L", "", "")
        m_TermsCol = NextColInfNet(lvwA, ColWid, 1.2, "Terms", "L", "", "#")
        m_SalesRepCol = NextColInfNet(lvwA, ColWid, 0.8, "Sales Rep", "L", "", "#")
        ' Without associates, m_AssocIDCol keeps whatever value it already had.
        If m_blnDoAssociates Then
            m_AssocIDCol = NextColInfNet(lvwA, ColWid, 1.0, "Assoc ID", "L", "n", "#")
        End If

        '   if the lvw is filled before loading data, the unused columns show then disappear, etc.
        lvwA.CheckBoxes = True
        ' Each grid saves its column widths under its own key, so the contact grid and the project
        ' grid do not overwrite each other's layout.
        GetLastGridWidthsNet(lvwA, "GridWidthsExpCV", Nothing, "!!*!!", "", 1)
    End Sub

    Public Sub SetupGridNetProj(ByRef lvwA As ListView)
        Dim ColWid As Single = lvwA.Columns(0).Width

        Me.fraProcessing.Top = fraGUI.Top

        fraProcessing.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(fraGUI.Left) + (VB6.PixelsToTwipsX(fraGUI.Width) - VB6.PixelsToTwipsX(fraProcessing.Width)) / 2)
        Me.fraGUI.BringToFront()
        Application.DoEvents()

        lvwA.Parent.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.fraButtons.Top) - VB6.PixelsToTwipsY(lvwA.Parent.Top) - 150)
        lvwA.Columns.Clear()
        lvwA.Items.Clear()
        lvwA.CheckBoxes = True

        NextColInfNet(lvwA, ((-ColWid)), 0.6, "y/n", "C", "K", "")
        NextColInfNet(lvwA, ColWid, 0.7, "List", "C", "", "QBList")
        m_ProjCodeCol = NextColInfNet(lvwA, ColWid, 2.9, "Project Code", "L", "", "Code")
        NextColInfNet(lvwA, ColWid, 1.2, "Contact ID", "L", "n", "ContactID")
        NextColInfNet(lvwA, ColWid, 2.8, "Display Name", "L", "", "DisplayName")
        NextColInfNet(lvwA, ColWid, 0.8, "Opp?", "L", "", "IsOpportunity")
        NextColInfNet(lvwA, ColWid, 1.6, "Type", "L", "", "#")
        NextColInfNet(lvwA, ColWid, 2.1, "Updated", "L", "dt", "UpdatedOn")
        NextColInfNet(lvwA, ColWid, 2.1, "Imported", "L", "dt", "QBI_ImportOn")
        NextColInfNet(lvwA, ColWid, 2.1, "Exported", "L", "dt", "QBI_ExportOn")
        m_QBListIDColProj = NextColInfNet(lvwA, ColWid, 1.9, "QB Project ID", "L", "", "QBI_ListID")
        m_QBEditSeqColproj = NextColInfNet(lvwA, ColWid, 1.2, "QB Edit Seq", "L", "", "")
        m_SalesRepJobCol = NextColInfNet(lvwA, ColWid, 0.8, "Sales Rep", "L", "", "SalesRep")

        '   if the lvw is filled before loading data, the unused columns show then disappear, etc.
        lvwA.CheckBoxes = True
        GetLastGridWidthsNet(lvwA, "GridWidthsExpCVProj", Nothing, "!!*!!", "", 1)
    End Sub

    ''' <summary>
    ''' Returns True when the set succeeded or was skipped, and False when it should be retried. On
    ''' a retry, l_lngFailedAt gets the loaded count and the grid row is set to one before it.
    ''' </summary>
    Public Function TimeToExport(ByRef l_strParam As String(,), ByRef l_intOutCnt As Short,
                                 ByRef l_intGridRow As Integer, ByRef l_lngSetStartedAtRow As Integer, ByRef l_lngFailedAt As Integer) As Boolean
        ' this is called to export a group of contacts when the counts are just right for one xml call
        Dim l_answer As String
        Dim l_intRetval As Short
        Dim l_blnNextSet As Boolean
        Dim l_r_intLoadedCtr As Integer

        TimeToExport = True
        LogMe("In TimeToExport from gridrow: " & l_lngSetStartedAtRow.ToString & " to " & l_intGridRow.ToString, 2)

        l_intRetval = Me.ExportASetAndSaveResults(l_strParam, l_intOutCnt, l_r_intLoadedCtr)

        ' The out count is cleared on every path, so the caller always starts filling a fresh set.
        l_intOutCnt = 0
        If l_intRetval = 1 Then
            l_lngSetStartedAtRow = -1
        Else
            l_blnNextSet = False
            If l_intRetval = 3 Then
                l_answer = "Some errors were found in the current set.  Did you fix them so I should try that set again?"
                l_answer = l_answer & vbCr & vbCr & "Click Yes to try the set again, No to continue on with the export, or Cancel to terminate."
                If Not g_blnDoingAll Then
                    l_intRetval = MsgBox(l_answer, MsgBoxStyle.YesNoCancel)
                Else
                    ' When doing all, there is no prompt, and errors are treated as No, so the
                    ' failed set is skipped.
                    l_intRetval = vbNo
                End If

                If l_intRetval = vbCancel Then
                    ' Close does not end this function. The retry bookkeeping below still runs and
                    ' False is returned.
                    Me.Close()
                ElseIf l_intRetval = vbNo Then
                    ' skip this set and move on 
                    l_blnNextSet = True
                End If
            End If
            ' A return value other than 1 or 3 goes straight to a retry without asking.
            If Not l_blnNextSet Then
                l_lngFailedAt = l_r_intLoadedCtr
                l_intGridRow = l_r_intLoadedCtr - 1
                TimeToExport = 0
                LogMe("  Trying to export the set again from " & CStr(l_intGridRow + 1), 2)
                LogMe("  Trying to export the set again from " & CStr(l_intGridRow + 1), 7)
            End If

            System.Windows.Forms.Application.DoEvents()
        End If
    End Function


    'UPGRADE_WARNING: Event tmrAllStart.Timer runs automatically when its Interval property value is non-zero. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
    Private Sub tmrAllStart_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrAllStart.Tick
        ' The timer is disabled first so it cannot tick again while DoAllProcessing runs and pumps
        ' messages.
        Me.tmrAllStart.Enabled = False

        Me.DoAllProcessing()

    End Sub

#Region "Validate and Save Results"
    Public Sub unused_LoadGridFromArray(ByRef r_ContArry As Object)
        ' This was cobbled together from ExportAGrid when I discovered I did not know
        ' why it returned the customer list number of why QB even though there was no need for it
    End Sub


    ''' <summary>
    ''' r_strParam uses slot (0,0) for the count. Each used column n holds the record type in row 1,
    ''' the ListID in row 2 and the grid row in row 3.
    ''' </summary>
    Public Sub ValidateASetAndSaveResults(ByRef r_strParam As String(,), r_intOutCnt As Short,
                                          ByRef lvwA As ListView)
        ' was validateAndSaveResults
        Dim l_intLoadedCtr As Integer
        Dim l_rsTemp As DataTable
        Dim l_strEditSeq As String
        Dim l_intCtr As Short
        Dim l_intPtr3, l_intPtr4, l_intPtr5 As Integer
        Dim l_strListID As String
        Dim l_strAddress As String


        ' Mid Response Array with Gridrow
        ' contains id #, id #, edit sequence, success or failure

        l_strEditSeq = ""
        l_rsTemp = New DataTable


        On Error GoTo ValidateAndSaveResultsX

10:     r_strParam(0, 0) = CStr(r_intOutCnt)
        GetQBIDsAndEditSeq(r_strParam, "")

20:     ParseXMLQuery3(l_rsTemp, "", False)

        ' goes to right row in table
        l_intPtr3 = 1
        l_intLoadedCtr = 0
        For l_intCtr = 1 To r_intOutCnt
            l_strEditSeq = ""

            ' Each record's status is found by searching forward from the previous match, so
            ' responses are matched to request slots purely by order. Adding 12 skips the 11
            ' characters of statusCode= plus the opening quote, landing on the first digit.
            l_intPtr3 = InStr(l_intPtr3 + 1, g_strXmlResponse, "statusCode=", vbBinaryCompare) + 12
            ' Only a status of 0 is treated as success. Any other status clears the ListID cell
            ' for that grid row.
            If Val(Mid(g_strXmlResponse, l_intPtr3, 3)) = 0 Then
                ' If 3 then failed
                ' If 1 then not registered w/QB
                ' if 0 then good
30:             If g_intAccountingProgram = 0 Then

                    ' Adding 13 skips the 13 characters of EditSequence>. The search starts at
                    ' this record's status, so it picks up this record's edit sequence and not an
                    ' earlier one.
                    l_intPtr5 = InStr(l_intPtr3, g_strXmlResponse, "EditSequence>", vbBinaryCompare) + 13
                    l_intPtr4 = InStr(l_intPtr5, g_strXmlResponse, "<", vbBinaryCompare)
                    l_strEditSeq = Mid(g_strXmlResponse, l_intPtr5, l_intPtr4 - l_intPtr5)
                Else
                    ' For program 1 the edit sequence comes from the <SyncToken> column of the
                    ' parsed table instead of a text scan.
                    If g_intAccountingProgram = 1 Then

                        If l_rsTemp.Rows.Count > 1 AndAlso l_rsTemp.Columns.Count > 3 Then
                            l_strEditSeq = l_rsTemp.Rows(1)("<SyncToken>")
                        Else
                            l_strEditSeq = ""
                        End If
                    End If

                End If

40:             lvwA.Items(CInt(r_strParam(3, l_intCtr))).SubItems(m_QBListIDCol + 1).Text = l_strEditSeq
                ' An empty edit sequence also clears the ListID, so the row is no longer treated
                ' as linked.
                If l_strEditSeq = "" Then
                    ' If was successfully retrieving and then there is a glitch in the database, clear the field
                    ' But wait, should it be cleared if list ID can be scavenged.
                    lvwA.Items(CInt(r_strParam(3, l_intCtr))).SubItems(m_QBListIDCol).Text = ""
                End If

50:             l_intLoadedCtr = l_intLoadedCtr + 1

                l_strListID = l_strEditSeq

                ' Check for scavenged ListID from address
                If l_strListID = l_strEditSeq Then
                    ' No list ID? Chance to scavenge again from from first address
                    l_intPtr4 = InStr(l_intPtr3, g_strXmlResponse, "Address>", vbBinaryCompare) + 8

                    ' vbBinaryCompare is case sensitive, so program 1 has to search for the
                    ' lowercase tag. The 8 added is the length of the tag text.
                    If g_intAccountingProgram = 1 Then
                        l_intPtr4 = InStr(l_intPtr3, g_strXmlResponse, "address>", vbBinaryCompare) + 8

                    End If
60:                 l_intPtr5 = InStrRev(g_strXmlResponse, "<", l_intPtr4 - 4, vbBinaryCompare)
                    l_strListID = Mid(g_strXmlResponse, l_intPtr5, l_intPtr4 - l_intPtr5)

                    l_strAddress = QBAddressAnalysis(l_rsTemp, l_intLoadedCtr, l_strListID)

                    ' This column now holds the edit sequence and the address joined by "|", so
                    ' anything that reads it back must split on that character.
                    lvwA.Items(CInt(r_strParam(3, l_intCtr))).SubItems(m_QBListIDCol + 1).Text = l_strEditSeq & "|" & l_strAddress

                End If

            Else
                ' If 1 then not registered w/QB
70:             lvwA.Items(CInt(r_strParam(3, l_intCtr))).SubItems(m_QBListIDCol).Text = ""
            End If


        Next l_intCtr

        Return
ValidateAndSaveResultsX:
        ' Erl returns the numeric labels 10 to 70, which show which step failed.
        MsgBox("Error in Valid and Save Export CustVend: " & Err().Erl & " " & Err().Description)
        ' Resume Next continues with the next statement, so one bad record shows a message and the
        ' rest of the set is still processed.
        Resume Next
    End Sub
    ''' <summary>
    ''' Looks up current edit sequences for checked rows that already have a ListID, without
    ''' exporting anything. Requests are sent in batches of GetQBMaxRecRead, or one row at a time
    ''' for program 1.
    ''' </summary>
    Public Sub ValidateModifiesGetEditSeq(ByRef lvwA As System.Windows.Forms.ListView)
        ' Added 3/3/16 after acct realized
        ' Doesn't export anything, just finds new edit sequence
        '  for mods in case edit sequence was changed by selecting
        ' Quickbooks merge
        Dim r As Integer
        Dim r_intOutCnt As Short
        ' Index 0 holds the count, so a batch can fill slots 1 to GetQBMaxRecRead. The flush at
        ' equality keeps the index inside the bounds.
        Dim l_strParam(10, GetQBMaxRecRead) As String
        Dim l_strListID As String
        Dim l_strStartLine As String
        ' Create array with all ListIDs known here
        '   Simulate it is a request for editseq so edit sequences will be returned
        '       Handle each json esp. if case is different

        If g_lngAutoAddContactID < 1 Then

            ' The blank lines separate this run from earlier ones in logs 0 and 7.
            LogMe("", 0)
            LogMe("", 7)
            l_strStartLine = "Export Customers, Vendors and Employees started by " & Security.ProperUserID
            l_strStartLine = l_strStartLine & " modified since " & dtmCVModDate.Value
            l_strStartLine = l_strStartLine & " on"
            LogMe(l_strStartLine, 0)
            LogMe(l_strStartLine, 1)
            LogMe(l_strStartLine, 7)
        Else
            l_strStartLine = "Auto Export One Customer, Contact ID " & g_lngAutoAddContactID & " on"
            LogMe(vbCrLf & l_strStartLine, 0)
            LogMe(vbCrLf & l_strStartLine, 1)
            LogMe(vbCrLf & l_strStartLine, 7)
        End If

        ' while being done in edit sequence get
        For r = 0 To lvwA.Items.Count - 1
            ' g_blnExitClicked is checked on each row, and MyDoEvents lets a click set it partway
            ' through.
            If g_blnExitClicked Then Exit For
            lvwARow = r
            lvwACol = m_QBDispNameCol

            If lvwA.Items(r).Checked() Then

                txtProgress.Text = "Get Edit Seq: " & r & " " & MyLvTextMatrix(lvwA, r, lvwACol)
                MyDoEvents()


                lvwACol = m_QBListIDCol
                l_strListID = Trim(NullB(MyLvTextMatrix(lvwA, r, lvwACol)))

                ' Rows with no ListID are skipped, because there is nothing to look up for them.
                If l_strListID > "" Then
                    r_intOutCnt = r_intOutCnt + 1
                    lvwACol = m_QBCustVendCol
                    ' Should add to switch statement of ExportASet
                    If MyLvTextMatrix(lvwA, r, lvwACol) = "C" Or MyLvTextMatrix(lvwA, r, lvwACol) = "J" Then
                        l_strParam(1, r_intOutCnt) = "Customer"
                    ElseIf MyLvTextMatrix(lvwA, r, lvwACol) = "V" Then
                        l_strParam(1, r_intOutCnt) = "Vendor"
                    ElseIf MyLvTextMatrix(lvwA, r, lvwACol) = "E" Then
                        l_strParam(1, r_intOutCnt) = "Employee"
                    Else
                        MsgBox("Critical program error, unknown Export Type 882122: " & MyLvTextMatrix(lvwA, r, lvwACol))
                        LogMe("Critical program error, unknown Export Type 882122: " & MyLvTextMatrix(lvwA, r, lvwACol), 0)
                        CloseQBIForm(Nothing)
                    End If
                    l_strParam(2, r_intOutCnt) = l_strListID
                    ' The grid row is stored so the results can be written back to the right row.
                    l_strParam(3, r_intOutCnt) = r   ' get grid row #

                    If r_intOutCnt = GetQBMaxRecRead() Or g_intAccountingProgram = 1 Then
                        ValidateASetAndSaveResults(l_strParam, r_intOutCnt, lvwA)
                        r_intOutCnt = 0
                    End If

                End If
            End If
        Next r

        ' Sends the final partial batch that did not reach the batch size.
        If r_intOutCnt > 0 Then
            ValidateASetAndSaveResults(l_strParam, r_intOutCnt, lvwA)
        End If

    End Sub

    Public Sub WaitForDebug()
        ' Added 3/25/08

        Me.cmdDebug.Visible = True
        ' The flag is reset first so an earlier click cannot end the wait at once. The loop
        ' depends on an event that runs during MyDoEvents to set the flag to True.
        m_blnDebugClicked = False
        Me.lvwPick.Visible = True
        Me.fraGUI.Visible = True


        While Not m_blnDebugClicked
            MyDoEvents()
        End While

        Me.cmdDebug.Visible = False
        m_blnDebugClicked = False
        Me.fraGUI.Visible = False
    End Sub

    Public Sub UncheckAndHideUnexportableRows(v_intStartRow As Integer, v_intEndRow As Integer)

        Dim r As Integer

        ' A value of -1 for either bound means the start or end of the whole grid.
        If v_intStartRow = -1 Then v_intStartRow = 0
        If v_intEndRow = -1 Then v_intEndRow = Me.lvwPick.Items.Count - 1

        For r = v_intStartRow To v_intEndRow
            If Me.lvwPick.Items(r).SubItems(1).Text.ToUpper = "N" Then
                ' Make ineligible to export rows uncheckable
                Me.lvwPick.Items(r).Checked = False

                ' StateImageIndex -1 hides the checkbox, so a row marked "N" shows no box to tick.
                Me.lvwPick.Items(r).StateImageIndex = -1

            End If
        Next
    End Sub

    Private Sub lvwPick_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lvwPick.ItemChecked

        ' Running the check on every ItemChecked event undoes any attempt to tick an "N" row.
        Me.UncheckAndHideUnexportableRows(e.Item.Index, e.Item.Index)

    End Sub

    Public Sub WaitForDebugClicked()
        ' Added 3/25/08

        Me.cmdDebug.Visible = True

        m_blnDebugClicked = False

        While Not m_blnDebugClicked
            MyDoEvents()
        End While

        Me.cmdDebug.Visible = False

    End Sub

    Public Sub ReProcessWithNewEditSequence(v_intGridRow As Integer)
        ' Added 3/3/16 after acct realized
        ' Doesn't export anything, just finds new edit sequence
        '  for mods in case edit sequence was changed by selecting
        ' Quickbooks merge
        ' Similar to EditSeqGet, but this deals with 1 xml item
        '   EditSeqGet does a sets worth of lookups
        ' We know the row in the grid and there is an edit sequence that failed
        ' Rebuild that xml with proper edit sequence
        Dim l_strXmlRequestSave As String
        Dim l_strXmlResponseSave As String
        Dim l_strArrayX(5, 1) As String
        Dim l_intSlot As Integer
        Dim l_intPtr1 As Integer
        Dim l_strListID As String
        Dim l_intPtr2 As Integer
        Dim l_strStartToCustModRq As String ' Till beyond "header"
        On Error GoTo ReProcessWithNewEditSequenceX
        ' Only one slot is used, so the count is 1.
        l_strArrayX(0, 0) = "1"
        LogMe("Reprocess out of date edit seq row " & v_intGridRow & " " & MyLvTextMatrix(Me.lvwPick, v_intGridRow, m_QBDispNameCol), 2)
        LogMe("Reprocess out of date edit seq row " & v_intGridRow & " " & MyLvTextMatrix(Me.lvwPick, v_intGridRow, m_QBDispNameCol), 1)
        ' GetQBIDsAndEditSeq and ProcessXmlRequest replace both global strings, so they are saved
        ' here and spliced back together below.
        l_strXmlRequestSave = g_strXmlRequest
        l_strXmlResponseSave = g_strXmlResponse

        l_intSlot = 1
        ' Any other list value leaves the type empty, and then the end tags built from it match
        ' nothing.
        Select Case MyLvTextMatrix(Me.lvwPick, v_intGridRow, m_QBCustVendCol)
            Case "C", "J"
                l_strArrayX(1, l_intSlot) = "Customer"
            Case "V"
                l_strArrayX(1, l_intSlot) = "Vendor"
            Case "E"
                l_strArrayX(1, l_intSlot) = "Employee"
        End Select
        l_strListID = MyLvTextMatrix(Me.lvwPick, v_intGridRow, m_QBListIDCol)


        ' get xml package
        ' mimic r_strParam collection in export contacts
        l_strArrayX(2, l_intSlot) = l_strListID
        GetQBIDsAndEditSeq(l_strArrayX, "")
        ' The old edit sequence is read before it is overwritten, because the Replace on the
        ' request below needs it to find the value to swap.
        Dim l_strSaveEditSeq = Split(Me.lvwPick.Items(v_intGridRow).SubItems(m_QBEditSeqCol).Text, "|")(0)

        ' Only one record was requested, so the first EditSequence in the response is the one for
        ' this record.
        l_intPtr1 = InStr(g_strXmlResponse, "EditSequence>", vbBinaryCompare) + 13
        l_intPtr2 = InStr(l_intPtr1, g_strXmlResponse, "<", vbBinaryCompare)
        Dim l_strNewEditSeq = Mid(g_strXmlResponse, l_intPtr1, l_intPtr2 - l_intPtr1)
        Me.lvwPick.Items(v_intGridRow).SubItems(m_QBEditSeqCol).Text = l_strNewEditSeq

        ' Create mod package and process it
        '   Get up to and including requestID
        '   Get list ID item
        '   Get complete list item up to first import
        l_intPtr1 = InStr(l_strXmlRequestSave, "requestID", vbBinaryCompare)
        ' The header is everything up to the start of the line that holds the first requestID.
        l_intPtr1 = InStrRev(l_strXmlRequestSave, vbLf, l_intPtr1, vbBinaryCompare)
        l_strStartToCustModRq = Microsoft.VisualBasic.Left(l_strXmlRequestSave, l_intPtr1)
        ' The request for this record is found by searching for its ListID, then stepping back to
        ' its requestID, then back to the opening "<" of that element. This depends on the saved
        ' request text using exactly these spellings.
        l_intPtr1 = InStr(l_strXmlRequestSave, "<ListID>" & l_strListID & "<", vbBinaryCompare)
        l_intPtr1 = InStrRev(l_strXmlRequestSave, "requestID =", l_intPtr1, vbBinaryCompare)
        l_intPtr1 = InStrRev(l_strXmlRequestSave, "<", l_intPtr1, vbBinaryCompare)
        Dim l_strEndTagX As String = "</" & l_strArrayX(1, l_intSlot) & "ModRq>"
        l_intPtr2 = InStr(l_intPtr1, l_strXmlRequestSave, l_strEndTagX, vbBinaryCompare) + Len(l_strEndTagX)
        g_strXmlRequest = Mid(l_strXmlRequestSave, l_intPtr1, l_intPtr2 - l_intPtr1)

        ' The search text includes parts of the surrounding tags, so only the EditSequence element
        ' value changes, not other occurrences of the same digits.
        g_strXmlRequest = Replace(g_strXmlRequest, "Sequence>" & l_strSaveEditSeq & "</Edit", "Sequence>" & l_strNewEditSeq & "</Edit")

        '   Plug them all together
        g_strXmlRequest = l_strStartToCustModRq & vbCrLf & g_strXmlRequest & vbCrLf & "</QBXMLMsgsRq>" & vbCrLf & "</QBXML>" & vbCrLf

        g_strXmlRequest = Replace(g_strXmlRequest, "515565", "123456")

        '   Process Xml package
        ProcessXmlRequest()

        '   Get results
        '   Find correct response line
        l_strEndTagX = "<" & l_strArrayX(1, l_intSlot) & "ModRs"

        '   Find beginning of response relating to this request
        l_intPtr1 = InStr(g_strXmlResponse, l_strEndTagX, vbBinaryCompare)
        ' This takes out only this record's ModRs element from the new response, so it can be
        ' spliced into the saved one.
        l_strEndTagX = "</" & l_strArrayX(1, l_intSlot) & "ModRs>"
        l_intPtr2 = InStr(l_intPtr1, g_strXmlResponse, l_strEndTagX, vbBinaryCompare) + Len(l_strEndTagX)
        g_strXmlResponse = Mid(g_strXmlResponse, l_intPtr1, l_intPtr2 - l_intPtr1)

        '   Plug response back into saved response
        l_strEndTagX = "<" & l_strArrayX(1, l_intSlot) & "ModRs"
        ' find list ID after the correct request response
        l_intPtr1 = InStr(l_strXmlResponseSave, "<ListID>" & l_strListID & "<", vbBinaryCompare)

        ' find the beginning and end of the response to the request that was reprocessed
        l_intPtr1 = InStrRev(l_strXmlResponseSave, l_strEndTagX, l_intPtr1, vbBinaryCompare)
        l_strEndTagX = "</" & l_strArrayX(1, l_intSlot) & "ModRs>"
        l_intPtr2 = InStr(l_intPtr1, l_strXmlResponseSave, l_strEndTagX, vbBinaryCompare) + Len(l_strEndTagX)

        ' Merge in the reprocessed response
        g_strXmlResponse = Microsoft.VisualBasic.Left(l_strXmlResponseSave, l_intPtr1 - 1) & g_strXmlResponse & Mid(l_strXmlResponseSave, l_intPtr2)
        '   re set global strings to let more code continue with valid data
        g_strXmlRequest = l_strXmlRequestSave

        ' g_strXmlResponse now holds the whole saved response with only this record's ModRs
        ' replaced, so position-based scans of the set still line up. g_strXmlRequest is back to
        ' the saved full request.
        Exit Sub
ReProcessWithNewEditSequenceX:
        MsgBox("Error in edit sequence reprocessing: " & Err().Description)
        Resume Next
    End Sub

    Public Sub PutContactInfoIntoJobArray(v_intContactID As Integer, ByRef r_strParam(,) As String, v_intAssociateID As Integer)
        Dim l_rs As Object = Nothing
        Dim l_intPtr As Integer, l_intArraySlot As Integer
        Dim l_strCustVendOn As String
        Dim l_lngDefault_pintOffset As Integer
        Dim l_lngAssocIDNextLine As Integer
        Dim l_rsAssoc As Object = Nothing

        l_lngAssocIDNextLine = 0
        Dim l_rsAdj As Object = Nothing


        l_intArraySlot = 1
        l_strCustVendOn = "C"

        GetContactsToExport(v_intContactID.ToString, l_rs, l_rsAdj, False)

        ' Join of contacts and addresses puts 2 values in 1
        On Error GoTo PutContactInfoIntoJobArrayX
        Dim l_intLastRow As Integer
        Dim l_intCol As Integer
        ' l_rs is indexed as (row, column). Only row 0 is read, across UBound + 1 columns.
        l_intLastRow = UBound(l_rs, 2) + 1

        ' The target slot is read from l_rsAdj after its first character is dropped, so "X12" puts
        ' the value in slot 12. A value of zero falls back to the column's own position.
        For l_intCol = 1 To l_intLastRow
            '   Decide which grid row matches the contact - same for all new addresses
5520:       l_lngDefault_pintOffset = Val(Mid(CStr(l_rsAdj(l_intCol - 1, 0)), 2))
5530:       If l_lngDefault_pintOffset = 0 Then l_lngDefault_pintOffset = l_intCol
5540:       r_strParam(l_lngDefault_pintOffset, l_intArraySlot) = CStr(l_rs(0, l_intCol - 1))
        Next l_intCol
        ' Error trapping is turned off after the mapping, so later failures propagate to the
        ' caller.
        On Error GoTo 0
        ' l_strCustVendOn is always "C" here, so l_intPtr is 26. Slot 15 is built from 26 and 27,
        ' slot 16 from 28 and 29, and slot 17 from 30 and 31. The notes step below reads slot 25
        ' before slot 25 is overwritten with the country, so those two steps must keep their
        ' order.
        l_intPtr = IIf(l_strCustVendOn = "J", 35, 26)
        ' Put 1 combined phone number in slots to be sent in export string to QB
        'All B
        r_strParam(15, l_intArraySlot) = FixExportPhoneExt(r_strParam(l_intPtr + 0, l_intArraySlot), r_strParam(l_intPtr + 1, l_intArraySlot))
        'All B
        r_strParam(16, l_intArraySlot) = FixExportPhoneExt(r_strParam(l_intPtr + 2, l_intArraySlot), r_strParam(l_intPtr + 3, l_intArraySlot))
        'All B
        r_strParam(17, l_intArraySlot) = FixExportPhoneExt(r_strParam(l_intPtr + 4, l_intArraySlot), r_strParam(l_intPtr + 5, l_intArraySlot))

        ' Put the co rep's name in 1st line of buff item 1 instead of the contact name on top rep at rep's level
        'All B
        r_strParam(44, l_intArraySlot) = Trim(Replace(r_strParam(44, l_intArraySlot), "</Notes>", " " & r_strParam(25, l_intArraySlot) & "</Notes>"))

        'QBITaxable
        If Val(NullB(r_strParam(22, l_intArraySlot))) > 0 Then
            'All B
            r_strParam(22, l_intArraySlot) = "TAX"
        Else
            'All B
            r_strParam(22, l_intArraySlot) = "NON"
        End If

        If r_strParam(24, l_intArraySlot) = "" And r_strParam(48, l_intArraySlot) = "Add" Then
            'All B
            r_strParam(24, l_intArraySlot) = ""
        End If
        'All B
        r_strParam(25, l_intArraySlot) = Sys.Configuration.Country
        'QB Terms
        r_strParam(35, l_intArraySlot) = ""
        ' sales rep office number
        r_strParam(36, l_intArraySlot) = ""

        ' When ExportContactUpdateName is off, slot 1 is blanked on a Mod, so no name value is
        ' sent for that record.
        If r_strParam(48, l_intArraySlot) = "Mod" And Not GetIniCheckboxBoolean("ExportContactUpdateName", True) Then
            r_strParam(1, l_intArraySlot) = ""
        End If

        ' An associate replaces slots 8 to 14 with associate columns 7 to 13, and slot 21 with
        ' column 20.
        If v_intAssociateID <> 0 Then

            GetContactsToExport(v_intAssociateID.ToString, l_rsAssoc, Nothing, True)

            ' If no associate data comes back, it is not an array, and the contact's own values
            ' are kept.
            If IsArray(l_rsAssoc) Then
                For l_intPtr = 8 To 14
                    'All B
                    r_strParam(l_intPtr, l_intArraySlot) = CStr(l_rsAssoc(0, l_intPtr - 1))
                Next

                ' Terms
                'All B
                r_strParam(21, l_intArraySlot) = CStr(l_rsAssoc(0, 20))
            End If
        End If


        Exit Sub
PutContactInfoIntoJobArrayX:
        MsgBox("Please report error in PCIJ: " & Err().Description)
        ' The break and retry happen only when fnDMATesting is true. Otherwise the sub ends after
        ' the message.
        If fnDMATesting() Then
            Stop
            Resume
        End If
    End Sub

#End Region



End Class
