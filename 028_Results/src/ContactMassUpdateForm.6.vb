' Keeps the form's assignment and purchase-order fields in step: changing or leaving the
' assigned-to box looks up that user's employee contact ID and writes it to the PO vendor box, and
' the find button can set that box from a picked contact instead. Project, assigned-to and PO
' checkbox changes each end with SetPOEnableds, so enabled states follow every edit.
Partial Friend Class ContactMassUpdateForm
    Inherits System.Windows.Forms.Form

    Public Sub SetPOVendorTextbox(ByVal v_strAsgnTo As String)
        Dim l_strSQL As String
        Dim l_rs As CommonDBLayer.Arrayset = Nothing

        l_strSQL = "Select EmployeeContactID from SecUsers where UserID = " & WinAPIUtilities.SQLString(v_strAsgnTo)
        CommonDB.OpenArraySet(l_strSQL, l_rs)
        ' When no arrayset comes back, the vendor box keeps its current text.
        If l_rs IsNot Nothing Then
            txtAPOVendorID.Text = l_rs.Fields("EmployeeContactID").value
        End If
    End Sub

    Private Sub txtAProject_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAProject.TextChanged
        If txtAProject.Text <> "" Then
            lblNeedProjCode.Visible = False
        Else
            ' An emptied box shows the warning label only while m_blnProjAllSame is False.
            lblNeedProjCode.Visible = Not m_blnProjAllSame
        End If
        SetPOEnableds()
    End Sub

    Private Sub cboAAssignedTo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAAssignedTo.Leave
        If cboAAssignedTo.Text <> "" Then
            SetPOVendorTextbox(cboAAssignedTo.Text)
        End If
    End Sub

    Private Sub cboAAssignedTo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAAssignedTo.TextChanged
        If cboAAssignedTo.Text <> "" Then
            lblNeedAsngTo.Visible = False

            SetPOVendorTextbox(cboAAssignedTo.Text)
        Else
            ' As with the project box, an empty value warns only when m_blnAsgnToAllSame is False.
            lblNeedAsngTo.Visible = Not m_blnAsgnToAllSame
        End If
        SetPOEnableds()
    End Sub

    Private Sub cmdAContactFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAContactFind.Click
        Dim l_intResultContactID As Integer
        l_intResultContactID = SWResults.SelectFromContacts()
        ' A zero result leaves the vendor box unchanged.
        If l_intResultContactID <> 0 Then
            txtAPOVendorID.Text = CStr(l_intResultContactID)
        End If
    End Sub

    Private Sub chkPO_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPO.CheckedChanged
        SetPOEnableds()
    End Sub

End Class
