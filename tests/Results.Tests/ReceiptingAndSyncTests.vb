Imports LorraTia.Results.Framework
Imports Newtonsoft.Json.Linq
Imports Results
Imports Xunit

' The remaining integration jobs, each through 028's own code behind the licence check (Desk.Begin), against the stand-ins.
Public Class ReceiptingAndSyncTests
    <Fact>
    Public Sub Contacts_go_to_TSheets_as_jobcodes_and_one_deleted_there_is_added_again()
        Desk.Begin()
        Program.Security = New ResultsSecurity()
        Using api = New TSheets.StandIn.TSheetsServer(18224)
            Program.Sys.Configuration.TSheetsBaseUri = api.BaseUri
            Desk.Sql("UPDATE Results_SystemConfiguration SET TSheetsClientID = 'client', TSheetsToken = @t", "@t", SWUtilities.xx_cryptHigh("token-1"))
            Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'H22TS'")
            Desk.Sql("INSERT INTO Lookup_ContactTypes (Code, QBI_ListToUpdate) VALUES ('H22TS', 'C')")
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (22001, 22002, 22003)")
            api.List("jobcodes")(5) = JObject.Parse("{'id':5,'name':'Old name'}")
            ' New; exported before and changed since; exported before but deleted in TSheets.
            Desk.Sql("INSERT INTO Results_Contacts (ContactID, FullName, DisplayName, ContactType, TSheetsID, TSheetsLastExportedOn, UpdatedOn) VALUES " &
                "(22001, 'Acme', 'Acme Ltd', 'H22TS', NULL, NULL, NULL), (22002, 'Bolt', 'Bolt Inc', 'H22TS', 5, '2026-01-01', '2026-01-02'), (22003, 'Cole', 'Cole Co', 'H22TS', 77, '2026-01-01', '2026-01-02')")
            Dim form = New ListViewForm()
            form.chkTSExportContacts.Checked = True

            ' Not an admin in TSheets: nothing is sent.
            api.List("current_user")(7) = JObject.Parse("{'id':7,'client_url':'acme','permissions':{'admin':false}}")
            Desk.Run(Sub() Desk.Call(form, "cmdTSExportData_Click", Nothing, EventArgs.Empty))
            Assert.StartsWith("Communication failed", form.lblTSExportProcessing.Text)
            Assert.DoesNotContain(api.Requests, Function(r) Not r.StartsWith("GET"))

            api.List("current_user")(7)("permissions")("admin") = True
            Desk.Seen.Clear()
            Desk.Run(Sub() Desk.Call(form, "cmdTSExportData_Click", Nothing, EventArgs.Empty))
            Assert.Contains("Export completed", Assert.Single(Desk.Seen))
            Assert.Equal("Bolt Inc", CStr(api.List("jobcodes")(5)("name")))
            For Each entry In {(id:=22001, name:="Acme Ltd"), (id:=22002, name:="Bolt Inc"), (id:=22003, name:="Cole Co")}
                Dim id = entry.id, name = entry.name
                Dim ts = Convert.ToInt32(DatabaseHelper.ReadScalar("SELECT TSheetsID FROM Results_Contacts WHERE ContactID = " & id, Nothing))
                Assert.Equal(name, CStr(api.List("jobcodes")(ts)("name")))
                Assert.NotNull(DatabaseHelper.ReadScalar("SELECT TSheetsLastExportedOn FROM Results_Contacts WHERE ContactID = " & id, Nothing))
            Next
            Assert.NotEqual(77, Convert.ToInt32(DatabaseHelper.ReadScalar("SELECT TSheetsID FROM Results_Contacts WHERE ContactID = 22003", Nothing)))
            form.Dispose()
            Desk.Sql("UPDATE Results_SystemConfiguration SET TSheetsClientID = NULL, TSheetsToken = NULL")
        End Using
    End Sub

    <Fact>
    Public Sub Split_editor_saves_a_sub_types_splits_only_when_they_total_100_with_class_and_missionary_flag()
        Desk.Begin()
        Program.Security = New ResultsSecurity()
        Desk.Sql("DELETE FROM DORLEDEX_Types WHERE SplitType = 'H22M'")
        Desk.Sql("INSERT INTO DORLEDEX_Types (SplitType, TypeDescription, TypeDeactivated) VALUES ('H22M', 'Missions', 'N')")
        Desk.Sql("DELETE FROM DORLEDEX_SubTypesSplits WHERE SplitType = 'H22M'")
        Desk.Sql("INSERT INTO DORLEDEX_SubTypesSplits (SplitType, SubType, SubTypeDescription, SubTypeDeactivated, SplitID, IndexNo) VALUES ('H22M', 'FUEL', 'Fuel', 'N', 'H22MF1', 1)")
        Desk.Sql("DELETE FROM Lookup_Class WHERE ClassID = 22")
        Desk.Sql("INSERT INTO Lookup_Class (ClassID, ClassDescription, IsActive, FENSARO_ListID) VALUES (22, 'Field', 'Y', 'CL-22')")
        Dim f = New DORLEDEX_SplitEditor()
        ' The user picks the type, then its sub-type: the sub-type's split rows load into the grid.
        Desk.Run(Sub()
                     f.Show() : f.cboType.Value = "H22M" : f.cboTypeST.Value = "FUEL"
                 End Sub)
        Assert.Equal("H22MF1", f.txtSplitID.Text)
        Dim rows = f.ug2.Rows
        Dim save As Func(Of String) = Function()
                                          Desk.Seen.Clear()
                                          Desk.Run(Sub()
                                                       Desk.Call(f, "ReTotalPercents") : Desk.Call(f, "cmdSplitSave_Click", Nothing, EventArgs.Empty)
                                                   End Sub)
                                          Return Assert.Single(Desk.Seen)
                                      End Function
        ' Columns: product, percent, class, for missionary.
        rows(0).Cells(1).Value = "60" : rows(0).Cells(2).Value = "CL-22" : rows(0).Cells(3).Value = "Y"
        Assert.Contains("total percent is 100", save())
        rows(1).Cells(1).Value = "40" : rows(1).Cells(2).Value = "CL-22"
        Assert.Contains("Please enter a value into all of the cells", save())
        Assert.Equal(1, Convert.ToInt32(DatabaseHelper.ReadScalar("SELECT COUNT(*) FROM DORLEDEX_SubTypesSplits WHERE SplitType = 'H22M'", Nothing)))
        rows(1).Cells(3).Value = "N"
        Assert.Contains("Splits saved", save())
        Dim saved = DatabaseHelper.ReadScalar("SELECT GROUP_CONCAT(CONCAT_WS('/', IndexNo, ROUND(Percentage), ClassFENSARO_ListID, IsSplitForMissionary, SplitID, SubTypeDescription) ORDER BY IndexNo) FROM DORLEDEX_SubTypesSplits WHERE SplitType = 'H22M' AND SubType = 'FUEL'", Nothing)
        Assert.Equal(Of Object)("1/60/CL-22/Y/H22MF1/Fuel,2/40/CL-22/N/H22MF1/Fuel", saved)
        f.Close() : f.Dispose()
    End Sub

    <Fact>
    Public Sub Split_editor_saves_a_new_sub_type_and_leaves_the_payments_of_the_sub_type_viewed_before()
        Desk.Begin()
        Program.Security = New ResultsSecurity()
        Desk.Sql("DELETE FROM DORLEDEX_Types WHERE SplitType = 'H22N'")
        Desk.Sql("INSERT INTO DORLEDEX_Types (SplitType, TypeDescription, TypeDeactivated) VALUES ('H22N', 'Missions', 'N')")
        Desk.Sql("DELETE FROM DORLEDEX_SubTypesSplits WHERE SplitType = 'H22N'")
        Desk.Sql("INSERT INTO DORLEDEX_SubTypesSplits (SplitType, SubType, SubTypeDescription, SubTypeDeactivated, SplitID, IndexNo) VALUES ('H22N', 'FUEL', 'Fuel', 'N', 'H22NF1', 1)")
        Desk.Sql("DELETE FROM DORLEDEX_PaymentsDetail WHERE PaymentDetailID = 22901")
        Desk.Sql("INSERT INTO DORLEDEX_PaymentsDetail (PaymentDetailID, PaymentID, SplitID) VALUES (22901, 22901, 'H22NF1')")
        Dim f = New DORLEDEX_SplitEditor()
        ' The user views FUEL, then picks <New>, names the new sub-type and its split ID and clicks Save.
        Desk.Run(Sub()
                     f.Show() : f.cboType.Value = "H22N" : f.cboTypeST.Value = "FUEL" : f.cboTypeST.Value = "<New>"
                     f.txtTypeST.Text = "FOOD" : f.txtSplitID.Text = "H22NF2" : f.cmdSaveST.PerformClick()
                 End Sub)
        Assert.Equal(Of Object)("H22NF2", DatabaseHelper.ReadScalar("SELECT SplitID FROM DORLEDEX_SubTypesSplits WHERE SplitType = 'H22N' AND SubType = 'FOOD'", Nothing))
        Assert.Equal(Of Object)("H22NF1", DatabaseHelper.ReadScalar("SELECT SplitID FROM DORLEDEX_PaymentsDetail WHERE PaymentDetailID = 22901", Nothing))
        f.Close() : f.Dispose()
    End Sub
End Class
