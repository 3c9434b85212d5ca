Imports LorraTia.Results.Framework
Imports Results
Imports Xunit

' The DORLEDEX remittance (receipting) form's jobs, each through 028's own code behind the licence check (Desk.Begin).
Public Class RemittanceFormTests
    <Fact>
    Public Sub A_receipt_is_saved_as_a_payment_with_one_line_per_split_only_once_all_of_it_is_distributed()
        Desk.Begin()
        Program.Security = New ResultsSecurity()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (22011, 22012)")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, FullName, DisplayName) VALUES (22011, 'Dora', 'Dora Donor'), (22012, 'Rex', 'Rex Field')")
        Desk.Sql("DELETE FROM DORLEDEX_SubTypesSplits WHERE SplitType = 'H22R'")
        Desk.Sql("INSERT INTO DORLEDEX_SubTypesSplits (SplitType, SubType, SubTypeDescription, SubTypeDeactivated, SplitID, IndexNo, ProductCode, Percentage, ClassQBI_ListID) VALUES " &
            "('H22R', 'GEN', 'General', 'N', 'H22R1', 1, 'GIFT', 70, 'CQ-22'), ('H22R', 'GEN', 'General', 'N', 'H22R1', 2, 'FEE', 30, 'CQ-23')")
        Desk.Sql("DELETE FROM Lookup_Class WHERE ClassID IN (22, 23)")
        Desk.Sql("INSERT INTO Lookup_Class (ClassID, ClassCode, IsActive, QBI_ListID, BankListID) VALUES (22, 'Field', 'Y', 'CQ-22', 'BK-1'), (23, 'Office', 'Y', 'CQ-23', 'BK-2')")
        Dim pays = Convert.ToInt32(DatabaseHelper.ReadScalar("SELECT COUNT(*) FROM DORLEDEX_Payments WHERE DonorID = 22011", Nothing))

        ' As the menu's receipting command opens it.
        Dim f = New DORLEDEX_Remittance()
        Desk.Run(Sub() f.Show())
        f.txtIDDonor.Text = "22011" : f.txtIDReceipt.Text = "22011"
        f.txtTotAmt.Text = "250" : Desk.Call(f, "txtTotAmt_Leave", Nothing, EventArgs.Empty)
        Dim row = f.ug2.Rows(0)
        ' Contribution line: SR customer, type (its one sub-type fills sub-type, split ID, product, percent, class), party acknowledged, amount.
        Desk.Run(Sub()
                     row.Cells(1).Value = "22012" : row.Cells(3).Value = "H22R" : row.Cells(5).Value = "22011" : f.ug2.ActiveCell = row.Cells(9) : row.Cells(9).Value = "200"
                 End Sub)
        Assert.Equal(Of Object)("H22R1", row.Cells(2).Value)
        Dim save As Func(Of String) = Function()
                                          Desk.Seen.Clear() : Desk.Run(Sub() Desk.Call(f, "cmdSave_Click", Nothing, EventArgs.Empty)) : Return String.Join(" / ", Desk.Seen)
                                      End Function
        Assert.Contains("$50.00 left to distrbute", save())
        Assert.Equal(pays, Convert.ToInt32(DatabaseHelper.ReadScalar("SELECT COUNT(*) FROM DORLEDEX_Payments WHERE DonorID = 22011", Nothing)))

        Desk.Run(Sub()
                     f.ug2.ActiveCell = row.Cells(8) : f.ug2.ActiveCell = row.Cells(9) : row.Cells(9).Value = "250"
                 End Sub)
        Assert.Matches("Entry saved as Remittance ID [0-9]+", save())
        Dim id = Convert.ToInt32(DatabaseHelper.ReadScalar("SELECT MAX(PaymentID) FROM DORLEDEX_Payments WHERE DonorID = 22011", Nothing))
        Assert.Equal(250D, Convert.ToDecimal(DatabaseHelper.ReadScalar("SELECT PaymentTotalAmount FROM DORLEDEX_Payments WHERE PaymentID = " & id, Nothing)))
        Dim lines = DatabaseHelper.ReadScalar("SELECT GROUP_CONCAT(CONCAT_WS('/', ContactID, PartyAckID, ROUND(PaymentAmount, 2), ProductCode, QBI_ClassListID, BankListID, SplitID) ORDER BY PaymentAmount DESC) FROM DORLEDEX_PaymentsDetail WHERE PaymentID = " & id, Nothing)
        Assert.Equal(Of Object)("22012/22011/175.00/GIFT/CQ-22/BK-1/H22R1,22012/22011/75.00/FEE/CQ-23/BK-2/H22R1", lines)
        f.Close() : f.Dispose()
    End Sub

    <Fact>
    Public Sub A_receipt_total_with_a_thousands_separator_keeps_its_value_when_the_total_is_left()
        Desk.Begin()
        Program.Security = New ResultsSecurity()
        Dim f = New DORLEDEX_Remittance()
        Desk.Run(Sub() f.Show())
        f.txtTotAmt.Text = "1,250.00" : Desk.Call(f, "txtTotAmt_Leave", Nothing, EventArgs.Empty)
        Assert.Equal("1,250.00", f.txtTotAmt.Text)
        Assert.Equal("1,250.00", f.txtRemaining.Text)
        f.Close() : f.Dispose()
    End Sub

    <Fact>
    Public Sub A_receipt_donor_id_that_is_not_found_goes_back_to_the_donor_shown()
        Desk.Begin()
        Program.Security = New ResultsSecurity()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (22011, 22019)")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, FullName, DisplayName) VALUES (22011, 'Dora', 'Dora Donor')")
        Dim f = New DORLEDEX_Remittance()
        Desk.Run(Sub() f.Show())
        f.txtIDDonor.Text = "22011" : Desk.Call(f, "txtID_Leave", f.txtIDDonor, EventArgs.Empty)
        Assert.Equal("Dora Donor", f.txtDisplayNameDonor.Text)
        Desk.Seen.Clear()
        Desk.Run(Sub()
                     f.txtIDDonor.Text = "22019" : Desk.Call(f, "txtID_Leave", f.txtIDDonor, EventArgs.Empty)
                 End Sub)
        Assert.Contains("Contact ID 22019 not found", Assert.Single(Desk.Seen))
        Assert.Equal("22011", f.txtIDDonor.Text)
        f.Close() : f.Dispose()
    End Sub
End Class
