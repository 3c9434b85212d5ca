' Copies the class list and the bank account list from QB into the local lookup tables
' Lookup_Class and Lookup_BankAccounts. Each import checks the QB connection, deletes the local
' rows already linked to QB through DeleteLookupsInQB, and fetches the QB records into a DataTable
' whose row 0, column 0 holds the record count. It then inserts one row per record with audit
' columns and stamps the completion date under the [QBI] ini section. ImportClasses calls
' ImportBankAccounts first when the QBI_UseBankAccounts setting or Program.isDORLEDEX is on. It
' also snapshots the linked classes before deleting them, so codes, descriptions and bank links
' can be reconciled after the re-insert. Both functions share the globals g_lngImpExpProc,
' g_lngImpExpCount and g_intDoingWhat.
Partial Module QBIMain
#Region "Import Type Functions"
    ''' <summary>
    ''' Returns False when QB is not connected, when the snapshot query fails or when the removal
    ''' fails, and otherwise True. r_txtDisplay is optional and only receives progress text, and
    ''' v_dteLastImport appears only in the log line.
    ''' </summary>
    Public Function ImportClasses(Optional ByRef r_txtDisplay As TextBox = Nothing, Optional ByVal v_dteLastImport As Date = #12:00:00 AM#) As Boolean

        ' The class import goes on whatever ImportBankAccounts returns. That call also resets
        ' g_lngImpExpProc and g_intDoingWhat, which are set again below.
        If GetIniCheckboxBoolean("QBI_UseBankAccounts", False) Or Program.isDORLEDEX Then
            ImportBankAccounts()
        End If

        ' MyError2 shows a message and resumes at the next statement, so most runtime errors after
        ' this point do not end the function.
        On Error GoTo MyError2

        Dim colCode As Integer
        Dim colFullName As Integer
        Dim colListID As Integer
        Dim colActive As Integer
        Dim strThing As String
        Dim aryAll As CommonDBLayer.Arrayset = Nothing
        Dim aryOne As CommonDBLayer.Arrayset = Nothing
        Dim aryBank As CommonDBLayer.Arrayset = Nothing
        Dim strCode As String
        Dim dtblImport As New DataTable
        Dim strMyStatement As String
        Dim strID As String
        Dim strActive As String
        Dim blnRet As Boolean
        Dim strBadCode As String

        Dim strTmp1 As String

        Dim lngLoop As Integer

        ImportClasses = True
        g_lngImpExpProc = 0
        g_intDoingWhat = 18

        strThing = "Import Classs started by " & Program.Security.ProperUserID & " with last import date " & v_dteLastImport & " on"
        LogMe("", 0)
        LogMe(strThing, 0)
        LogMe(strThing, 1)
        LogMe("", 7)
        LogMe(strThing, 7)
        ' The start message goes to log targets 0, 1 and 7. Per-record lines later go to 400 +
        ' g_intDoingWhat (418 here), and this call passes the negated value, -418.
        LogMe("", -(400 + g_intDoingWhat))

        If Not GetQBVersionCheckConnection("") Then
            strThing = "Not connected to QB properly, not importing classes"
            LogMe(strThing, 0)
            LogMe(strThing, 1)
            LogMe(strThing, 7)
            ImportClasses = False
            Exit Function
        End If

        ' The snapshot includes BankListID only under the same setting that the reconcile loop
        ' checks before reading that field, so the two tests must stay in step.
        If GetIniCheckboxBoolean("QBI_UseBankAccounts", False) Then
            strMyStatement = "SELECT ClassCode, ClassDescription, QBI_ListID, BankListID from Lookup_Class "
        Else
            strMyStatement = "SELECT ClassCode, ClassDescription, QBI_ListID from Lookup_Class "
        End If

        ' Compared as a string against two spaces, an empty QBI_ListID sorts lower and a Null
        ' compares false, so only rows with a real list ID enter the snapshot.
        strMyStatement = strMyStatement & "WHERE QBI_ListID > '  '"
        If Not Program.CommonDB.OpenArraySet(strMyStatement, aryBank) Then
            MsgBox("Failed to read exisiting Class Table: " & Err.Description & vbNewLine _
                  & strMyStatement)
            ImportClasses = False
            Exit Function
        End If

        LogMe("Removing existing Classes known to be in QB", 7)

        'Remove all the codes that are in QB.
        If Not DeleteLookupsInQB("Lookup_Class") Then
            LogMe("Removal failed", 7)
            MsgBox("Failed to remove existing Classes prior to import")
            ImportClasses = False
            Exit Function
        End If

        If Not r_txtDisplay Is Nothing Then
            r_txtDisplay.Text = "Retrieving Classes from QB..."
            MyDoEvents()
        End If

        ' The records are loaded into dtblImport with the data in rows 1 to n and the count in row
        ' 0, column 0, and the loop below reads that count.
        colCode = Get25QBRecs3("Class", "", CDate("02/04/1980"), dtblImport, 1999, "", "", "", "", "ZZZY", "ZZZY", "")
        g_lngImpExpCount = 0

        If Not r_txtDisplay Is Nothing Then
            r_txtDisplay.Text = "Creating Class lookup table..."
            MyDoEvents()
        End If

        colFullName = WhatCol3(dtblImport, "<Name>", False)
        ' When ClassCode5() is true, the name column comes from the tag returned by
        ' GetACI("FullNameTag") instead of <Name>.
        If ClassCode5() Then
            colFullName = WhatCol3(dtblImport, GetACI("FullNameTag"), False)

        End If


        colListID = WhatCol3(dtblImport, "<ListID>", False)


        colActive = WhatCol3(dtblImport, GetACI("ActiveTag"), False)

        ' If column 1 of row 0 holds the marker "*LAST*BADS", the count is overwritten with "0".
        ' The insert loop then runs zero times, but the reconcile and cleanup steps still run.
        If GetDTValue(dtblImport, 1, 0) = "*LAST*BADS" Then
            StoreInDT(0, 0, "0", dtblImport)
        End If

        ' Val turns a non-numeric count into 0, which also skips the loop.
        For lngLoop = 1 To Val(GetDTValue(dtblImport, 0, 0))
            g_lngImpExpProc = g_lngImpExpProc + 1
            strBadCode = GetDTValue(dtblImport, colFullName, lngLoop)
            If Format(Now(), "yyyyMMdd") = "20001104" Then
                MsgBox(lngLoop & ", " & GetDTValue(dtblImport, 0, 0) & ", " & strBadCode)
            End If

            strID = GetDTValue(dtblImport, colListID, lngLoop)
            strActive = GetDTValue(dtblImport, colActive, lngLoop)
            ' Only the exact lower-case "true" maps to Y. "True", an empty cell or a missing
            ' column all give N.
            strActive = IIf(strActive = "true", "Y", "N")

            strThing = strBadCode & " " & strID & vbNewLine
            LogMe(strThing, (400 + g_intDoingWhat))

            ' An empty name ends the whole loop through Exit For. Records after it are not
            ' inserted, and g_lngImpExpProc has already counted the empty one.
            If strBadCode <> "" Then

                strMyStatement = "INSERT INTO Lookup_Class ("
                strMyStatement = strMyStatement & "ClassCode , ClassDescription, IsActive,  "
                strMyStatement = strMyStatement & "QBI_ListID, "
                strMyStatement = strMyStatement & "AddedBy , AddedOn, UpdatedBy, UpdatedOn) VALUES ("

                ' The QB name fills both ClassCode and ClassDescription. The reconcile loop later
                ' writes back any description kept in the snapshot.
                strMyStatement = strMyStatement & SQLString(strBadCode) & "," & SQLString(strBadCode) & ", "

                strMyStatement = strMyStatement & "'" & strActive & "', '" & ApostropheConvert(strID) & "', "
                strMyStatement = strMyStatement & "'" & Program.Security.ProperUserID & "'," & SQLDate(Program.Sys.DB_Type, Now, Now) & ", "
                strMyStatement = strMyStatement & "'" & Program.Security.ProperUserID & "'," & SQLDate(Program.Sys.DB_Type, Now, Now) & ") "

                ' Only this ExecuteSQL runs under MyError. After that handler runs, Resume Next
                ' continues at the next line, which reinstates MyError2.
                On Error GoTo MyError
                blnRet = Program.CommonDB.ExecuteSQL(strMyStatement)

                On Error GoTo MyError2

                If blnRet = False Then
                    LogMe("Insert failed for Class " & strMyStatement, 7)
                    LogMe("Insert failed for Class " & strMyStatement, 0)
                    LogMe("Insert failed for Class " & strMyStatement, 400 + g_intDoingWhat)
                End If

            Else
                LogMe("Attempt to insert empty class code on ", 0)
                LogMe("Attempt to insert empty class code on ", 1)
                LogMe("Attempt to insert empty class code on ", 2)
                If Not g_blnDoingAll Then
                    MsgBox("Please contact Results software.  Tell them what you were doing when an Empty Class problem occurred.  Please re-start QBI.")
                End If
                Exit For
            End If
        Next lngLoop

        ' Each snapshot row is matched to the newly inserted row with the same QBI_ListID. For
        ' example, if the snapshot held code A for list ID X and QB now names X as B, every
        ' transaction coded A is changed to B.
        aryBank.MoveFirst()
        Do Until aryBank.EOF
            strMyStatement = "SELECT ClassCode, ClassDescription, QBI_ListID from Lookup_Class "
            strMyStatement = strMyStatement & "WHERE QBI_ListID = " & SQLString(NullB(aryBank.Fields("QBI_ListID").value))

            ' AndAlso keeps aryAll.EOF from being read when the open fails. A list ID that QB no
            ' longer returns yields no row, so nothing is changed for it.
            If Program.CommonDB.OpenArraySet(strMyStatement, aryAll) AndAlso Not aryAll.EOF Then
                If aryAll.Fields("ClassCode").Value <> aryBank.Fields("ClassCode").Value Then
                    ChangeClassCodeInAllTransactions(aryBank.Fields("ClassCode").Value, aryAll.Fields("ClassCode").Value)
                End If

                ' The new row's description equals its code, so any differing snapshot description
                ' is restored. With the bank setting on, a non-blank snapshot BankListID also
                ' forces the update, so the bank link survives the re-import.
                Dim blnUpdate As Boolean = aryAll.Fields("ClassDescription").value <> aryBank.Fields("ClassDescription").value
                If GetIniCheckboxBoolean("QBI_UseBankAccounts", False) Then
                    blnUpdate = blnUpdate Or (NullB(aryBank.Fields("BankListID").value) <> "")
                End If
                If blnUpdate Then
                    strMyStatement = "Update Lookup_Class set ClassDescription = " & SQLString(aryBank.Fields("ClassDescription").value)
                    If GetIniCheckboxBoolean("QBI_UseBankAccounts", False) Then
                        strMyStatement = strMyStatement & ", BankListID = " & SQLString(aryBank.Fields("BankListID").value)
                    End If
                    strMyStatement = strMyStatement & " WHERE QBI_ListID = " & SQLString(aryBank.Fields("QBI_ListID").value)
                    Program.CommonDB.ExecuteSQL(strMyStatement)
                End If
            End If

            aryBank.MoveNext()

        Loop

        ' Access gets DELETE * FROM and the other database types get DELETE FROM. The same choice
        ' is made inline in both MyError handlers.
        If Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
            strCode = "*"
        Else
            strCode = ""
        End If

        'Delete the rows with no class codes
        strMyStatement = "Delete " & strCode & " from Lookup_Class where "
        ' This removes rows with an empty or Null ClassCode, whether or not they came from this
        ' import.
        strMyStatement = strMyStatement & "ClassCode = '' or ClassCode is Null"

        If Not Program.CommonDB.ExecuteSQL(strMyStatement) Then
            LogMe("Delete SQL failed: " & strMyStatement, 0)
        End If

        If Not r_txtDisplay Is Nothing Then
            r_txtDisplay.Text = "Class Import Completed (" & g_lngImpExpProc & " Class codes imported)"
            MyDoEvents()
        End If
        LogMe("Class Import Completed (" & g_lngImpExpProc & " Class codes imported)" & "  - completed on", 0)
        LogMe("", 0)

        strTmp1 = "QBI_LastClassImportDate"

        ' The date is saved as yyyy/MM/dd under the key named in strTmp1.
        WriteIniParam("[QBI]", strTmp1, Format(Now(), "yyyy/MM/dd"), "")


verysimplereturn:
        ImportClasses = True
        Exit Function

MyError:
        ' On error 5, any row that already has the failing ClassCode is deleted and the same
        ' INSERT is run once more. Any other error only shows the statement and the error text.
        If Err.Number = 5 Then
            strCode = "DELETE " & IIf(Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess, "*", "") & " from Lookup_Class "
            strCode = strCode & "WHERE ClassCode = " & SQLString(strBadCode)
            If Not Program.CommonDB.ExecuteSQL(strCode) Then
                Debug.Assert(False)
            End If

            blnRet = Program.CommonDB.ExecuteSQL(strMyStatement)

        Else
            MsgBox("Unknown error " & Err.Number & " during: " & strMyStatement & vbNewLine & Err.Description)
        End If

        Resume Next

' When fnDMATesting() is true, Stop breaks into the debugger before execution resumes.
MyError2:
        MsgBox("Unexpected IC97 error " & Err.Number & " " & Err.Description)

        If fnDMATesting() Then
            Stop

        End If
        Resume Next


    End Function
    ''' <summary>
    ''' Follows the same sequence as ImportClasses but without a snapshot or reconcile step. A
    ''' record's validity is judged by its ListID, not by its name.
    ''' </summary>
    Public Function ImportBankAccounts(Optional ByRef r_txtDisplay As TextBox = Nothing, Optional ByVal v_dteLastImport As Date = #12:00:00 AM#) As Boolean
        'v2.1.16a 11/25/14 initial.
        On Error GoTo MyError2

        Dim colCode As Short
        Dim colFullName As Short
        Dim colListID As Short
        Dim colActive As Short
        Dim colCurrList As Short
        Dim strThing As String
        Dim strCode As String
        Dim dtblImport As New DataTable
        Dim strMyStatement As String
        Dim strID As String
        Dim strActive As String
        Dim blnRet As Boolean
        Dim strBadName As String

        Dim strTmp1 As String

        Dim lngLoop As Integer

        ImportBankAccounts = True
        g_lngImpExpProc = 0
        g_intDoingWhat = 18

        strThing = "Import Bank Accountss started by " & Program.Security.ProperUserID & " with last import date " & v_dteLastImport & " on"
        LogMe("", 0)
        LogMe(strThing, 0)
        LogMe(strThing, 1)
        LogMe("", 7)
        LogMe(strThing, 7)
        LogMe("", -(400 + g_intDoingWhat))
        If Not GetQBVersionCheckConnection("") Then
            strThing = "Not connected to QB properly, not importing Bank Accounts"
            LogMe(strThing, 0)
            LogMe(strThing, 1)
            LogMe(strThing, 7)
            ImportBankAccounts = False
            Exit Function
        End If

        ''''''''''''''move any old stuff
        LogMe("Removing existing Bank Accounts known to be in QB", 7)
        If Not DeleteLookupsInQB("Lookup_BankAccounts") Then
            LogMe("Removal failed", 7)
            MsgBox("Failed to remove existing Bank Accounts prior to import")
            ImportBankAccounts = False
            Exit Function
        End If

        If Not r_txtDisplay Is Nothing Then
            r_txtDisplay.Text = "Retrieving Bank Accounts from QB..."
            MyDoEvents()
        End If

        ' Only slot (4,1) of the 11 by 2 parameter array is filled. It is passed with the query
        ' file AccountQryByType.txt to select accounts of type Bank.
        Dim aryImportParams(10, 1) As String
        aryImportParams(4, 1) = "Bank"
        GetQBInfo3("AccountQryByType.txt", aryImportParams, dtblImport, False)
        g_lngImpExpCount = 0

        If Not r_txtDisplay Is Nothing Then
            r_txtDisplay.Text = "Creating Bank Account lookup table..."
            MyDoEvents()
        End If

        colFullName = WhatCol3(dtblImport, "<FullName>", False)
        colCode = WhatCol3(dtblImport, "<AccountNumber>", False)
        colListID = WhatCol3(dtblImport, "<ListID>", False)

        colActive = WhatCol3(dtblImport, "<IsActive>", False)

        ' The columns are found by their tag text, so a tag that is absent from the QB response
        ' gives whatever WhatCol3 returns for a missing column.
        colCurrList = WhatCol3(dtblImport, "<CurrencyRef><ListID>", False)
        If GetDTValue(dtblImport, 1, 0) = "*LAST*BADS" Then
            StoreInDT(0, 0, "0", dtblImport)
        End If

        For lngLoop = 1 To Val(GetDTValue(dtblImport, 0, 0))
            g_lngImpExpProc = g_lngImpExpProc + 1
            strBadName = GetDTValue(dtblImport, colFullName, lngLoop)
            strID = GetDTValue(dtblImport, colListID, lngLoop)
            strCode = GetDTValue(dtblImport, colCode, lngLoop)
            strActive = GetDTValue(dtblImport, colActive, lngLoop)

            strActive = IIf(strActive = "true", "Y", "N")

            strThing = strBadName & " " & strID & vbNewLine
            LogMe(strThing, (400 + g_intDoingWhat))

            ' An empty ListID ends the loop through Exit For. A record with a blank name but a
            ' ListID is still inserted.
            If strID <> "" Then
                strMyStatement = "INSERT INTO Lookup_BankAccounts ("
                strMyStatement = strMyStatement & "FullName , AccountNo, "
                strMyStatement = strMyStatement & "IsActive,  QBI_ListID, "
                strMyStatement = strMyStatement & "AddedBy , AddedOn, UpdatedBy, UpdatedOn) VALUES ("

                strMyStatement = strMyStatement & SQLString(strBadName) & "," & SQLString(strCode) & ", "

                strMyStatement = strMyStatement & SQLString(strActive) & ", " & SQLString(strID) & ", "
                strMyStatement = strMyStatement & SQLString(Program.Security.ProperUserID) & "," & SQLDate(Program.Sys.DB_Type, Now, Now) & ", "
                strMyStatement = strMyStatement & SQLString(Program.Security.ProperUserID) & "," & SQLDate(Program.Sys.DB_Type, Now, Now) & ") "

                ' On error 5, MyError deletes the rows with the same FullName and retries the
                ' INSERT once.
                On Error GoTo MyError
                blnRet = Program.CommonDB.ExecuteSQL(strMyStatement)

                On Error GoTo MyError2
                If blnRet = False Then
                    LogMe("Insert failed for BankAccount " & strMyStatement, 7)
                    LogMe("Insert failed for BankAccount " & strMyStatement, 0)
                    LogMe("Insert failed for BankAccount " & strMyStatement, 400 + g_intDoingWhat)
                End If

            Else
                LogMe("Attempt to insert empty BankAccount code on ", 0)
                LogMe("Attempt to insert empty BankAccount code on ", 1)
                LogMe("Attempt to insert empty BankAccount code on ", 2)
                If Not g_blnDoingAll Then
                    MsgBox("Please contact Results software.  Tell them what you were doing when an Empty Bank Name problem occurred. ")
                End If
                Exit For
            End If
        Next lngLoop


        If Not r_txtDisplay Is Nothing Then
            r_txtDisplay.Text = "Bank Account Import Completed (" & g_lngImpExpProc & " Class codes imported)"
            MyDoEvents()
        End If
        LogMe("Bank Account Import Completed (" & g_lngImpExpProc & " Class codes imported)" & "  - completed on", 0)
        LogMe("", 0)

        strTmp1 = "QBI_LastBankAccountImportDate"

        ' The key is QBI_LastBankAccountImportDate, kept separate from the class import date.
        WriteIniParam("[QBI]", strTmp1, Format(Now(), "yyyy/MM/dd"), "")


verysimplereturn:
        ImportBankAccounts = True
        Exit Function

MyError:
        If Err.Number = 5 Then
            strCode = "DELETE " & IIf(Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess, "*", "") & " from Lookup_BankAccounts "
            strCode = strCode & "WHERE FullName = " & SQLString(strBadName)
            If Not Program.CommonDB.ExecuteSQL(strCode) Then
                Debug.Assert(False)
            End If

            blnRet = Program.CommonDB.ExecuteSQL(strMyStatement)

        Else
            MsgBox("Unknown error " & Err.Number & " during: " & strMyStatement & vbNewLine & Err.Description)

        End If

        Resume Next

MyError2:
        ' Unlike the class handler, this one never stops in the debugger. It only reports the
        ' error and resumes.
        MsgBox("Unknown error " & Err.Number & " during Bank Acct Import " & Err.Description)

        Resume Next


    End Function

#End Region

End Module
