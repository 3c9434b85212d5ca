''' <summary>The invoice export's request builder (missing from the first commit, written from its callers).</summary>
Partial Friend Class QBIExportInvoicesForm
    ''' <summary>Sends each grid row marked "y" (this pass's invoices or credit memos) to QuickBooks, one request each:
    ''' a slot row per detail line from the export query (a column named "S12" fills slot 12, as the contact export's
    ''' query does), the header slots 41-48 and 57 from the grid (SetInvoiceAddModParams).</summary>
    Public Sub InvoiceExport(ByRef lvwA As System.Windows.Forms.ListView, ByVal v_strWhat As String)
        Dim l_blnRepToClass As Boolean = Val(QBIIni.GetIniParam("[QBI]", "QBI_RepToClass", CStr(0))) <> 0
        Dim l_intRow, l_intLine As Integer
        Dim l_vntLines As Object = Nothing
        Dim l_vntCols As Object = Nothing
        Dim l_vntInvoiceID As Object = Nothing
        Dim l_strIDs As String

        For l_intRow = 0 To lvwA.Items.Count - 1
            If lvwA.Items.Item(l_intRow).Text = "y" Then
                lvwARow = l_intRow
                Me.txtProgress.Text = ProcDisplay() & lvwA.Items.Item(l_intRow).SubItems(m_InvoiceIDcol).Text
                MyDoEvents()
                l_strIDs = lvwA.Items.Item(l_intRow).SubItems(m_InvoiceIDcol).Text
                l_vntLines = Nothing
                If GetInvoicesToExport(l_strIDs, l_vntLines, l_vntCols, v_strWhat) And IsArray(l_vntLines) Then
                    Dim l_strParam(90, UBound(l_vntLines, 1) + 2) As String
                    l_strParam(0, 0) = CStr(UBound(l_vntLines, 1) + 1)
                    For l_intLine = 1 To UBound(l_vntLines, 1) + 1
                        SetSlotsFromLine(l_strParam, l_intLine, l_vntLines, l_vntCols)
                        Call SetInvoiceAddModParams(lvwA, CShort(l_intLine), l_vntInvoiceID, l_strParam, l_blnRepToClass)
                    Next l_intLine
                    Call ExportASetAndSaveResultsInv(l_strParam, CShort(UBound(l_vntLines, 1) + 1))
                End If
            End If
        Next l_intRow
        Me.txtProgress.Text = "Finished " & v_strWhat & "s: " & g_lngImpExpCount & " exported."
    End Sub
End Class
