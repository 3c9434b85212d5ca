' Each helper opens a picker and returns what the user chose. Contacts go through
' SelectLinkedRecord and come back as a number. Groups and products open ContactCategoriesAddForm
' modally, read its SearchSQL, and cut that SQL down to the value list of its IN clause.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Drawing.Printing
Imports Infragistics.Win.UltraWinGrid
Imports Results.ClaimCenterCode
Partial Module SWResults
    Public Function SelectFromContacts() As Integer
        Dim v_clsSW As New TorviLin.clsSW
        Dim v_intNewContactSNo As Integer = 0

        Call SelectLinkedRecord(-987, v_clsSW, 41, "CMD_LINK_CONTACT", "Results_Contacts", True, "", v_intNewContactSNo, "", Nothing, False, "", False)
        ' Returns 0 unless SelectLinkedRecord writes a contact number into it.
        Return v_intNewContactSNo
    End Function
    Public Function SelectFromGroups(ByVal v_blnOnlyOr As Boolean, ByVal v_blnNoAndOr As Boolean, ByVal v_strAddWhat As String) As String
        Dim v_strSQL As String
        Dim v_intPosition As Integer

        Using v_frmCategories As New ContactCategoriesAddForm
            v_frmCategories.AddWhat = v_strAddWhat
            v_frmCategories.Search = True
            v_frmCategories.OnlyOr = v_blnOnlyOr
            v_frmCategories.NoAndOr = v_blnNoAndOr
            v_frmCategories.ShowDialog()
            v_strSQL = v_frmCategories.SearchSQL
        End Using
        ' For this AddWhat value the dialog's full SQL is returned untouched; other callers get
        ' only the IN list.
        If v_strAddWhat <> "StandardGroupSearchFromContactsRENVAREL" Then
            If Len(Trim(v_strSQL)) > 0 Then
                ' Adding 5 skips past " In (" so the slice starts at the first list item; for "x
                ' In ('A'))" the text cut at "))" is "'A'".
                v_intPosition = InStr(UCase(v_strSQL), UCase(" In (")) + 5
                v_strSQL = Mid(v_strSQL, v_intPosition)
                v_intPosition = InStr(v_strSQL, "))")
                v_strSQL = Left(v_strSQL, v_intPosition - 1)
                ' A single item loses its first and last characters, so "'A'" becomes A, while
                ' "'A','B'" keeps its quotes.
                If InStr(v_strSQL, ",") = 0 Then v_strSQL = Mid(v_strSQL, 2, Len(v_strSQL) - 2)
            End If
        End If
        Return v_strSQL
    End Function

    Public Function SelectFromProducts() As String
        Dim v_strSQL As String
        Dim v_intPosition As Integer

        Using v_frmProducts As New ContactCategoriesAddForm
            v_frmProducts.AddWhat = "Invoice"
            v_frmProducts.Search = True
            v_frmProducts.ShowDialog()
            v_strSQL = v_frmProducts.SearchSQL
        End Using
        If Len(Trim(v_strSQL)) > 0 Then
            ' Same IN-list extraction as in SelectFromGroups.
            v_intPosition = InStr(UCase(v_strSQL), UCase(" In (")) + 5
            v_strSQL = Mid(v_strSQL, v_intPosition)
            v_intPosition = InStr(v_strSQL, "))")
            v_strSQL = Left(v_strSQL, v_intPosition - 1)
            If InStr(v_strSQL, ",") = 0 Then v_strSQL = Mid(v_strSQL, 2, Len(v_strSQL) - 2)
        End If
        Return v_strSQL
    End Function
End Module
