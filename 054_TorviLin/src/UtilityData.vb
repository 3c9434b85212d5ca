Module UtilityData


    Function RowUnLock(ByVal objSWCommonDB As CommonDBLayer.clsCommonDBLayer, ByVal strTableName As String, ByVal strLockKey As String) As Boolean
        'Purpose: Responsible for unlocking a row on a given Table

        Dim strSQL As String

        ' Uppercase and trim the same way RowLock does, or the DELETE will not match the stored
        ' lock row.
        strTableName = Trim(UCase(strTableName))
        strLockKey = Trim(UCase(strLockKey))
        strSQL = "DELETE FROM LockTable WHERE TableName = '" & Replace(strTableName, "'", "''") & "' AND LockID = '" & ApConv(strLockKey) & "'"

        Return objSWCommonDB.ExecuteSQL(strSQL)

    End Function
    Function RowLock(ByVal objSWCommonDB As CommonDBLayer.clsCommonDBLayer, ByVal strTableName As String, ByVal strLockKey As String, ByVal strFirstName As String, ByVal strLastName As String, ByVal strStationID As String) As Boolean
        'Purpose: Responsible for locking a row on a given Table.
        ' Returns TRUE if row was successfully locked, FALSE otherwise

        Dim strSQL As String
        Dim strLockName As String
        Dim strMessage As String
        Dim strOpName As String
        Dim vntResults As Object = Nothing

        'Formulate the Lock Name for Messages
        strLockName = Trim$(strLockKey) & " (" & Trim$(strTableName) & ")"

        'Form the OpName from its parts
        strOpName = Trim$(strFirstName) & " " & Trim$(strLastName)


        'Format the case of most everything
        strTableName = Trim(UCase(strTableName))
        ' The message name above is built before this step so the user sees the original casing;
        ' only the stored and compared values are uppercased.
        strLockKey = Trim(UCase(strLockKey))

        'NOTE:  Most of the work is done on the LockTable
        ' and the DataTable

        'Get the record from the LockTable
        strSQL = "SELECT OpName, StaID FROM LockTable WHERE tablename = '" & Replace(strTableName, "'", "''") & "' and lockid = '" & ApConv(strLockKey) & "'"

        ' If the query fails, RowLock is never assigned and returns the Boolean default, False,
        ' with no message shown.
        If objSWCommonDB.OpenSQL(strSQL, vntResults, Nothing, False) Then
            'Query Ran - now lets see if there was a match

            If IsNothing(vntResults) Then
                'This means no record matching this lock was found
                ' Go ahead and insert one

                strSQL = "INSERT INTO LockTable (TABLENAME, LOCKID, STAID, OpName) VALUES"
                'Lesson Learned:
                ' We must insert one lock at a time because the correct stationID must
                ' be added to the TriggerList inorder for the trigger to update.
                strSQL = strSQL & " ('" & Replace(strTableName, "'", "''") & "', '" & ApConv(strLockKey) & "', '"
                strSQL = strSQL & Replace(strStationID, "'", "''") & "', '" & Replace(strOpName, "'", "''") & "')"

                RowLock = objSWCommonDB.ExecuteSQL(strSQL)

            Else
                'Record found - this indicates a locking conflict

                strMessage = "Record " & strLockName & " locked by "
                ' Column 0 is OpName and column 1 is StaID, matching the SELECT order; only the
                ' first matching row is reported.
                strMessage = strMessage & CC(vntResults(0, 0)) & " at workstation " & CC(vntResults(0, 1))
                strMessage = strMessage & vbCr & "Please Try Again Later..."
                ' This blocks until the user dismisses it.
                MsgBox(strMessage, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Locking Error")

                RowLock = False

            End If

        End If

    End Function

End Module
