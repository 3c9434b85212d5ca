Option Strict Off
Option Explicit On

Imports CommonDBLayer
Imports Legacy.Lookup
Imports Microsoft.VisualBasic.Compatibility
Imports TorviLin

Partial Module SWResults

    Private Sub FillFollowupGrid(sys As ResultsSystem, ByRef r_objSW As clsSW, ByRef r_arrGridData As Object, v_blnGroupBookings As Boolean)
        Dim strSQL As String
        Dim objARS As CommonDBLayer.Arrayset = Nothing

        ' Cleared first, so a failed or empty query returns Nothing rather than rows from an
        ' earlier call.
        r_arrGridData = Nothing

        strSQL = "SELECT RA.ActivityID, RA.Description, RA.ActivityType, RA.Priority, RA.Completed, RA.StartDate, RA.StartTime, RA.DurationTotal" _
                & " FROM Results_Activities RA" _
                & " WHERE RA.Followup_ActivityID = " & r_objSW.Fields("ActivityID").Value & " " _
                & "ORDER BY RA.StartDateTime DESC"
        If CommonDB.OpenArraySet(strSQL, objARS) Then
            'UPGRADE_WARNING: Couldn't resolve default property of object objARS.IsEmptySet(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If Not objARS.IsEmptySet() Then
                With objARS
                    .MoveFirst()
                    Do While Not .EOF
                        'UPGRADE_WARNING: Couldn't resolve default property of object r_arrGridData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        r_arrGridData = AddRow(r_arrGridData, 8)
                        'UPGRADE_WARNING: Couldn't resolve default property of object r_arrGridData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        r_arrGridData(.AbsolutePosition, 0) = .Fields("ActivityID").Value
                        'UPGRADE_WARNING: Couldn't resolve default property of object r_arrGridData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        r_arrGridData(.AbsolutePosition, 1) = .Fields("ActivityID").Value
                        'UPGRADE_WARNING: Couldn't resolve default property of object r_arrGridData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        r_arrGridData(.AbsolutePosition, 2) = .Fields("ActivityType").Value
                        'UPGRADE_WARNING: Couldn't resolve default property of object r_arrGridData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        r_arrGridData(.AbsolutePosition, 3) = .Fields("Description").Value
                        'UPGRADE_WARNING: Couldn't resolve default property of object r_arrGridData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        r_arrGridData(.AbsolutePosition, 4) = .Fields("Priority").Value
                        'UPGRADE_WARNING: Couldn't resolve default property of object r_arrGridData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        r_arrGridData(.AbsolutePosition, 5) = .Fields("Completed").Value
                        'UPGRADE_WARNING: Couldn't resolve default property of object r_arrGridData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        r_arrGridData(.AbsolutePosition, 6) = VB6.Format(.Fields("StartDate").Value, "Short Date")
                        'UPGRADE_WARNING: Couldn't resolve default property of object r_arrGridData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        r_arrGridData(.AbsolutePosition, 7) = .Fields("StartTime").Value
                        'UPGRADE_WARNING: Couldn't resolve default property of object r_arrGridData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        r_arrGridData(.AbsolutePosition, 8) = .Fields("Durationtotal").Value

                        .MoveNext()
                    Loop
                End With
            End If
        End If
    End Sub

    Private Sub FillProjectContactsGrid(sys As ResultsSystem, ByRef r_objSW As clsSW, ByRef r_arrGridData As Object, v_blnGroupBookings As Boolean)
        Dim strSQL As String
        Dim objARS As CommonDBLayer.Arrayset = Nothing

        r_arrGridData = Nothing

        ' DISTINCT is needed because the join yields one row per activity. A contact with several
        ' activities in the project would otherwise be listed once for each.
        strSQL = "SELECT DISTINCT Results_Contacts.ContactID, Results_Contacts.DisplayName," _
                & " Results_Contacts.AddressLine1, Results_Contacts.City, Results_Contacts.State, Results_Contacts.AllPhoneNumbers" _
                & " FROM Results_Contacts" _
                & " INNER JOIN Results_Activities ON Results_Contacts.ContactID = Results_Activities.ContactID" _
                & " WHERE Results_Activities.CategoryCode = " & WinAPIUtilities.SQLString(r_objSW.Fields("Code").Value) & " ORDER BY Results_Contacts.DisplayName"
        If CommonDB.OpenArraySet(strSQL, objARS) Then
            'UPGRADE_WARNING: Couldn't resolve default property of object objARS.IsEmptySet(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If Not objARS.IsEmptySet() Then
                With objARS
                    .MoveFirst()
                    Do While Not .EOF
                        'UPGRADE_WARNING: Couldn't resolve default property of object r_arrGridData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        r_arrGridData = AddRow(r_arrGridData, 6)
                        'UPGRADE_WARNING: Couldn't resolve default property of object r_arrGridData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        r_arrGridData(.AbsolutePosition, 0) = .Fields("ContactID").Value
                        'UPGRADE_WARNING: Couldn't resolve default property of object r_arrGridData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        r_arrGridData(.AbsolutePosition, 1) = .Fields("ContactID").Value
                        'UPGRADE_WARNING: Couldn't resolve default property of object r_arrGridData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        r_arrGridData(.AbsolutePosition, 2) = .Fields("DisplayName").Value
                        'UPGRADE_WARNING: Couldn't resolve default property of object r_arrGridData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        r_arrGridData(.AbsolutePosition, 3) = .Fields("AddressLine1").Value
                        'UPGRADE_WARNING: Couldn't resolve default property of object r_arrGridData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        r_arrGridData(.AbsolutePosition, 4) = .Fields("City").Value
                        'UPGRADE_WARNING: Couldn't resolve default property of object r_arrGridData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        r_arrGridData(.AbsolutePosition, 5) = .Fields("State").Value
                        'UPGRADE_WARNING: Couldn't resolve default property of object r_arrGridData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        r_arrGridData(.AbsolutePosition, 6) = .Fields("AllPhoneNumbers").Value

                        .MoveNext()
                    Loop
                End With
            End If
        End If
    End Sub

    Private Sub FillProjectDocumentsGrid(Sys As ResultsSystem, ByRef r_objSW As clsSW, ByRef r_arrGridData As Object, v_blnGroupBookings As Boolean)
        Dim strSQL As String
        Dim objARS As CommonDBLayer.Arrayset = Nothing

        r_arrGridData = Nothing

        ' DISTINCT is needed because the join yields one row per activity. A document linked to several
        ' activities in the project would otherwise appear once per activity.
        strSQL = "SELECT DISTINCT Results_Documents.DocumentID, Results_Documents.DocumentType, Results_Documents.Description, Results_Documents.Owner, Results_Activities.CategoryCode" _
                & " FROM Results_Documents" _
                & " INNER JOIN Results_Activities ON Results_Documents.DocumentID = Results_Activities.DocumentID" _
                & " WHERE Results_Activities.CategoryCode = " & WinAPIUtilities.SQLString(r_objSW.Fields("Code").Value) & " ORDER BY Results_Documents.Description"
        If CommonDB.OpenArraySet(strSQL, objARS) Then
            'UPGRADE_WARNING: Couldn't resolve default property of object objARS.IsEmptySet(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If Not objARS.IsEmptySet() Then
                With objARS
                    .MoveFirst()
                    Do While Not .EOF
                        'UPGRADE_WARNING: Couldn't resolve default property of object r_arrGridData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        r_arrGridData = AddRow(r_arrGridData, 4)
                        'UPGRADE_WARNING: Couldn't resolve default property of object r_arrGridData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        r_arrGridData(.AbsolutePosition, 0) = .Fields("DocumentID").Value
                        'UPGRADE_WARNING: Couldn't resolve default property of object r_arrGridData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        r_arrGridData(.AbsolutePosition, 1) = .Fields("DocumentID").Value
                        'UPGRADE_WARNING: Couldn't resolve default property of object r_arrGridData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        r_arrGridData(.AbsolutePosition, 2) = .Fields("DocumentType").Value
                        'UPGRADE_WARNING: Couldn't resolve default property of object r_arrGridData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        r_arrGridData(.AbsolutePosition, 3) = .Fields("Description").Value
                        'UPGRADE_WARNING: Couldn't resolve default property of object r_arrGridData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        r_arrGridData(.AbsolutePosition, 4) = Trim(.Fields("Owner").Value & "")

                        .MoveNext()
                    Loop
                End With
            End If
        End If
    End Sub

    Public Function FindFileNamed(v_strDir As String, v_strBaseFileName As String, v_strExtension As String) As String
        Dim strFileName, strFilter As String

        ' Without the trailing backslash, the directory and file name would run together in the
        ' Dir pattern.
        If Right(v_strDir, 1) <> "\" Then
            v_strDir = v_strDir & "\"
        End If

        ' First looks for this user's own copy, named base_userID*.ext. For example, dir
        ' "C:\Forms", base "Quote", ext "doc" and user "U1" give the pattern
        ' "C:\Forms\Quote_U1*.doc".
        strFilter = v_strBaseFileName & "_" & Program.Security.ProperUserID
        If Dir(v_strDir & strFilter & "*." & v_strExtension, FileAttribute.Normal) <> "" Then
            strFileName = v_strDir & MaxMatching(v_strDir & strFilter & "*." & v_strExtension)
        Else
            ' Fallback when the user has no copy of their own. The pattern base*.ext also matches
            ' other users' base_ID copies.
            strFileName = v_strDir & v_strBaseFileName & "*." & v_strExtension
            If Dir(strFileName, FileAttribute.Normal) = "" Then
                ' With no match at all, the user is told and "" is returned, so callers must check
                ' for an empty result.
                MsgBox("Missing file named: " & strFileName)
                strFileName = ""
            Else
                strFileName = v_strDir & MaxMatching(v_strDir & v_strBaseFileName & "*." & v_strExtension)
            End If
        End If

        FindFileNamed = strFileName
    End Function


    Private Sub FollowUpActivity(ByRef r_objSW As clsSW, Optional ByVal v_lngActivityID As Integer = 0)
        Dim clsNewDefaults As DefFields = New DefFields()

        ' Using disposes the form once the modal dialog returns.
        Using frmActivity As New SWMainForm
            With frmActivity
                .CommonDB = CommonDB
                .RefCommonDB = RefCommonDB

                ' 999999999 is a sentinel, not a real ID: it opens a new record on the
                ' activity-services table instead of the activities table. It is reset to 0, so it
                ' still gets the follow-up link below.
                If v_lngActivityID = 999999999 Then
                    v_lngActivityID = 0
                    .TableNumber = G_con_intTableActivityServices
                Else
                    .TableNumber = G_con_intTableActivities
                End If

                Call clsNewDefaults.Add("CONTACTID", r_objSW.Fields("ContactID").Value, "")
                Call clsNewDefaults.Add("AssociateID", r_objSW.Fields("AssociateID").Value, "")
                ' -1 also means a new record, but one with no FOLLOWUP_ACTIVITYID default, so it
                ' is not tied to the current activity. Any other value except -1 adds the link.
                If v_lngActivityID = -1 Then
                    v_lngActivityID = 0
                Else
                    Call clsNewDefaults.Add("FOLLOWUP_ACTIVITYID", r_objSW.Fields("ActivityID").Value, "")
                End If
                Call clsNewDefaults.Add("CATEGORYCODE", r_objSW.Fields("CategoryCode").Value, "")

                .NewDefaults = clsNewDefaults

                ' After the resets above, 0 means "create new" and a positive value opens that
                ' existing activity.
                If v_lngActivityID > 0 Then
                    .SysRowID = v_lngActivityID
                Else
                    .Default2New = True
                End If

                ' Limits the form to activities that follow up the current one. This is the same
                ' filter FillFollowupGrid uses.
                .WhereClause = "Results_Activities.Followup_ActivityID=" & r_objSW.Fields("ActivityID").Value
                .Init()
                .ShowDialog()
            End With
        End Using

        ' Set after the dialog closes whether or not anything was saved, so the follow-up data is
        ' always treated as changed.
        r_objSW.Fields("Followup").Changed = True
    End Sub

    Private Sub FollowUpActivityRemove(ByRef r_objSW As clsSW, Optional ByVal v_lngActivityID As Integer = 0)
        Dim i As Integer
        Dim i_strSQL As String

        i = MsgBox("Remove the Follow-Up Activity Link for Activity ID = " & v_lngActivityID & "?", MsgBoxStyle.YesNo, "Results Activities")
        ' Any answer other than Yes leaves the database and the Changed flag untouched.
        If i <> MsgBoxResult.Yes Then Exit Sub

        ' Unlinks by setting the parent to 0 rather than deleting the activity. The row then no
        ' longer matches FillFollowupGrid's Followup_ActivityID filter.
        i_strSQL = "UPDATE Results_Activities SET Followup_ActivityID = 0 WHERE ActivityID = " & v_lngActivityID
        Call CommonDB.ExecuteSQL(i_strSQL)

        r_objSW.Fields("Followup").Changed = True
    End Sub

    Public Function GetContactNameFromRecID(v_lngRecID As Integer, Optional ByVal o_strOtherFields As String = "", Optional ByRef o_arsContactData As Arrayset = Nothing) As String
        Dim arsContact As CommonDBLayer.Arrayset = Nothing
        Dim strSql As String
        Dim blnOk As Boolean

        ' The "ID #: n" default is what comes back when the query fails.
        GetContactNameFromRecID = "ID #: " & v_lngRecID

        ' o_strOtherFields is appended directly after DisplayName, so it must start with a comma,
        ' e.g. ", City, State". DisplayName stays first, and Fields(1) relies on that.
        strSql = "Select DisplayName" & o_strOtherFields & " from Results_Contacts "
        strSql = strSql & " Where ContactID = " & v_lngRecID
        blnOk = CommonDB.OpenArraySet(strSql, arsContact)
        If blnOk Then
            GetContactNameFromRecID = arsContact.Fields(1).Value
            ' The recordset is handed back only on success. On failure o_arsContactData keeps what
            ' the caller passed.
            o_arsContactData = arsContact
        End If

    End Function

    Public Function GetProductDescrFromCode(v_strCode As String, Optional ByVal o_strExtraFields As String = "", Optional ByRef o_arsProd As Arrayset = Nothing) As String
        Dim arsProd As CommonDBLayer.Arrayset = Nothing
        Dim strSql As String
        Dim blnOk As Boolean

        ' If the lookup fails, the code itself is returned as the description.
        GetProductDescrFromCode = v_strCode

        ' o_strExtraFields follows ProductDescription and needs its own leading comma. The code is
        ' quoted by hand, so apostrophes are converted first.
        strSql = "SELECT ProductDescription " & o_strExtraFields & " FROM Results_Products WHERE ProductCode = '" & SWUtilities.ApostropheConvert(v_strCode) & "'"
        blnOk = CommonDB.OpenArraySet(strSql, arsProd)
        ' Unlike the other lookups, the recordset is handed back even when the query fails.
        o_arsProd = arsProd
        If blnOk Then
            GetProductDescrFromCode = arsProd.Fields(1).Value
        End If
    End Function

    Public Function GetProjectNameFromCode(v_strCode As String, ByRef r_strProjAssocName As Object, Optional ByRef r_arsProj As Arrayset = Nothing, Optional ByRef o_strOtherFields As String = "") As String
        Dim arsProj As CommonDBLayer.Arrayset = Nothing
        Dim strSql As String
        Dim blnOk As Boolean

        ' If the lookup fails, the project code is returned as the name.
        GetProjectNameFromCode = v_strCode

        strSql = "SELECT Results_Projects.PROJECTNAME, Results_ContactAssociates.DisplayName, Results_Projects.ContactID, "
        ' o_strOtherFields comes after AssociateID and must begin with a comma. The first four
        ' columns keep their positions.
        strSql = strSql & "Results_Projects.AssociateID " & o_strOtherFields
        strSql = strSql & " FROM Results_Projects"
        ' LEFT JOIN keeps projects with no associate, so Fields(2) can be null.
        strSql = strSql & " LEFT JOIN Results_ContactAssociates ON Results_Projects.ASSOCIATEID = Results_ContactAssociates.AssociateID "
        strSql = strSql & " WHERE Results_Projects.Code = " & WinAPIUtilities.SQLString(v_strCode)
        blnOk = CommonDB.OpenArraySet(strSql, arsProj)
        If blnOk Then
            GetProjectNameFromCode = arsProj.Fields(1).Value
            r_strProjAssocName = arsProj.Fields(2).Value
            r_arsProj = arsProj
        End If
    End Function

End Module
