' Holds shared declarations and helpers for the accounting-program link: Win32-layout structures,
' a contact record, and routines that look up tax codes, copy a table row under a new numeric key,
' swap contact and associate data, and pull transaction IDs, edit sequences and line IDs out of
' the last XML response. The helpers read module-level state such as g_intAccountingProgram,
' g_strXmlResponse and g_strXmlRequest, so the request and response code must set those before the
' parsing routines run. fnTaxTableName picks both the tax table and its key column, and callers
' build SQL from both values.
Imports CommonDBLayer

Partial Module QBIGlobals

    ''' <summary>
    ''' Sequential layout keeps the fields in declared order, so the structure matches the memory
    ''' layout that Win32 calls expect.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential)>
    Private Structure FILETIME
        Dim dwLowDateTime As Integer
        Dim dwHighDateTime As Integer
    End Structure
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential)>
    Public Structure POINTAPI
        Dim X As Integer
        Dim Y As Integer
    End Structure
    ''' <summary>
    ''' VBFixedArray(31) declares 32 elements (indexes 0 to 31), but the arrays are only allocated
    ''' when Initialize runs, so call it before reading or passing the name fields.
    ''' </summary>
    Private Structure TIME_ZONE_INFORMATION
        Dim Bias As Integer
        <VBFixedArray(31)> Dim StandardName() As Integer
        Dim StandardDate As SYSTEMTIME
        Dim StandardBias As Integer
        <VBFixedArray(31)> Dim DaylightName() As Integer
        Dim DaylightDate As SYSTEMTIME
        Dim DaylightBias As Integer
        Public Sub Initialize()
            ReDim StandardName(31)
            ReDim DaylightName(31)
        End Sub
    End Structure
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential)>
    Public Structure SYSTEMTIME
        Dim wYear As Integer
        Dim wMonth As Integer
        Dim wDayOfWeek As Integer
        Dim wDay As Integer
        Dim wHour As Integer
        Dim wMinute As Integer
        Dim wSecond As Integer
        Dim wMilliseconds As Integer
    End Structure

    ''' <summary>
    ''' Every field is a String, including CreditLimit, so numeric values travel as text.
    ''' </summary>
    Structure AContact_Type
        Dim Salutation As String
        Dim firstname As String
        Dim MiddleName As String
        Dim lastname As String
        Dim Suffix As String
        Dim Contact As String
        Dim companyname As String
        Dim FullName As String
        Dim Address1 As String
        Dim Address2 As String
        Dim Address3 As String
        Dim City As String
        Dim State As String
        Dim Zip As String
        Dim AltPhone As String
        Dim phone As String
        Dim Fax As String
        Dim CreditLimit As String
        Dim ListID As String
    End Structure


    ''' <summary>
    ''' Looks up the local tax code whose QBI_ListID matches the given ID. fnTaxTableName fills
    ''' v_strKeyField through its ByRef argument, so it must run before the SELECT text is built,
    ''' and the query then returns that key column. Returns Nothing when OpenArraySet reports
    ''' failure.
    ''' </summary>
    Function GetTaxCodeFromQBID(v_strQBID As String) As String
        Dim v_strTaxTableName As String, v_strSQL As String, v_strKeyField As String
        Dim v_rs As Arrayset

        v_strKeyField = ""
        v_strTaxTableName = fnTaxTableName(v_strKeyField)
        v_strSQL = "Select " & v_strKeyField & " from " & v_strTaxTableName
        v_strSQL = v_strSQL & " WHERE QBI_ListID = " & WinAPIUtilities.SQLString(v_strQBID)
        If CommonDB.OpenArraySet(v_strSQL, v_rs) Then Return v_rs.Fields(1).value

        Return Nothing

    End Function

    ''' <summary>
    ''' Duplicates one row of a table under a new integer key with a single INSERT ... SELECT
    ''' statement. The column list is read from the table itself, so the copy follows the current
    ''' schema. Returns the ExecuteSQL result, or False after a SQL error.
    ''' </summary>
    Function CopyARecordNumericKey(v_strTableName As String, v_intCurRecID As Integer, v_intNewRecID As Integer _
            , v_strKeyFieldName As String) As Boolean
        Dim v_strFieldList As String, v_strSQL As String
        Dim v_rs As DataSet
        v_strFieldList = ""
        v_rs = Nothing
        ' Only the column names of this result are used; the row filter has no effect on the
        ' column list.
        v_strSQL = "Select * from " & v_strTableName & " where " & v_strKeyFieldName & " = -1759212"
        CommonDB.OpenDataSet(v_strSQL, v_rs, "hi")
        For Each v_vntItem As Object In v_rs.Tables(0).Columns
            v_strFieldList = v_strFieldList & v_vntItem.ToString & ","
        Next
        ' Drops the trailing comma left by the loop.
        v_strFieldList = Left(v_strFieldList, Len(v_strFieldList) - 1)
        v_strSQL = "Insert into " & v_strTableName & "(" & v_strFieldList & ") " & vbCrLf
        ' Leading comma and upper case let the key column be matched as a whole name regardless of
        ' case. For example, "ID,NAME" becomes ",ID,NAME,", then ",42 as xxxxyy,NAME,", then "42 as
        ' xxxxyy,NAME".
        v_strFieldList = "," & UCase(v_strFieldList) & ","
        v_strFieldList = Replace(v_strFieldList, "," & UCase(v_strKeyFieldName) & ",", "," & v_intNewRecID & " as xxxxyy,")
        ' Removes the leading and trailing commas added for matching. If the key name is not in
        ' the list, Replace changes nothing and the copied row keeps the current key value.
        v_strFieldList = Mid(v_strFieldList, 2, Len(v_strFieldList) - 2)
        v_strSQL = v_strSQL & "Select " & v_strFieldList & vbCrLf
        v_strSQL = v_strSQL & "From " & v_strTableName & " Where " & v_strKeyFieldName & " = " & v_intCurRecID

        ' On error, the SQL is copied to the clipboard and shown with the error text. Resume Next
        ' then continues at Exit Function, so the result stays False.
        On Error GoTo Bad_SQL
        CopyARecordNumericKey = CommonDB.ExecuteSQL(v_strSQL)
        Exit Function
Bad_SQL:
        CopyARecordNumericKey = False
        Clipboard.SetText(v_strSQL)
        MsgBox("Bad SQL: " & Err.Description)
        Resume Next
    End Function
    Function fnDoJobsAsProjects() As Boolean
        ' True only when the ImportJobsAsProjects setting is checked and the accounting program
        ' code is 0.
        fnDoJobsAsProjects = GetIniCheckboxBoolean("ImportJobsAsProjects", False) And g_intAccountingProgram = 0
    End Function
    ''' <summary>
    ''' UK with program 0 uses Lookup_VAT keyed by VATCode; every other combination uses Lookup_Tax
    ''' keyed by Code. The key column is returned through r_strKeyField.
    ''' </summary>
    Function fnTaxTableName(Optional ByRef r_strKeyField As String = "") As String
        If Sys.Configuration.Country = "UK" And g_intAccountingProgram = 0 Then
            fnTaxTableName = "Lookup_VAT"
            r_strKeyField = "VATCode"
        Else
            fnTaxTableName = "Lookup_Tax"
            r_strKeyField = "Code"
        End If
    End Function

    ''' <summary>
    ''' Exchanges name, address, phone and notes data between one contact row and one associate row
    ''' after the user confirms. Both rows are loaded before either update, so the second UPDATE
    ''' writes the associate's pre-swap values, and running the swap twice restores the original
    ''' data.
    ''' </summary>
    Public Sub SwapContactAndAssociateFields(v_lngContactID As Integer, v_lngAssociateID As Integer)
        Dim v_strTS_Array(5, 2) As String, v_strSQL As String, v_strFieldList As String, v_strMessage As String
        Dim v_rsContactInfo As DataSet, v_rsAssocInfo As DataSet, v_rsAddresses As DataSet
        v_strFieldList = ""
        v_rsContactInfo = New DataSet
        v_rsAddresses = New DataSet
        v_rsAssocInfo = New DataSet

        ' Rows 1 to 3 of column 1 supply the table, key column and key value that are substituted
        ' into the shared query template. The same template is reused for the associate with the
        ' other table and key.
        v_strTS_Array(1, 1) = "Results_Contacts"
        v_strTS_Array(2, 1) = "ContactID"
        v_strTS_Array(3, 1) = CStr(v_lngContactID)
        v_strSQL = GetSQLFromFile("Qry_ContactAssociateSwap.txt", v_strTS_Array)
        CommonDB.OpenDataSet(v_strSQL, v_rsContactInfo, "ContactInfo")
        ' The audit fields are stamped on the in-memory rows before the SET lists are built from
        ' them.
        v_rsContactInfo.Tables(0).Rows(0).Item("UpdatedBy") = Security.ProperUserID
        v_rsContactInfo.Tables(0).Rows(0).Item("UpdatedOn") = Now

        v_strTS_Array(1, 1) = "Results_ContactAssociates"
        v_strTS_Array(2, 1) = "AssociateID"
        v_strTS_Array(3, 1) = CStr(v_lngAssociateID)
        v_strSQL = GetSQLFromFile("Qry_ContactAssociateSwap.txt", v_strTS_Array)
        CommonDB.OpenDataSet(v_strSQL, v_rsAssocInfo, "AssocInfo")
        v_rsAssocInfo.Tables(0).Rows(0).Item("UpdatedBy") = Security.ProperUserID
        v_rsAssocInfo.Tables(0).Rows(0).Item("UpdatedOn") = Now

        v_strMessage = "Are you sure you want to swap the name, address, phone and notes fields for Contact "
        v_strMessage = v_strMessage & v_lngContactID & ", " & v_rsContactInfo.Tables(0).Rows(0).Item("DisplayName") & " with Associate "
        v_strMessage = v_strMessage & v_lngAssociateID & ", " & v_rsAssocInfo.Tables(0).Rows(0).Item("DisplayName") & "?" & vbCrLf & vbCrLf
        v_strMessage = v_strMessage & "Note: any links will remain as they were prior to the swap.  Also note that swapping again will "
        v_strMessage = v_strMessage & "return the data to its current state."

        If MsgBox(v_strMessage, vbYesNo, "Swap Contact and Associate data") = vbYes Then
            ' g_strImportWhat is set before the SET lists are built. GetResultsSQLInsertStrings3
            ' fills v_strFieldList from the contact row, which is applied to the associate row,
            ' and the second call does the reverse. Any "Z?" text in the generated SQL is removed
            ' before execution.
            g_strImportWhat = "Customers_ForCASwap"
            GetResultsSQLInsertStrings3(v_rsContactInfo.Tables("ContactInfo"), False, "", "", v_strFieldList, 0, True, "")
            v_strSQL = "Update Results_ContactAssociates set " & v_strFieldList & vbCrLf
            v_strSQL = v_strSQL & " Where AssociateID = " & v_lngAssociateID
            CommonDB.ExecuteSQL(Replace(v_strSQL, "Z?", ""))

            GetResultsSQLInsertStrings3(v_rsAssocInfo.Tables("AssocInfo"), False, "", "", v_strFieldList, 0, True, "")
            v_strSQL = "Update Results_Contacts set " & v_strFieldList & vbCrLf
            v_strSQL = v_strSQL & " Where ContactID = " & v_lngContactID
            CommonDB.ExecuteSQL(Replace(v_strSQL, "Z?", ""))

            MsgBox("Swap completed.  Please refresh your data if needed.")
        Else
            MsgBox("Swap aborted.")
        End If

    End Sub

    ''' <summary>
    ''' Builds a table with one row per transaction of the given type found in g_strXmlResponse,
    ''' holding its transaction ID, its edit sequence and a space-separated list of line ListIDs.
    ''' TransID is the primary key, so a transaction ID that appears twice makes Rows.Add throw a
    ''' ConstraintException.
    ''' </summary>
    Public Function MapTransactionsEditSeqLineIDs(v_strTransType As String) As DataTable
        Dim v_table As New DataTable, v_row As DataRow, v_intStartTokenPos As Integer, v_intEndTokenPos As Integer
        Dim v_strStartTokenID As String, v_strEndTokenID As String
        Dim v_strTransIDTagName As String, v_strEditIDTagName As String
        Dim v_intStartLineTokenPos As Integer, v_intEndLineTokenPos As Integer, v_intLineIDPos As Integer
        Dim v_strLineStartToken As String, v_strLineEndToken As String, v_strLineIDToken As String

        v_table.Columns.Add("TransID", Type.GetType("System.String"))
        v_table.Columns.Add("EditSeq", Type.GetType("System.String"))
        v_table.Columns.Add("LineIDList", Type.GetType("System.String"))

        Dim key(0) As DataColumn
        key(0) = v_table.Columns("TransID")
        v_table.PrimaryKey = key

        ' Only accounting program 1 has token definitions. Any other value shows a message, and
        ' End stops the whole application.
        Select Case g_intAccountingProgram
            Case 1
                v_strStartTokenID = "<" & v_strTransType
                v_strEndTokenID = "</" & v_strTransType
                v_strLineStartToken = "<Line>"
                v_strLineEndToken = "</Line>"
                v_strLineIDToken = "<ListID>"
            Case Else
                MsgBox("Don't know how to map accounting program " & g_intAccountingProgram)
                End
        End Select

        ' The tag names for the transaction ID and edit sequence come from GetACI. Each value is
        ' the text after that tag up to the next '<', searched from the start of the current
        ' transaction.
        v_strTransIDTagName = GetACI("TransIDTag")
        v_strEditIDTagName = GetACI("EditIDTag")
        v_intStartTokenPos = InStr(g_strXmlResponse, v_strStartTokenID)
        Do While v_intStartTokenPos > 0
            v_row = v_table.NewRow

            ' Searching from 5 characters past the opening tag, this finds the closing tag, which
            ' bounds the search for line elements.
            v_intEndTokenPos = InStr(v_intStartTokenPos + 5, g_strXmlResponse, v_strEndTokenID)
            v_row.Item("TransID") = TextBetween(g_strXmlResponse, v_strTransIDTagName, "<", False, v_intStartTokenPos)
            v_row.Item("EditSeq") = TextBetween(g_strXmlResponse, v_strEditIDTagName, "<", False, v_intStartTokenPos)

            v_intStartLineTokenPos = InStr(v_intStartTokenPos, g_strXmlResponse, v_strLineStartToken)
            ' Each <Line> before the transaction's closing tag is checked, and a <ListID> counts
            ' only if it appears before that line's </Line>. For lines with IDs A1 and B2, the
            ' column ends as "A1 B2 " with a trailing space.
            Do While v_intStartLineTokenPos > 0 And v_intStartLineTokenPos < v_intEndTokenPos
                v_intEndLineTokenPos = InStr(v_intStartLineTokenPos, g_strXmlResponse, v_strLineEndToken)
                v_intLineIDPos = InStr(v_intStartLineTokenPos, g_strXmlResponse, v_strLineIDToken)

                If v_intLineIDPos > 0 And v_intLineIDPos < v_intEndLineTokenPos Then
                    v_row.Item("LineIDList") = v_row.Item("LineIDList") & TextBetween(g_strXmlResponse, v_strLineIDToken, "<", False, v_intLineIDPos) & " "
                End If
                v_intStartLineTokenPos = InStr(v_intEndLineTokenPos, g_strXmlResponse, v_strLineStartToken)
            Loop

            v_table.Rows.Add(v_row)
            ' The next search starts at the closing tag, so the scan moves forward one transaction
            ' at a time.
            v_intStartTokenPos = InStr(v_intEndTokenPos, g_strXmlResponse, v_strStartTokenID)
        Loop
        Return v_table
    End Function

    ''' <summary>
    ''' Finds the request XML around an object ID that an error message complains about, which shows
    ''' the request element that used it. Returns an empty string when the message has no "The given
    ''' object ID" text or when the quoted ID is not in g_strXmlRequest.
    ''' </summary>
    Public Function InfoAboutQBIProblem(v_strXmlErr As String) As String
        Dim i As Integer, v_strMessage As String

        InfoAboutQBIProblem = ""
        i = InStr(v_strXmlErr, "The given object ID")
        If i > 0 Then
            v_strMessage = TextBetween(v_strXmlErr, """", """", False, i)
            i = InStr(g_strXmlRequest, ">" & v_strMessage & "<")
            If i > 0 Then
                ' v_intAckPos is the '<' that starts the element's closing tag. Walking back over
                ' four '<' from the match pulls in the enclosing tags: for
                ' "<A><B><C><ListID>X</ListID>" with ID X, the result is "<A><B><C><ListID>X<".
                Dim v_intAckPos As Integer = InStr(i, g_strXmlRequest, "<")
                For j As Integer = 1 To 4
                    i = InStrRev(g_strXmlRequest, "<", i - 1)
                Next
                InfoAboutQBIProblem = Mid(g_strXmlRequest, i, v_intAckPos - i + 1)
            End If
        End If

        ' Line breaks are removed so the fragment reads as one line in a message.
        InfoAboutQBIProblem = Replace(InfoAboutQBIProblem, vbCrLf, "")
    End Function

End Module
