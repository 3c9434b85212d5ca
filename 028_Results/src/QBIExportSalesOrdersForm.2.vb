''' <summary>The sales order, quote and purchase order export's request builder (missing from the first commit, written
''' from its callers, as the invoice export's InvoiceExport).</summary>
Partial Friend Class QBIExportSalesOrdersForm
    ''' <summary>Sends each checked grid row to QuickBooks, one request each: a slot row per detail line from the
    ''' export query of v_strWhat (m_strDoWhat: its query is qry_&lt;v_strWhat&gt;sExport; a column named "S12" fills
    ''' slot 12), the header slots 41-48 from the grid (SetSalesOrderAddModParams).</summary>
    Public Sub SalesOrderExport(ByRef lvwA As System.Windows.Forms.ListView, ByVal v_strWhat As String)
        Dim l_blnRepToClass As Boolean = Val(GetIniParam("[QBI]", "QBI_RepToClass", CStr(0))) <> 0
        Dim l_intRow, l_intLine As Integer
        Dim l_vntLines As Object = Nothing
        Dim l_vntCols As Object = Nothing
        Dim l_vntID As Object = Nothing
        Dim l_strIDs As String

        For l_intRow = 0 To lvwA.Items.Count - 1
            If lvwA.Items.Item(l_intRow).Checked Then
                lvwARow = l_intRow
                l_strIDs = lvwA.Items.Item(l_intRow).SubItems(m_SalesOrderIDcol).Text
                txtProgress.Text = ProcDisplay() & l_strIDs
                MyDoEvents()
                l_vntLines = Nothing
                If GetInvoicesToExport(l_strIDs, l_vntLines, l_vntCols, v_strWhat & "s") And IsArray(l_vntLines) Then
                    Dim l_strParam(90, UBound(l_vntLines, 1) + 2) As String
                    l_strParam(0, 0) = CStr(UBound(l_vntLines, 1) + 1)
                    For l_intLine = 1 To UBound(l_vntLines, 1) + 1
                        SetSlotsFromLine(l_strParam, l_intLine, l_vntLines, l_vntCols)
                        Call SetSalesOrderAddModParams(lvwA, CShort(l_intLine), l_vntID, l_strParam, l_blnRepToClass)
                    Next l_intLine
                    If ExportASetAndSaveResultsSO(l_strParam, CShort(UBound(l_vntLines, 1) + 1)) = "*STOP*" Then Exit For
                End If
            End If
        Next l_intRow
        txtProgress.Text = "Finished " & m_strLogWhat & "s: " & g_lngImpExpCount & " exported."
    End Sub
End Class
