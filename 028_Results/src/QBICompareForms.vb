' Checks Results database records against QuickBooks lists and repairs what it can, writing a text
' report to a file number that the caller has already opened. The project-link check can first
' apply renames from a text file. It then looks up each project through GetListEditSequence,
' classifies the outcome and stores a newly found list ID. The purchase-order check runs
' QBIValidateForm unattended and then lists Results orders that have no QB record. The duplicate
' fix relies on rows being ordered by QBI_ListID, so FixDupAtI can consume one contiguous group at
' a time and hand back the index where the next group starts.
Option Strict Off
Option Explicit On
Imports Infragistics
Imports Infragistics.Win.UltraWinGrid
Imports System.Runtime.InteropServices
Imports ResultsBusinessLogic
Imports ResultsServer.VELRIVIADataObjects
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class QBICompareForm
	Inherits System.Windows.Forms.Form
	
#Region "QBICompareProjectLinks"
	''' <summary>
	''' When v_blnEmptyOnly is True, only projects with no stored list ID are examined. Otherwise,
	''' already-linked projects are re-verified too. Each outcome is written to v_intOutBuf as one
	''' tagged line: NotInQB, Linked, Gone, Correct, LinkOff or ReLink.
	''' </summary>
	Public Sub QBICompareProjectLinks(ByVal v_intOutBuf As Integer, ByVal v_blnEmptyOnly As Boolean)
		Dim rsList As DataSet
        Dim strSQL As String
		Dim strListID As String
		Dim strResName As String
		Dim strQBName As String
		Dim strOpResult As String
		Dim strDispName As String
        Dim intRsCount As Integer
		Dim I As Integer
		Dim strProjCode As String
		Dim lngContactID As Integer
		Dim blnDoUpdate As Boolean
		Dim strMissingMsg As String
		Dim strGoneMsg As String
		Dim strMismatch As String
        Dim hldFNum As Integer
        Dim strHoldCustomerID As String
        Dim strHoldContact As String
        Dim strUnused As String


        ' The rename pass runs only when the file exists, because Dir returns an empty string for
        ' a missing path.
        If Dir("C:\RenameProj.txt") <> "" Then
            PrintLine(v_intOutBuf, "")
            PrintLine(v_intOutBuf, "***================================================***")
            PrintLine(v_intOutBuf, "Project Rename " & Now)
            ' FreeFile supplies an unused file number, so reading the rename file cannot clash
            ' with the report file already open on v_intOutBuf.
            hldFNum = FreeFile()
            ' Each line holds two comma-separated fields, the old and the new project name.
            ' Reading the second field also consumes the line end, so every record is exactly one line.
            FileOpen(hldFNum, "C:\RenameProj.txt", OpenMode.Input)
            Do While Not EOF(hldFNum)
                Input(hldFNum, strHoldCustomerID)
                Input(hldFNum, strHoldContact)
                ' strHoldCustomerID carries the first field of the line and strHoldContact the
                ' second, as the comment above describes.
                Call RenameAProject(strHoldCustomerID, strHoldContact, G_con_intTableProjects, False)
                PrintLine(v_intOutBuf, "From: " & strHoldCustomerID & " :to: " & strHoldContact)

            Loop
            FileClose(hldFNum)
        End If

        PrintLine(v_intOutBuf, "")
        PrintLine(v_intOutBuf, "***================================================***")
        PrintLine(v_intOutBuf, "Validate and Repair Project Links started at " & Now)

        txtProcessing.Text = "Going through Results Projects..."
        MyDoEvents()

        ' The left joins keep projects that have no associate or contact row. Those columns then
        ' come back Null and only enrich the report text.
        strSQL = "Select Results_Projects.ContactID, Results_Projects.Code, Results_Projects.QBI_ListID, "
        strSQL = strSQL & " Results_Projects.UpdatedOn, Results_Projects.AssociateID, "
        strSQL = strSQL & " Results_ContactAssociates.QBI_ListID as AssocListID,Results_ContactAssociates.DisplayName as AssocDisplayName, "
        strSQL = strSQL & " Results_Contacts.ContactType, Results_Contacts.QBI_ListID as ContactListID "
        strSQL = strSQL & " From (Results_Projects"
        strSQL = strSQL & " Left Join Results_ContactAssociates on Results_Projects.AssociateID = Results_ContactAssociates.AssociateID) "
        strSQL = strSQL & " Left Join Results_Contacts on Results_Projects.ContactID = Results_Contacts.ContactID "

        ' Both an empty string and NULL count as unlinked, matching how strResName is tested
        ' below.
        If v_blnEmptyOnly Then
            strSQL = strSQL & " WHERE Results_Projects.QBI_ListID='' or Results_Projects.QBI_ListID is Null"
        End If

        strSQL = strSQL & " Order By Results_Projects.ContactID, Results_Projects.Code"
        ' Only the dataset open is guarded. The handler shows the SQL, copies it to the clipboard
        ' and resumes at the next statement.
        On Error GoTo PROC_ERR
        Program.CommonDB.OpenDataSet(strSQL, rsList, "Proj")
        On Error GoTo 0
        With rsList.Tables(0)
            For I = 0 To .Rows.Count - 1
                With .Rows(I)
                    strProjCode = .Item("Code")
                    strResName = NullB(.Item("QBI_ListID"))
                    ' strQBName is the name expected in QB, derived from the project code by
                    ' UnReverseCustJob. strResName is the list ID currently stored in Results.
                    strQBName = UnReverseCustJob(CStr(.Item("Code")))
                    lngContactID = NullZ(.Item("ContactID"))
                    ' A write is assumed until a branch below clears the flag. The flag is reset
                    ' per row, so one row's outcome never leaks into the next.
                    blnDoUpdate = True
                    strMismatch = ""
                    txtProcessing.Text = strProjCode & " for contact " & CStr(lngContactID)
                    MyDoEvents()
                    ' Unlinked project: look it up in QB by its derived name. If the lookup finds
                    ' a list ID, that ID is written back (Linked). If not, nothing is written.
                    If strResName = "" Then
                        strOpResult = GetListEditSequence("Customer", "hahanoway", strQBName, strListID, "")
                        If strListID = "" Then
                            strMissingMsg = "NotInQB: " & strProjCode & " : for contact " & CStr(lngContactID) & " (" & .Item("ContactType") & " " & .Item("ContactListID") & ") is not in QB, " &
                            "last updated " & Format(.Item("UpdatedOn"), "d")
                            blnDoUpdate = False

                            ' When the project is missing but its associate has a list ID, the
                            ' associate is looked up as well. Any mismatch text it returns is
                            ' spliced into the NotInQB message in place of the plain phrase.
                            If NullB(.Item("AssocListID")) <> "" Then
                                strOpResult = GetListEditSequence("Customer", .Item("AssocListID"), .Item("AssocDisplayName"), strListID, strMismatch)
                                If strMismatch <> "" Then
                                    strMissingMsg = Replace(strMissingMsg, " not in QB,", " not in QB but Assoc is: " & strMismatch & " : ")
                                End If
                            End If
                            PrintLine(v_intOutBuf, strMissingMsg)
                        Else
                            PrintLine(v_intOutBuf, "Linked : " & strProjCode & " for contact " & CStr(lngContactID) & " was located and linked to QB, last updated " & .Item("UpdatedOn"))
                        End If

                    Else
                        ' Linked project: look it up with the stored list ID and the expected
                        ' name. An empty operation result is treated as the record no longer
                        ' existing in QB.
                        strOpResult = GetListEditSequence("Customer", strResName, strQBName, strListID, strDispName)
                        If strOpResult = "" Then 'gone!
                            strGoneMsg = "Gone   : " & strProjCode & " for contact " & CStr(lngContactID) & " was linked but is now not in QB, " &
                            "last updated " & .Item("UpdatedOn")
                            PrintLine(v_intOutBuf, strGoneMsg)
                        Else
                            ' An empty returned ID, or one equal to the stored ID, means the link
                            ' still stands. Only the display name is then compared,
                            ' case-insensitively, so for example "Kitchen" and "KITCHEN" report
                            ' Correct. Either way nothing is written. A different returned ID is
                            ' reported as ReLink and stored.
                            If (strListID = "") Or (strListID = strResName) Then
                                If strDispName.ToLower = strQBName.ToLower Then
                                    PrintLine(v_intOutBuf, "Correct: " & strProjCode & " for contact " & CStr(lngContactID) & " was linked correctly QB")
                                Else
                                    PrintLine(v_intOutBuf, "LinkOff: " & strProjCode & " for contact " & CStr(lngContactID) & " was linked but names do not match: " & strQBName & " -> " & strDispName)
                                End If
                                blnDoUpdate = False
                            Else
                                PrintLine(v_intOutBuf, "ReLink : " & strProjCode & " for contact " & CStr(lngContactID) & " was re-linked to QB, last updated " & .Item("UpdatedOn"))
                            End If
                        End If

                    End If

                    If blnDoUpdate Then
                        ' The update is keyed on the project Code and also stamps UpdatedBy and
                        ' UpdatedOn with the current user and time.
                        strSQL = "UPDATE Results_Projects SET "
                        strSQL = strSQL & "QBI_ListID = " & SQLString(strListID) & ","
                        strSQL = strSQL & "UpdatedBy = " & SQLString(Program.Security.ProperUserID) & ", "
                        strSQL = strSQL & "UpdatedOn = " & SQLDate(Program.Sys.DB_Type, Now, Now) & " "
                        strSQL = strSQL & "WHERE Code=" & SQLString(strProjCode)
                        Program.CommonDB.ExecuteSQL(strSQL)
                    End If

                End With
            Next I
        End With
        txtProcessing.Text = "Results Projects Verification completed"
        MyDoEvents()
        PrintLine(v_intOutBuf, "")
        PrintLine(v_intOutBuf, "***================= End of Project Links ===============================***")
        Exit Sub

PROC_ERR:
        MsgBox("error in SQL " & strSQL & vbCrLf & Err.Description)
        Clipboard.SetText(strSQL)
        Resume Next

	End Sub
#End Region

#Region "QBIComparePurchaseOrders"
	''' <summary>
	''' Configures QBIValidateForm for an unattended run over the dtmInvStart to dtmInvEnd range. It
	''' hands over the report file number through m_blnAutoBuff, and identifies the table and
	''' transaction type for purchase orders. After the dialog closes, it appends the orders found
	''' by GetMissingTransactions.
	''' </summary>
	Function QBIComparePurchaseOrders(ByVal r_intOutBuf As Short) As Boolean
		Dim var_delList As Object
		Dim I As Short
		Dim strData As String
		Dim strResList As String
		Dim strQBList As String
		
		PrintLine(r_intOutBuf, "")
		PrintLine(r_intOutBuf, "***================================================***")
		PrintLine(r_intOutBuf, "Compare QB Purchase Orders to Results Purchase Orders at " & Now)
		
		Dim objValidateForm As QBIValidateForm = New QBIValidateForm
		objValidateForm.m_blnAutoBuff = r_intOutBuf
		objValidateForm.m_blnAutoProcess = True
		objValidateForm.m_dteAutoStart = dtmInvStart.Value
		objValidateForm.m_dteAutoEnd = dtmInvEnd.Value
		objValidateForm.m_strTableName = "Results_PurchaseOrders"
		objValidateForm.m_strTransacType = "PurchaseOrder"
		objValidateForm.m_strTransacDescr = "Purchase Order"
		' Errors raised while the dialog runs are ignored, so the missing-order section is still
		' produced afterwards.
		On Error Resume Next
		objValidateForm.ShowDialog()
		On Error GoTo 0
		objValidateForm.Dispose()
		' var_delList is filled by GetMissingTransactions. The IsArray test skips the section when
		' nothing was returned.
		GetMissingTransactions(var_delList, CDate(dtmInvStart.Text), CDate(dtmInvEnd.Text), "PurchaseOrder")
		If IsArray(var_delList) Then
			PrintLine(r_intOutBuf, "")
			PrintLine(r_intOutBuf, "***================================================***")
			PrintLine(r_intOutBuf, "The following Results Purchase Orders do not have a QB record")
			' The list is two-dimensional: the first index is the order and the second a column.
			' Column 0 leads each line, followed by amount (2), contact ID (1), updated date (3),
			' transaction date (5) and remarks (4).
			For I = 0 To UBound(var_delList)
				strData = var_delList(I, 0) & "  Amount " & var_delList(I, 2) & "  Contact ID " & var_delList(I, 1) & "  updated " & VB6.Format(var_delList(I, 3), "short date")
				strData = strData & "  Transaction Date: " & var_delList(I, 5) & "  Remarks: " & var_delList(I, 4)
				PrintLine(r_intOutBuf, "  " & strData)
			Next I
		End If
		
		PrintLine(r_intOutBuf, "End of PurchaseOrder Comparison Report")
		PrintLine(r_intOutBuf, "")
		txtProcessing.Text = "PurchaseOrder Report Completed"
		Application.DoEvents()
		
		
		PrintLine(r_intOutBuf, "")
		txtProcessing.Text = "PurchaseOrder Report Completed"
		Application.DoEvents()
		
	End Function
#End Region

#Region "Functions to fix Project issues based on what was done to Contacts"
	''' <summary>
	''' Finds projects that share a QBI_ListID with at least one other project, ignoring blank IDs
	''' through the &gt; ' ' test. Each duplicate group is merged into a single project.
	''' </summary>
	Sub QBICompareFixProjectDups(ByVal v_intOutBuf As Integer)
        Dim I As Integer
		Dim strSQL As String
        Dim rsProjDup As DataSet
        strSQL = "SELECT Results_Projects.[QBI_ListID], Results_Projects.[Code], Results_Projects.[UPDATEDON]"
        strSQL = strSQL & " FROM Results_Projects "
        strSQL = strSQL & " WHERE (((Results_Projects.[QBI_ListID]) In (SELECT [QBI_ListID] FROM [Results_Projects] As Tmp GROUP BY [QBI_ListID] HAVING Count(*)>1 ))) and QBI_ListID>' '"
        ' Ordering by QBI_ListID puts every duplicate group into consecutive rows, which FixDupAtI
        ' depends on.
        strSQL = strSQL & " ORDER BY Results_Projects.[QBI_ListID]"
		On Error GoTo PROC_ERR

        Program.CommonDB.OpenDataSet(strSQL, rsProjDup, "Dups")
        On Error GoTo 0
        PrintLine(v_intOutBuf, "")
        PrintLine(v_intOutBuf, "***=============== Project Duplicate ListID Checking =================================***" & Now)
        Dim iDups As Integer, strCrLf As String
        With rsProjDup.Tables(0)
            iDups = .Rows.Count
            PrintLine(v_intOutBuf, "Rows of dups: " & CStr(iDups))
            Do While I <= iDups - 1
                I = FixDupAtI(v_intOutBuf, rsProjDup, I)
            Loop
        End With
        Exit Sub

PROC_ERR:
        ' There is no Resume here, so after the SQL is shown for copying, the sub simply ends.
        If fnVELRIVIATesting() Then
            Clipboard.SetText(strSQL)
        End If
        strCrLf = InputBox("Bad sql: " & Err.Description, , strSQL)
    End Sub

    Function FixDupAtI(v_intOutBuf As Integer, v_dsProjDup As DataSet, ByVal I As Integer) As Integer
        Dim strSQL As String

        Dim strListID As String, strProjCode As String
        Dim strBestProj As String, strBestCon As String
        Dim strNewCode As String


        Dim strTestProj As String, strTestContact As String
        Dim intPos As Short
        Dim blnBadDup As Boolean, intBestPos As Integer = -1

        Dim intIStart As Integer = I, intIStop As Integer

        With v_dsProjDup.Tables(0)
            strListID = .Rows(I).Item("QBI_ListID")
            strProjCode = .Rows(I).Item("Code")
            ' Appending " | " guarantees a match. For "Kitchen | Smith", intPos is 8, the left
            ' part is "Kitchen" and the right part is "Smith". For a code with no separator, the
            ' whole code becomes the left part and the right part is empty.
            intPos = InStr(strProjCode & " | ", " | ")
            strBestCon = Trim(Mid(strProjCode, intPos + 3))
            strBestProj = Trim(Strings.Left(strProjCode, intPos - 1))
            PrintLine(v_intOutBuf, "-- Dup at " & I & " " & strListID & " " & strProjCode & " [" & strBestProj & "] [" & strBestCon & "] --")
            I = I + 1
            ' The scan stops at the first row with a different list ID, or at the end of the
            ' table.
            Do While I <= .Rows.Count - 1
                If .Rows(I).Item("QBI_ListID") <> strListID Then
                    Exit Do
                End If
                strProjCode = .Rows(I).Item("Code")
                intPos = InStr(strProjCode & " | ", " | ")
                ' Here strTestProj holds the right part and strTestContact the left part. They are
                ' therefore compared against strBestCon and strBestProj respectively.
                strTestProj = Trim(Mid(strProjCode, intPos + 3))
                strTestContact = Trim(Strings.Left(strProjCode, intPos - 1))

                PrintLine(v_intOutBuf, "   at " & I & " " & strProjCode & " [" & strBestProj & "] [" & strBestCon & "] --")

                ' An empty right part never conflicts. The first non-empty one is adopted, and a
                ' second, different non-empty one flags the whole group as a bad duplicate, so
                ' nothing is renamed or deleted.
                If strTestProj <> "" Then
                    If strBestCon = "" Then
                        strBestCon = strTestProj
                    ElseIf strBestCon <> strTestProj Then
                        PrintLine(v_intOutBuf, "  == BadDup: Dup to a different contact, cannot process == ")
                        blnBadDup = True
                    End If
                End If
                ' The longest left part wins. On equal length the earlier row's part is kept.
                If Len(strTestContact) > Len(strBestProj) Then strBestProj = strTestContact
                I = I + 1
            Loop
            FixDupAtI = I
            intIStop = I - 1
            If Not blnBadDup Then
                strNewCode = strBestProj & " | " & strBestCon
                PrintLine(v_intOutBuf, "  using: [" & strBestProj & "] | [" & strBestCon & "] " & strNewCode & "  from " & intIStart & " to " & intIStop)
                ' Every row whose code differs from the merged code is renamed with the True flag.
                ' A row already equal to the merged code becomes the keeper, and if several match,
                ' the last one is kept.
                For I = intIStart To intIStop
                    strProjCode = .Rows(I).Item("Code")
                    If strProjCode <> strNewCode Then
                        PrintLine(v_intOutBuf, "  renaming transactions " & I & ": [" & strProjCode & "] | [" & strNewCode & "]")
                        RenameAProject(strProjCode, strNewCode, G_con_intTableProjects, True)
                    Else
                        intBestPos = I
                    End If
                Next I
                ' When no row already carried the merged code, the first row of the group is
                ' renamed with the False flag and kept.
                If intBestPos = -1 Then
                    intBestPos = intIStart
                    strProjCode = .Rows(intBestPos).Item("Code")
                    PrintLine(v_intOutBuf, "  renaming 1st project " & intBestPos & ": [" & strProjCode & "] | [" & strNewCode & "]")
                    RenameAProject(strProjCode, strNewCode, G_con_intTableProjects, False)
                End If
                PrintLine(v_intOutBuf, "  removing all except " & intBestPos)
                ' All other rows of the group are deleted by the codes they had when the dataset
                ' was read.
                For I = intIStart To intIStop
                    If I <> intBestPos Then
                        strProjCode = .Rows(I).Item("Code")
                        strSQL = "delete from Results_Projects where code = " & SQLString(strProjCode)
                        PrintLine(v_intOutBuf, "    removing " & I & " " & strProjCode)
                        Program.CommonDB.ExecuteSQL(strSQL)
                    End If
                Next I
            End If
        End With

    End Function
#End Region

    ''' <summary>
    ''' Passes the clicked button to RenameAllZalbeVioProjectCodes.
    ''' </summary>
    Private Sub cmdZalbeVioProjName_Click(sender As Object, e As EventArgs) Handles cmdZalbeVioProjName.Click
        Call RenameAllZalbeVioProjectCodes(cmdZalbeVioProjName)
    End Sub
End Class
