Imports SKCLNET.WinAPI
Imports CommonDBLayer

Partial Class QBIExportCustomersVendorsForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' r_lngFirstBadRow returns the pick row of the first failed contact, or 0 when none failed.
    ''' </summary>
    Public Function ExportASetAndSaveResults( _
          ByRef r_strParam As String(,), _
          ByVal r_intOutCnt As Short, _
          ByRef r_lngFirstBadRow As Integer) _
          As Short
        ' v317 This function tries to export up to a chunk of 50 Contacts.
        ' If all export OK, returns 1
        ' If some fail, returns 2 or 3
        ' Returns 0 if a serious problem
        Dim rsXML As New DataTable
        Dim intCol As Short
        Dim lngID As Integer
        Dim strListID As String
        Dim intFirstBad As Short
        Dim strIdString As String
        Dim blnRowBad As Boolean
        Dim intParentCol As Integer
        Dim lngParentID As Integer
        Dim intRtn As Short
        On Error GoTo DiaErr1
        ' Cell (0, 0) carries the out count into the export call.
        r_strParam(0, 0) = CStr(r_intOutCnt)
        Call ExportContactsToQB(r_strParam, rsXML, lvwPick, 50, False)


        ' A missing or empty result exits with the default return of 0.
        If rsXML Is Nothing Then
            MsgBox("Zero help needed")
            Exit Function
        End If
        If rsXML.Rows.Count = 0 Then
            MsgBox("Zero help needed")
            Exit Function
        End If
        ' The first cell gives the number of result columns to walk. A value of 0 or less skips
        ' the loop, and the function then returns 1.
        intFirstBad = Val(GetDTValue(rsXML, 0, 0))
        strIdString = "^"
        blnRowBad = False
        r_lngFirstBadRow = 0
        For intCol = 1 To intFirstBad
            lngID = Val(r_strParam(43, intCol)) ' 43 = Row ID
            strListID = GetDTValue(rsXML, "<ListID>", intCol)
            ' 303 get the BADS listview row of this 
            intParentCol = Val(r_strParam(50, intCol)) ' used 67 but no more

            ' Get Contact ID by using m_AssocIDCol:
1134:       lngParentID = Val(MyLvTextMatrix(lvwPick, intParentCol, m_AssocIDCol))
            ' When the row ID equals the grid's associate ID this is a Name row, so the grid's
            ' contact ID is used instead. lngParentID then decides below whether a contact or an
            ' associate is updated.
            If lngID = lngParentID Then
                ' this is a Name row
                lngID = Val(MyLvTextMatrix(lvwPick, intParentCol, m_ContactIDcol))
            End If

            lvwARow = intParentCol
            lvwACol = 0

            ' V386 pre-fix the obsolete EditSequence problem
1137:       If InStr(GetDTValue(rsXML, WhatCol3(rsXML, "<ErrMsg>", False), intCol), "out-of-date") > 15 Then
                ' we have an out-of-date problem -- use Parent column result to parse and re-export
                ReProcessWithNewEditSequence(intParentCol)
                ' RESET to pick up the NEW <LISTIDS>. Don't need the Lists Array just for ListIDs
                ParseXMLQuery3(rsXML, "", False)

                ' Reached only when "out-of-date" starts after position 15 of the error text. The
                ' row was re-exported with a fresh EditSequence and the result was parsed again,
                ' so the ListID is read from the retry, not from the failed attempt.
                strListID = GetDTValue(rsXML, "<ListID>", intCol)
            End If

1155:       If strListID <> "" Then
                ' added v370 to log if we export an inactive Customer
                If GetDTValue(rsXML, "Active>", intCol) = "false" Then
                    ' V383 invert -- just export it
                    LogMe("You are updating an inactive customer: " & GetDTValue(rsXML, "<Name>", intCol), 7)
                    ' The same message goes to log targets 7 and 0, as with the other log calls
                    ' here.
                    LogMe("You are updating an inactive customer: " & GetDTValue(rsXML, "<Name>", intCol), 0)
                End If
                ' Contacts and associates are counted separately: g_lngImpExpCount and
                ' m_lngAssocExpCount.
                If lngParentID = 0 Then
                    ' update the Contacts table
1158:               Call UpdateContactAfterExport(lngID, strListID, "")
                    g_lngImpExpCount = g_lngImpExpCount + 1
                Else
                    ' it's an Associate
1160:               Call UpdateAssociateAfterExport(lngParentID, strListID)
                    m_lngAssocExpCount = m_lngAssocExpCount + 1
                End If
1163:           strIdString = strIdString & CStr(lngID) & "^" & r_strParam(1, 1) & vbCrLf
                g_lngImpExpProc = g_lngImpExpProc + 1
                lvwPick.Items(lvwARow).Text = "!"
                MyDoEvents()
            Else
                ' export failed. Check if a serious problem?
1170:           blnRowBad = True
                ' Only the first failed row is reported back to the caller.
                If r_lngFirstBadRow = 0 Then
                    r_lngFirstBadRow = intParentCol
                End If

                ' Save the count of attempts on this Contact in the G.Bads grid:
                lvwARow = intParentCol
                ' Column 0 of the pick row holds the failed-attempt count. Val of an empty cell is
                ' 0, so the first failure writes 1. A successful export overwrites the same cell
                ' with "!".
                lvwACol = 0
1174:           lvwPick.Items(lvwARow).SubItems(lvwACol).Text = Val(lvwPick.Items(lvwARow).SubItems(lvwACol).Text) + 1
                MyDoEvents()
                ' The error is logged on the third failure and on every failure after it.
                ' strListID is empty in this branch, so it is reused to build the message.
                If Val(lvwPick.Items(lvwARow).SubItems(lvwACol).Text) >= 3 Then
                    ' That's three tries:
                    strListID = GetDTValue(rsXML, "<ErrMsg>", intCol)
                    DecodeSpecialCharacters(strListID)
                    If InStr(strListID, "already in use") > 0 Then
                        ' v383
                        strListID = strListID & " Perhaps as a Vendor or an Employee -- QB can not have duplicate names, even in different lists"
                    End If
                    strListID = "Export failed for Contact ID: " & lngID & ": " & strListID
                    LogMe(strListID, 7)
                    LogMe(strListID, 0)
                End If

            End If
1177:
        Next
        ' 1.203 If there were no Bad rows.. assume all done with the gBadsForm
        If Not blnRowBad Then
1182:       ExportASetAndSaveResults = 1
            GoTo AllGone
        End If

1200:
        ' Here if there are Bad rows:

        ' V719 prevent negativve value from syntaxing the form:
1210:   If intFirstBad < 0 Then intFirstBad = 0

        LogMe("  There were some export exceptions, " & _
              "correctable if didn't know something already exist in QB: " & _
              "(If none listed, check all configuration settings.)", 2)

1240:   intRtn = FixBadAdds(r_strParam)

1245:   ExportASetAndSaveResults = 3
1250:   If intRtn Then
            ' 2 when FixBadAdds returns nonzero, otherwise 3.
            ExportASetAndSaveResults = 2
        End If

        ' V719 -- return 3 means there was at least one else it would be 2
        ' v324 so reverse the return valus. 2 means we also fixed something
1260:

AllGone:
        Exit Function
' Any runtime error returns 0 and closes the form.
DiaErr1:
        MsgBox("error in export a set " & Err.Number & " " & Erl() & vbCr & ErrorToString())
        Call CloseQBIForm(Me)
        Exit Function
        Resume
    End Function

    ''' <summary>
    ''' Returns how many checked projects were added or modified in QuickBooks. Failed and skipped
    ''' projects are not counted.
    ''' </summary>
    Public Function ExportProjectsOnGridToQB() As Long
        ' outputs: count of projects exported.
        Dim Projs As Arrayset
        Dim param(70, 2) As String ' Save here to pass to ExportContactsToQB():
        Dim ContactXML As New DataTable

        Dim strQBError As String
        Dim lngFieldNum As Integer
        Dim strName As String
        Dim strListId As String
        Dim intCol As Integer
        Dim iRow As Integer
        Dim lngError As Long
        Dim lngE As Long
        Dim fEditSeq As String

        Dim strCode As String
        Dim strCustJob As String
        Dim strSql As String
        Dim strMsg As String
        Dim strOldID As String = ""
        Dim iDestCol As Integer
        Dim fExportNotes As Boolean
        fExportNotes = GetIniCheckboxBoolean("QBI_ExportNotes", False)
        ExportProjectsOnGridToQB = 0
        param(49, 1) = "Customer"


        For iRow = 0 To lvwPickProj.Items.Count - 1
            If lvwPickProj.Items(iRow).Checked Then
                strCode = MyLvTextMatrix(lvwPickProj, iRow, m_ProjCodeCol)
                ' fill in the ContactID array for the selected Section
                GetProjectsToExport(strCode, Projs)
                ' export the corresponding Contact using the proj info we have
                strMsg = "Project " & Projs.Fields("Code").value & _
                " Contact: " & Projs.Fields("ContactID").value & _
                " " & Projs.Fields("DisplayName").value
                strMsg = strMsg & " Contact QB_ListID: {" & NullB(Projs.Fields("ContactListID").value) & "}"
                LogMe(strMsg, 7)
                ' A project is exported only when its contact already has a QuickBooks ListID.
                ' Otherwise it is logged and not counted.
                If NullB(Projs.Fields("ContactListID").value) <> "" Then
                    txtProgress.Text = strMsg
                    MyDoEvents()

                    ' for the Sub Division section:   
                    param(57, 1) = Format$(Val(g_strMaxXMLVersion), "#.0")
                    ' only do this once per contact ID:
                    param(48, 1) = "Add"
                    ' These and the Add above are reset for every project, so a Mod from the
                    ' previous project does not carry over.
                    param(46, 1) = ""
                    param(47, 1) = ""

                    ' Is this Contact already mapped to a QB Association? 
                    ' If so, it can't be added to QB here -- it must be modified in QB

                    If Projs.Fields("ProjListID").value <> "" Then
                        strCustJob = UnReverseCustJob(strCode)
                        ' use the param array for the selected Contact: fetch its EditSequence:
                        fEditSeq = GetListEditSequence("Customer", Projs.Fields("ProjListID").value, strCustJob, strOldID, "")

                        ' With no EditSequence found, the action stays Add.
                        If fEditSeq <> "" Then
                            param(48, 1) = "Mod"
                            param(46, 1) = "<EditSequence>" & fEditSeq & "</EditSequence>"
                            param(47, 1) = "<ListID>" & Projs.Fields("ProjListID").value & "</ListID>"
                        End If
                        ' The ListID found by name replaces the stored one only when no other
                        ' project already uses it. This keeps QBI_ListID values distinct across
                        ' Results_Projects.
                        If strOldID <> "" Then
                            If Not IsListIDUsed("Results_Projects", "QBI_ListID", strOldID) Then
                                param(47, 1) = "<ListID>" & strOldID & "</ListID>"
                                strSql = "Update Results_Projects Set QBI_ListID = " & WinAPIUtilities.SQLString(strOldID)
                                strSql = strSql & " WHERE Code = " & WinAPIUtilities.SQLString(strCode)
                                Program.CommonDB.ExecuteSQL(strSql)
                                LogMe("Reset Project " & strCode & " ListID to " & strOldID, 0)
                                LogMe("Reset Project " & strCode & " ListID to " & strOldID, 7)
                            Else
                                LogMe("Not Resetting Project " & strCode & " ListID because it is in use: " & strOldID, 0)
                                LogMe("Not Resetting Project " & strCode & " ListID because it is in use: " & strOldID, 7)
                            End If
                        End If
                    End If

                    ' This fills param from the contact first. The P##_ fields and the assignments
                    ' below run after it and overwrite any rows they share, so keep this order.
                    Call PutContactInfoIntoJobArray(Projs.Fields("ContactID").value, param, Projs.Fields("AssociateID").value)

                    For lngFieldNum = 1 To Projs.Fields.Count
                        strName = Projs.Fields.item(lngFieldNum).name
                        ' A field named P, two digits and an underscore maps to that param row:
                        ' P19_Name goes to row 19. Non-numeric digits give 0 and are skipped. A
                        ' number above 70 would fall outside param.
                        If Strings.Left(strName, 1) = "P" And Mid$(strName, 4, 1) = "_" Then
                            intCol = Val(Mid$(strName, 2, 2))
                            If intCol > 0 Then
                                param(intCol, 1) = Projs.Fields.item(lngFieldNum).value
                            End If
                        End If
                    Next
                    ' V577
                    If Val(GetIniParam("[QBI]", "ExportContactSalesRep", "0")) = 1 Then
                        param(36, 1) = MyLvTextMatrix(lvwPickProj, iRow, m_SalesRepJobCol)
                    Else
                        param(36, 1) = ""
                    End If
                    If GetIniCheckboxBoolean("QBI_ExportJobTypeAsClass", False) AndAlso _
                         GetIniCheckboxBoolean("QBI_UseProjectTypeMatch", False) Then
                        ' Reads param row 32, so this must run after the contact info and the P##_
                        ' fields are filled.
                        param(70, 1) = JobTypeTextFromListID(param(32, 1))
                    End If
                    ' V272: the Export Action has to be Put after the ContactInfoIntoJobs() array call
                    ' V449 what was causing erasure of the JobTotalBudget -- when it was 0.  The XML does not allow blank for numeric.
                    param(0, 0) = ""
                    strCode = Projs.Fields("Code").value
                    ' Keep only the trimmed text before the first "|", so "1234 | A" becomes
                    ' "1234". The appended "|" means a code without one keeps its whole text.
                    strCode = Trim(Strings.Left(strCode, InStr(strCode & "|", "|") - 1))
                    param(1, 1) = strCode
                    param(34, 1) = Projs.Fields("ContactListID").value
                    param(19, 1) = Projs.Fields("ProjectName").value
                    param(44, 1) = Projs.Fields("Notes").value
                    param(45, 1) = "Ship"
                    param(49, 1) = "Customer"
                    If Not fExportNotes Then param(44, 1) = ""

                    ' Cleared so the "is already in use" test reads only this project's response.
                    g_strXmlResponse = "" 'V632
                    Call ExportContactsToQB(param, ContactXML, lvwPick, -975, False)
                    ' IF WE DID THE ADD...
                    ' ListID ------------------------------------------
                    iDestCol = WhatCol3(ContactXML, "<ListID>", True)
                    strListId = GetDTValue(ContactXML, iDestCol, 1)
                    ' Only a failed Add is retried, and only once, as a Mod of the record
                    ' QuickBooks already holds under the same name.
                    If strListId = "" And param(48, 1) = "Add" Then
                        If InStr(g_strXmlResponse, "is already in use") Then
                            ' IF ADD FAILS BECAUSE THEY ARE ALREADY THERE, THEN DO A MODIFY BY GETTING THE ListID and EditSeq
                            ' then retry:
                            strCustJob = UnReverseCustJob(strCode)
                            ' use the param array for the selected Contact: retn its ListID and EditSequence:
                            fEditSeq = GetListEditSequence("Customer", "", strCustJob, strOldID, "")

                            If fEditSeq <> "" Then
                                param(48, 1) = "Mod"
                                param(46, 1) = "<EditSequence>" & fEditSeq & "</EditSequence>"
                                param(47, 1) = "<ListID>" & strOldID & "</ListID>"
                                Call ExportContactsToQB(param, ContactXML, lvwPick, -975, False)
                                iDestCol = WhatCol3(ContactXML, "<ListID>", True)
                                strListId = GetDTValue(ContactXML, iDestCol, 1)
                            End If
                        End If
                    End If

                    ' ErrorMsg--------------------------------------------------
                    If GetDTValue(ContactXML, 0, 1) = "*LAST*BADS" Then
                        ' error was already logged in ExportContactsToQB
                        ' print the error -----------------------
                        strQBError = ""
                        lngError = InStr(g_strXmlResponse, "statusMessage=")
                        If lngError Then
                            ' Skip the 14 characters of statusMessage= plus the opening quote. If
                            ' the tag starts at 100, the message text starts at 115 and runs up to
                            ' the next quote.
                            lngError = lngError + 15
                            lngE = InStr(CInt(lngError), g_strXmlResponse, """")
                            If lngE >= lngError Then
                                strQBError = Mid$(g_strXmlResponse, lngError, lngE - lngError)
                            End If
                            DecodeSpecialCharacters(strQBError)
                        End If
                        ' V565 consolidate this error msg
                        LogMe("ADD FAILED: " & strMsg & "  " & strQBError, 0)
                        LogMe("ADD FAILED: " & strMsg & "  " & strQBError, 7)
                    Else
                        ' Assume add or mod OK and save converts
                        LogMe(param(48, 1) & " " & strMsg, 7)

                        ' ALternative way to update tables after export; also does the row colors
                        ' Change the Conversion Yes to NO plus put the QB_ListID into table:
                        Call UpdateProjectAfterExport(Projs.Fields("Code").value, strListId)

                        ' Counted only when the first result cell is not the *LAST*BADS failure
                        ' marker. A failed project is neither counted nor updated in the database.
                        ExportProjectsOnGridToQB = ExportProjectsOnGridToQB + 1
                    End If
                Else
                    strMsg = "** Project " & Projs.Fields("Code").value & " was not exported because its contact (ID "
                    strMsg = strMsg & Projs.Fields("ContactID").value & ") has not been exported into QB"
                    LogMe(strMsg, 0)
                    LogMe(strMsg, 7)
                End If
            End If
        Next
    End Function

End Class
