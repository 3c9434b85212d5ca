Imports VB = Microsoft.VisualBasic
Imports CommonDBLayer
Imports VALROTIA_Controls

Module UtilityData

    Public Function RowUnLock(ByVal objSWCommonDB As clsCommonDBLayer,
                ByVal strTableName As String,
                ByVal strLockKey As String) As Boolean

        '----------------------------------------------------------------------------------
        '   Finds the record passed with the records lock key
        '   and then removes the lock.
        '----------------------------------------------------------------------------------
        Dim strSQL As String

        ' Table name and key are trimmed and uppercased exactly as RowLock stores them; otherwise
        ' the DELETE would not match the stored lock row.
        strTableName = Trim(UCase(strTableName))
        strLockKey = Trim(UCase(strLockKey))

        '----------------------------------------------------------------------------------
        ' First build the SQL call to delete the records of lock
        '----------------------------------------------------------------------------------
        strSQL = "DELETE FROM LockTable WHERE TableName = '" & Replace(strTableName, "'", "''") & "'"
        strSQL = strSQL & " AND LockID = '" & ApConv(strLockKey) & "'"

        '----------------------------------------------------------------------------------
        ' Now tell the db layer to execute the sql that deletes records
        '----------------------------------------------------------------------------------
        RowUnLock = objSWCommonDB.ExecuteSQL(strSQL)

    End Function

    Public Function RowLock(ByVal objSWCommonDB As clsCommonDBLayer,
                         ByVal strTableName As String,
                         ByVal strLockKey As String,
                         ByVal strFirstName As String,
                         ByVal strLastName As String,
                         ByVal strStationID As String) As Boolean

        '-------------------------------------------------------------------
        'Used to lock a specific record. If lock fails then false. Otherwise
        'if success, will return true.
        'When you lock a record you give it your first and last name plus
        'the key value and table so you can tell who has which record.
        '-------------------------------------------------------------------

        Dim strSQL As String
        Dim strOpName As String
        Dim RS As Object = Nothing
        Dim strMsg As String

        ' Built before uppercasing so the message shows the key and table as the caller passed
        ' them, only trimmed.
        strMsg = Trim(strLockKey) & " (" & Trim(strTableName) & ")"
        ' The holder is stored as "First Last" and shown back to other users in the lock message.
        strOpName = Trim(strFirstName) & " " & Trim(strLastName)
        ' Keys are stored uppercased, so "abc" and "ABC" in the same table count as one lock.
        strTableName = Trim(UCase(strTableName))
        strLockKey = Trim(UCase(strLockKey))

        On Error GoTo Errorhandler

        '---------------------------------------------------
        'first find out if the record is currently locked.
        '---------------------------------------------------
        strSQL = "SELECT OpName, StaID FROM LockTable WHERE tablename = '" & Replace(strTableName, "'", "''") & "' and lockid = '" & ApConv(strLockKey) & "'"
        ' RS stays Nothing when no lock row exists; otherwise RS(0,0) is OpName and RS(0,1) is
        ' StaID, in SELECT column order.
        If objSWCommonDB.OpenSQL(strSQL, RS, Nothing, False) Then
            '----------------------------------------------------------------------------------------------------------------
            'Now if for some reason the record is not locked then let's enter a your first and last name in the database
            'and return true
            '----------------------------------------------------------------------------------------------------------------
            If IsNothing(RS) Then
                'if not locked then set the lock with this person's name
                strSQL = "INSERT INTO LockTable (TABLENAME, LOCKID, STAID, OpName) VALUES"
                strSQL = strSQL & " ('" & Replace(strTableName, "'", "''") & "', '" & ApConv(strLockKey) & "', '"
                strSQL = strSQL & Replace(strStationID, "'", "''") & "', '" & Replace(strOpName, "'", "''") & "')"
                ' The lock counts as taken only if the insert succeeds; its result becomes the
                ' return value.
                RowLock = objSWCommonDB.ExecuteSQL(strSQL)
                Exit Function
            Else
                '----------------------------------------------------------------------------------------------------------------
                'Otherwise someone already has it locked so return false so that they can't write to it.
                'It will be up to the user to then handle this message.
                '----------------------------------------------------------------------------------------------------------------
                MsgBox("Record " & strMsg & " locked by " & CC(RS(0, 0)) & " at workstation " & CC(RS(0, 1)) & vbCr & "Please Try Again Later...", MsgBoxStyle.Exclamation, "Locking Error")
                RowLock = False
                Exit Function
            End If
        End If

        ' Reached only when OpenSQL returns False; RowLock then returns False with no message.
        Exit Function

' Any runtime error shows its description and returns False, since RowLock is not assigned on that
' path.
Errorhandler:

        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "Error")


    End Function

End Module
