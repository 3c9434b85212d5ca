' Helpers in the SWResults module that read and rewrite Results database rows through
' CommonDB.OpenArraySet and CommonDB.ExecuteSQL, building each SQL statement by string
' concatenation. They turn a linked document record into a file path or inline notes, join contact
' and associate email addresses into a semicolon list, warn when a value is wider than a
' QuickBooks field, read a total weight, and open the Constant Contact form. RenameAProject
' carries a project code rename across every table that stores it as CategoryCode. The only state
' kept between calls is the cached project code length, which RenameAProject fills on first use.
Option Strict Off
Option Explicit On
Imports QBFC11Lib
Imports CommonDBLayer
Imports ResultsBusinessLogic
Imports WinAPIUtilities
Imports PinEditNet
Imports ResultsServer
Imports Telerik.WinControls.UI
Imports LorraTia.Results.Licensing
Imports System.Configuration
Imports LorraTia.Results.Framework.Integrations.FENMEDORMaster
Partial Module SWResults
    'Used to store max lengths for project code
    Private m_intCodeLength As Integer

    ''' <summary>
    ''' Reads one Results_Documents row and turns its Location into a file path or into text placed
    ''' before the notes. The result is True only when the row was found and, if a path was built,
    ''' the file exists. All outputs are cleared first, so a caller sees empty strings on every
    ''' failure path. A non-positive ID shows a message box and returns False without querying.
    ''' </summary>
    Private Function GetLinkedDocumentInfo(ByVal v_intDocumentID As Integer, ByRef R_strLinkedDocName As String, ByRef R_strLinkedDocDesc As String, ByRef R_strLinkedDocNotes As String, Optional ByRef R_strLinkedDocProjCode As String = "") As Boolean
        'RETURNS:    True -> The Document exists and its name and description and notes have been found
        '                    R_strLinkedDocName contains the Directory+Name of the linked Document (if specified)
        Dim l_strSQL As String, l_rs As Arrayset, l_lngCount As Integer, l_blnDBFFound As Boolean, l_strLocation As String
        Dim l_strLocationType As String, l_strPath As String
        l_strPath = ""
        GetLinkedDocumentInfo = False
        R_strLinkedDocName = ""
        R_strLinkedDocDesc = ""
        R_strLinkedDocNotes = ""
        R_strLinkedDocProjCode = ""
        If v_intDocumentID > 0 Then
            l_strSQL = "SELECT Location, LocationType, Description, Notes, CategoryCode " & _
                "FROM Results_Documents WHERE DocumentID = " & v_intDocumentID
            If CommonDB.OpenArraySet(l_strSQL, l_rs) Then
                ' Success is set as soon as the row opens; the missing-file branch below is the
                ' only place that turns it back to False.
                GetLinkedDocumentInfo = True
                l_strLocation = l_rs.Fields("Location").Value
                l_strLocationType = l_rs.Fields("LocationType").Value
                R_strLinkedDocDesc = l_rs.Fields("Description").Value
                R_strLinkedDocProjCode = l_rs.Fields("CategoryCode").Value
                If Len(Trim(l_rs.Fields("Notes").Value)) > 0 Then
                    ' Notes stored with line feeds have them converted to carriage returns; notes
                    ' that are blank after trimming leave the output empty.
                    R_strLinkedDocNotes = Replace(l_rs.Fields("Notes").Value, vbLf, vbCr)
                End If
                If Len(Trim(l_strLocation)) > 0 Then
                    ' Line breaks and tabs are stripped before the path tests, so an embedded
                    ' newline cannot split a path or sit in front of a drive colon.
                    l_strLocation = Replace(l_strLocation, vbLf, "")
                    l_strLocation = Replace(l_strLocation, vbCr, "")
                    l_strLocation = Replace(l_strLocation, vbTab, "")
                    ' A colon (drive letter) or a double backslash (network share) marks the
                    ' stored value as an absolute path, and this takes precedence over
                    ' LocationType. For example "C:\Docs\a.pdf" is used as is even when the type
                    ' is "D".
                    If InStr(1, l_strLocation, ":", vbTextCompare) > 0 Or InStr(1, l_strLocation, "\\", vbTextCompare) > 0 Then 'Full path saved already so look no further
                        l_strPath = Trim(l_strLocation)
                    ElseIf l_strLocationType = "W" Or l_strLocationType = "S" Then
                        'The Document is contained in the Notes field (not as a document or Sage Attachment) so add the notes to the body of the email

                        l_strPath = "" 'so it doesn't try to add this later
                        ' For types W and S the location text is itself the content, so it goes
                        ' above the existing notes with a blank line between, and no file name is
                        ' returned.
                        R_strLinkedDocNotes = Trim(l_strLocation) & vbCrLf & vbCrLf & R_strLinkedDocNotes
                    ElseIf l_strLocationType = "D" Then
                        ' Type D is relative to the attachments directory, and forward slashes
                        ' become backslashes, so "2020/inv.pdf" becomes AttachmentsDirectory &
                        ' "2020\inv.pdf". The directory is concatenated directly, so it must end
                        ' with a separator.
                        l_strPath = Sys.Configuration.AttachmentsDirectory & Replace(LTrim(Trim(l_strLocation)), "/", "\")
                    ElseIf l_strLocationType = "M" Then
                        ' Type M is relative to the documents directory and is appended without
                        ' slash conversion. Any other type leaves the path empty, and the function
                        ' still returns True with no file name.
                        l_strPath = Sys.Configuration.DocumentsDirectory & Trim(l_strLocation)
                    End If
                    If Len(Trim(l_strPath)) > 0 Then
                        ' Dir returns a name only when the path matches an existing file, so an
                        ' empty result means the file is missing.
                        If Len(Trim(Dir(l_strPath))) > 0 Then
                            R_strLinkedDocName = l_strPath
                        Else
                            MsgBox("The file " & l_strPath & " does not exist", vbCritical + vbOKOnly, "File Does Not Exist")
                            GetLinkedDocumentInfo = False
                        End If
                    End If
                End If
            End If
        Else
            MsgBox("No attachment / Document was selected -- please select one and try again.", vbExclamation, "Results")
        End If
    End Function
    Public Function GetEmailAddressForContact(ByVal v_intContacttID As Integer) As String
        'RETURNS:       <String> - the email address or addresses associated with the specified contact
        '               "" if the address is unknown.
        Dim l_strSQL As String, l_rs As Arrayset

        ' Only the Email column is returned, or "" when the ID is not positive (after a message
        ' box) or no row is found.
        GetEmailAddressForContact = ""
        If v_intContacttID > 0 Then
            l_strSQL = "SELECT Email, Email2 FROM Results_Contacts " & _
                "WHERE ContactID = " & v_intContacttID
            If CommonDB.OpenArraySet(l_strSQL, l_rs) Then
                GetEmailAddressForContact = l_rs.Fields("email").Value
            End If
        Else
            MsgBox("No Contact record has been selected -- please select one and try again!", vbExclamation, "Results")
        End If
    End Function
    ''' <summary>
    ''' Compares the trimmed length with the QuickBooks limit and, when it is over, shows a message
    ''' giving the excess. For example, 35 characters against a limit of 31 gives a delta of 4, so
    ''' the function returns True and asks for 4 characters to be removed. A length equal to the
    ''' limit returns False.
    ''' </summary>
    Public Function IsResultsFieldSizeGreaterThanQBMaxSize(v_strFieldName As String, V_strFieldContents As String, V_intQBMaxFieldSize As Integer) As Boolean
        'Used to check if the contents of a field may be too wide for QuickBooks
        'RETURNS: TRUE if the contents of the field is deemed too long -- else FALSE
        Dim l_intFieldSize As Integer, l_intDelta As Integer
        l_intFieldSize = Len(Trim(V_strFieldContents))
        l_intDelta = l_intFieldSize - V_intQBMaxFieldSize
        IsResultsFieldSizeGreaterThanQBMaxSize = l_intDelta > 0
        If IsResultsFieldSizeGreaterThanQBMaxSize Then
            MsgBox("The contents of the '" & v_strFieldName & _
            "' field has " & Trim(l_intDelta) & _
            " characters more than what QuickBooks can store." & vbCrLf & vbCrLf & _
            "To avoid data truncation when this record is Exported to QuickBooks, please reduce the contents of the field by " & _
            Trim(l_intDelta) & " characters before this record can be saved.", _
            vbExclamation, "Field contents are too wide for QuickBooks to Hold.")
        End If
    End Function
    Public Function GetTotalWeight(v_intID As Integer, v_strTable As String, v_strIDFIeld As String) As Double
        Dim l_strSQL As String, l_rs As Arrayset

        ' Reads TotalWeight from whatever table and key column the caller names, and returns -1
        ' when no row matches, so callers can tell a missing record from a zero weight. The table
        ' and field names go into the SQL unquoted, so they must be valid identifiers.
        l_strSQL = "Select TotalWeight from " & v_strTable & " WHERE " & v_strIDFIeld & " = " & v_intID
        CommonDB.OpenArraySet(l_strSQL, l_rs)
        If Not (l_rs.EOF) Then
            GetTotalWeight = l_rs.Fields("TotalWeight").value
        Else
            GetTotalWeight = -1
        End If
    End Function
    Public Sub ConstantContactCampaign()
        Dim l_frmConstantContact As New ConstantContactForm
        ' The form is shown modally, so this call returns only after it closes.
        l_frmConstantContact.ShowDialog()

    End Sub
    ''' <summary>
    ''' Builds a semicolon-separated list from the contact's email and up to two associate emails.
    ''' Associate IDs that are not positive are skipped, and so are addresses already in the list.
    ''' </summary>
    Public Function ContactAndAssociateEMails(ByVal v_intContactID As Integer, v_intAssocID1 As Integer, _
        v_intAssocID2 As Integer) As String
        Dim l_strSQL As String, l_rs As Arrayset, l_rsAssoc As Arrayset, l_strEmailAddr As String

        ContactAndAssociateEMails = ""
        l_strSQL = "SELECT Email FROM Results_Contacts WHERE ContactID = " & v_intContactID
        CommonDB.OpenArraySet(l_strSQL, l_rs)
        If Not l_rs.IsEmptySet Then
            ContactAndAssociateEMails = NullB(l_rs.Fields("email").Value)
        End If
        If ContactAndAssociateEMails <> "" Then
            ' A trailing separator is added here and after each associate, so the next address can
            ' be appended directly; the final one is removed at the end.
            ContactAndAssociateEMails = ContactAndAssociateEMails & ";"
        End If
        If v_intAssocID1 > 0 Then
            l_strSQL = "Select EMail from Results_ContactAssociates where AssociateID = " & v_intAssocID1
            CommonDB.OpenArraySet(l_strSQL, l_rsAssoc)
            If Not l_rsAssoc.IsEmptySet Then
                l_strEmailAddr = NullB(l_rsAssoc.Fields("email").Value)
                If l_strEmailAddr <> "" And InStr(UCase(ContactAndAssociateEMails & " "), l_strEmailAddr.ToUpper) = 0 Then
                    ContactAndAssociateEMails = ContactAndAssociateEMails & l_strEmailAddr & ";"
                End If
            End If
        End If
        If v_intAssocID2 > 0 Then
            l_strSQL = "Select EMail from Results_ContactAssociates where AssociateID = " & v_intAssocID2
            CommonDB.OpenArraySet(l_strSQL, l_rsAssoc)
            If Not l_rsAssoc.IsEmptySet Then
                l_strEmailAddr = NullB(l_rsAssoc.Fields("email").Value)
                If l_strEmailAddr <> "" And InStr(UCase(ContactAndAssociateEMails & " "), l_strEmailAddr.ToUpper) = 0 Then
                    ContactAndAssociateEMails = ContactAndAssociateEMails & l_strEmailAddr & ";"
                End If
            End If
        End If
        If Right(ContactAndAssociateEMails, 1) = ";" Then ContactAndAssociateEMails = Left(ContactAndAssociateEMails, Len(ContactAndAssociateEMails) - 1)

    End Function
    ''' <summary>
    ''' Renames a project code in Results_Projects and in each dependent table below that stores it
    ''' as CategoryCode, stamping every updated row with the current time and user. Returns 1 only
    ''' when another project already holding the new code was deleted, otherwise 0. With
    ''' v_blnJustTransacs True, Results_Projects is left alone and only the dependent tables change.
    ''' </summary>
    Public Function RenameAProject(OriginalValue As String, NewValue As String, _
                                    v_intTableNumber As Integer, Optional v_blnJustTransacs As Boolean = False) As Integer
        Dim l_strSQL As String, l_rs As Arrayset, l_strSQLCommon As String
        ' This shared SET tail is appended to every UPDATE below, so all renamed rows carry the
        ' same audit fields.
        l_strSQLCommon = ", UpdatedOn=" & SQLDate(Sys.DB_Type, Now, Now) & ", UpdatedBy=" & SQLString(Security.ProperUserID) & " "
        Dim l_recDupe As Arrayset 'ticket 5706
        RenameAProject = 0
        ' A blank original or new code exits with 0 before anything is written, and the skip is
        ' logged to both log targets.
        If NullB(OriginalValue) = "" Then
            LogMe("Not renaming blank project to " & NewValue & " at " & Now)
            LogMe("Not renaming blank project to " & NewValue & " at " & Now, 1)
            Exit Function
        End If
        If Len(Trim(NewValue)) = 0 Then
            LogMe("Not renaming project " & OriginalValue & " to a Blank at " & Now)
            LogMe("Not renaming project " & OriginalValue & " to a Blank at " & Now, 1)
            Exit Function
        End If
        'Truncate NewValue (if necessary to prevent an error
        If m_intCodeLength = 0 Then
            Dim vararylngFieldLenghts(1, 2) As String
            vararylngFieldLenghts(1, 1) = "Code"
            ' The Code column width is read once and cached in m_intCodeLength; if it is still
            ' zero, the read is repeated on the next call.
            m_intCodeLength = GetFieldLengths("Results_Projects", vararylngFieldLenghts, 1)
        End If
        If Len(NewValue) > m_intCodeLength Then
            ' A new code longer than the column is cut to fit. If the cut makes it equal to the
            ' original, nothing needs renaming and the function exits with 0. For example, a
            ' 10-character column, original "ABCDEFGHIJ" and new "ABCDEFGHIJK" ends here.
            NewValue = Left(NewValue, m_intCodeLength)
            If NewValue = OriginalValue Then
                Exit Function
            End If
        End If
        LogMe("Renaming project [" & OriginalValue & "] to [" & NewValue & "] at " & Now & "  JT: " & v_blnJustTransacs, 1)

        If Not v_blnJustTransacs Then
            'ticket 5706 -- 'Let's remove the duplicate code from the Results_Projects table
            l_strSQL = "Select Code from Results_Projects where Code=" & SQLString(NewValue) & " AND Code <> " & SQLString(OriginalValue)
            ' A row already holding the new code would collide with the renamed project, so it is
            ' deleted first. The Code <> original condition stops the project itself from being
            ' deleted when the two codes match.
            If CommonDB.OpenArraySet(l_strSQL, l_recDupe) Then
                If Not l_recDupe.EOF Then
                    l_strSQL = "Delete From Results_Projects WHERE Code = " & SQLString(NewValue) & " AND Code <> " & SQLString(OriginalValue)
                    CommonDB.ExecuteSQL(l_strSQL)
                    LogMe("Duplicate project removed: " & NewValue, 1)
                    LogMe("Duplicate project removed: " & NewValue)
                    RenameAProject = 1
                End If
            End If

            ' This runs after the delete, so at most one project row holds the new code once it
            ' finishes.
            l_strSQL = "UPDATE Results_Projects SET Code = " & SQLString(NewValue) & l_strSQLCommon & _
                " WHERE Code = '" & ApostropheConvert(OriginalValue) & "' "
            CommonDB.ExecuteSQL(l_strSQL)
        End If
        ' Each dependent table is matched on the exact old code. The statements run one after
        ' another, and their results are not checked.
        l_strSQL = "UPDATE Results_Activities SET CategoryCode = " & SQLString(NewValue) & l_strSQLCommon & _
            " WHERE CategoryCode = '" & ApostropheConvert(OriginalValue) & "' "
        CommonDB.ExecuteSQL(l_strSQL)

        l_strSQL = "UPDATE RESULTS_ACTIVITIESPRODUCTS SET CategoryCode = " & SQLString(NewValue) & l_strSQLCommon & _
            " WHERE CategoryCode = '" & ApostropheConvert(OriginalValue) & "' "
        CommonDB.ExecuteSQL(l_strSQL)

        l_strSQL = "UPDATE RESULTS_DOCUMENTS SET CategoryCode = " & SQLString(NewValue) & l_strSQLCommon & _
            " WHERE CategoryCode = '" & ApostropheConvert(OriginalValue) & "' "
        CommonDB.ExecuteSQL(l_strSQL)

        l_strSQL = "UPDATE Results_QuotesDetail SET CategoryCode = " & SQLString(NewValue) & l_strSQLCommon & _
            " WHERE CategoryCode = '" & ApostropheConvert(OriginalValue) & "' "
        CommonDB.ExecuteSQL(l_strSQL)

        l_strSQL = "UPDATE Results_Quotes SET CategoryCode = " & SQLString(NewValue) & l_strSQLCommon & _
            " WHERE CategoryCode = '" & ApostropheConvert(OriginalValue) & "' "
        CommonDB.ExecuteSQL(l_strSQL)

        l_strSQL = "UPDATE Results_SalesOrdersDetail SET CategoryCode = " & SQLString(NewValue) & l_strSQLCommon & _
            " WHERE CategoryCode = '" & ApostropheConvert(OriginalValue) & "' "
        CommonDB.ExecuteSQL(l_strSQL)

        l_strSQL = "UPDATE Results_SalesOrders SET CategoryCode = " & SQLString(NewValue) & l_strSQLCommon & _
            " WHERE CategoryCode = '" & ApostropheConvert(OriginalValue) & "' "
        CommonDB.ExecuteSQL(l_strSQL)

        l_strSQL = "UPDATE Results_Orders SET CategoryCode = " & SQLString(NewValue) & l_strSQLCommon & _
            " WHERE CategoryCode = '" & ApostropheConvert(OriginalValue) & "' "
        CommonDB.ExecuteSQL(l_strSQL)

        l_strSQL = "UPDATE Results_OrdersDetail SET CategoryCode = " & SQLString(NewValue) & l_strSQLCommon & _
            " WHERE CategoryCode = '" & ApostropheConvert(OriginalValue) & "' "
        CommonDB.ExecuteSQL(l_strSQL)

        l_strSQL = "UPDATE Results_Payments SET CategoryCode = " & SQLString(NewValue) & l_strSQLCommon & _
            " WHERE CategoryCode = '" & ApostropheConvert(OriginalValue) & "' "
        CommonDB.ExecuteSQL(l_strSQL)

        l_strSQL = "UPDATE Results_Expenses SET CategoryCode = " & SQLString(NewValue) & l_strSQLCommon & _
            " WHERE CategoryCode = '" & ApostropheConvert(OriginalValue) & "' "
        CommonDB.ExecuteSQL(l_strSQL)

        ' Results_ProjectResources is updated only when the caller passes the projects table
        ' number; for any other table number its rows keep the old code.
        If v_intTableNumber = G_con_intTableProjects Then
            l_strSQL = "UPDATE Results_ProjectResources SET CategoryCode = " & SQLString(NewValue) & l_strSQLCommon & _
                " WHERE CategoryCode = '" & ApostropheConvert(OriginalValue) & "' "
            CommonDB.ExecuteSQL(l_strSQL)
        End If

        l_strSQL = "UPDATE Results_Products SET CategoryCode = " & SQLString(NewValue) & l_strSQLCommon & _
            " WHERE CategoryCode = '" & ApostropheConvert(OriginalValue) & "' "
        CommonDB.ExecuteSQL(l_strSQL)

        l_strSQL = "UPDATE Results_PurchaseOrdersDetail SET CategoryCode = " & SQLString(NewValue) & l_strSQLCommon & _
            " WHERE CategoryCode = '" & ApostropheConvert(OriginalValue) & "' "
        CommonDB.ExecuteSQL(l_strSQL)

        l_strSQL = "UPDATE Results_PurchaseOrders SET CategoryCode = " & SQLString(NewValue) & l_strSQLCommon & _
            " WHERE CategoryCode = '" & ApostropheConvert(OriginalValue) & "' "
        CommonDB.ExecuteSQL(l_strSQL)
    End Function

End Module
