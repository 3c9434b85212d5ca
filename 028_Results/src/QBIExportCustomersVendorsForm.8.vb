Partial Friend Class QBIExportCustomersVendorsForm
    Inherits System.Windows.Forms.Form

    Function JobTypeTextFromListID(ByVal v_strListID As String) As String
        ' Convert a JobType Long ListID to the appropriate text string
        On Error GoTo ErrHandler
        Dim strSearch As String
        ' Static keeps the list across calls; an empty result is queried again on every call.
        Static rsJobTypes As New DataTable
        Dim JobTypeQBParams(10, 1) As String        'array of QB type for this report, tells QBGetInfo.GetQBInfo3 what to pull

        JobTypeTextFromListID = ""

        If rsJobTypes.Rows.Count = 0 Then
            JobTypeTextFromListID = ""
            JobTypeQBParams(1, 1) = "JobType"
            ' For example, "13" becomes "13.0".
            JobTypeQBParams(7, 1) = Format(Val(g_strMaxXMLVersion), "#.0")
            Call QBIDataTable.GetQBInfo3("ListQry.Txt", JobTypeQBParams, rsJobTypes, False)
        End If
        ' Doubled quotes keep the Select filter valid.
        strSearch = "[<ListID>] = '" & Replace(v_strListID, "'", "''") & "'"

        Dim drs As DataRow() = rsJobTypes.Select(strSearch)
        ' No match or duplicate matches return "".
        If drs.Length = 1 Then
            JobTypeTextFromListID = CStr(drs(0)("<FullName>"))
        End If

        Exit Function

ErrHandler:
        MsgBox("Please report Error in JobTypeText: " & Err.Description)
        Resume Next

    End Function

End Class
