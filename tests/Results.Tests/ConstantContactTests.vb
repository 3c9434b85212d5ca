Imports LorraTia.Results.Framework
Imports Results
Imports Xunit

' Constant Contact export (ConstantContactForm's export of a Results group to a list of its name) against the
' Constant Contact stand-in, pointed at by INI CC_BASEURI; behind the licence check (Desk.Begin).
Public Class ConstantContactTests
    <Fact>
    Public Sub A_groups_contacts_replace_the_list_of_its_name_and_a_refused_login_creates_no_list()
        Desk.Begin()
        Program.Security = New ResultsSecurity()
        Desk.Sql("DELETE FROM Lookup_ContactCategoryCodes WHERE Code = 'H22C'")
        Desk.Sql("INSERT INTO Lookup_ContactCategoryCodes (Code, Description, ConstContCampaign, AddedBy, AddedOn, UpdatedBy, UpdatedOn) VALUES ('H22C', 'Spring mailing', 'Spring News', 'ADMIN', NOW(), 'ADMIN', NOW())")
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (22031, 22032)")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, FirstName, LastName, EMail, PhoneWork) VALUES " &
            "(22031, 'Ann Lee', 'Ann', 'Lee', 'ann@example.com', '555-0101'), (22032, 'Bo Kim', 'Bo', 'Kim', 'bo@example.com', '555-0102')")
        Desk.Sql("DELETE FROM Results_ContactCategories WHERE CategoryCode = 'H22C' OR CategoryID IN (22031, 22032)")
        Desk.Sql("INSERT INTO Results_ContactCategories (CategoryID, ContactID, AssociateID, CategoryCode) VALUES (22031, 22031, 0, 'H22C'), (22032, 22032, 0, 'H22C')")
        Using cc = New ConstantContact.StandIn.ConstantContactServer(18227, "h22c", "pw")
            Dim cfg = Program.Sys.Configuration
            cfg.CCBaseUri = cc.BaseUri : cfg.CCUserName = "h22c" : cfg.CCPassword = SWUtilities.xx_cryptHigh("pw")
            cc.AddList("Autumn News") : cc.AddList("Winter News")
            Dim old = cc.AddList("Spring News")   ' on the lists feed's second page
            cc.Lists(old).Members.Add("gone@example.com")

            ' The user picks the group and opens its names tab, then exports.
            Dim f = New ConstantContactForm()
            Desk.Run(Sub() f.Show())
            Desk.Run(Sub() f.cboList.Value = "H22C")
            Desk.Run(Sub() f.tbcListMgmt.SelectedIndex = 1)
            Assert.Equal(2, f.lvwResList.Items.Count)
            Dim export As Func(Of String) = Function()
                                                Desk.Seen.Clear() : Desk.Run(Sub() Desk.Call(f, "cmdExpListToCC_Click", Nothing, EventArgs.Empty)) : Return String.Join(" / ", Desk.Seen)
                                            End Function
            Assert.Contains("'Spring News' already exists", export())
            Assert.False(cc.Lists.ContainsKey(old))
            Dim list = cc.Lists.Single(Function(l) l.Value.Name = "Spring News")
            Assert.Equal({"ann@example.com", "bo@example.com"}, list.Value.Members.OrderBy(Function(m) m))
            Assert.Equal("Ann", cc.Contacts("ann@example.com")("First Name"))

            ' A refused login: no list is found, and none is created.
            cfg.CCPassword = SWUtilities.xx_cryptHigh("wrong")
            Dim seen = export()
            Assert.Contains("will be automatically created", seen)
            Assert.Contains("not able to connect to your Constant Contact account", seen)
            Assert.Equal(3, cc.Lists.Count)
            f.Close() : f.Dispose()
        End Using
    End Sub

    ' More requests than the two connections a host gets: each answer is closed, so the later requests find one free.
    <Fact>
    Public Sub A_groups_members_with_e_mail_addresses_are_added_to_a_new_list()
        Desk.Begin()
        Program.Security = New ResultsSecurity()
        Desk.Sql("DELETE FROM Lookup_ContactCategoryCodes WHERE Code = 'H31C'")
        Desk.Sql("INSERT INTO Lookup_ContactCategoryCodes (Code, Description, ConstContCampaign, AddedBy, AddedOn, UpdatedBy, UpdatedOn) VALUES ('H31C', 'Summer mailing', 'Summer News', 'ADMIN', NOW(), 'ADMIN', NOW())")
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (31101, 31102, 31103)")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, FirstName, LastName, EMail) VALUES " &
            "(31101, 'Cy Day', 'Cy', 'Day', 'cy@example.com'), (31102, 'Di Eng', 'Di', 'Eng', 'di@example.com'), (31103, 'Ed Fox', 'Ed', 'Fox', '')")
        Desk.Sql("DELETE FROM Results_ContactCategories WHERE CategoryCode = 'H31C' OR CategoryID IN (31101, 31102, 31103)")
        Desk.Sql("INSERT INTO Results_ContactCategories (CategoryID, ContactID, AssociateID, CategoryCode) VALUES (31101, 31101, 0, 'H31C'), (31102, 31102, 0, 'H31C'), (31103, 31103, 0, 'H31C')")
        Using cc = New ConstantContact.StandIn.ConstantContactServer(18233, "h31c", "pw")
            Dim cfg = Program.Sys.Configuration
            cfg.CCBaseUri = cc.BaseUri : cfg.CCUserName = "h31c" : cfg.CCPassword = SWUtilities.xx_cryptHigh("pw")
            Dim f = New ConstantContactForm()
            Desk.Run(Sub() f.Show())
            Desk.Run(Sub() f.cboList.Value = "H31C")
            Desk.Run(Sub() f.tbcListMgmt.SelectedIndex = 1)
            Desk.Run(Sub() Desk.Call(f, "cmdExpListToCC_Click", Nothing, EventArgs.Empty))
            Dim list = cc.Lists.Single(Function(l) l.Value.Name = "Summer News")
            Assert.Equal({"cy@example.com", "di@example.com"}, list.Value.Members.OrderBy(Function(m) m))
            f.Close() : f.Dispose()
        End Using
    End Sub

    ' "Add" puts the contacts of a saved search into the group: those already in it stay members.
    <Fact>
    Public Sub Adding_a_saved_searchs_contacts_keeps_the_groups_members_and_adds_the_others()
        Desk.Begin()
        Program.Security = New ResultsSecurity()
        Program.Sys.Configuration.PreviewNewScreens = "N"   ' the saved searches of the query builder (QBProperties)
        Dim t = Program.G_con_intTableContacts
        Desk.Sql("DELETE FROM Lookup_ContactCategoryCodes WHERE Code = 'H41C'")
        Desk.Sql("INSERT INTO Lookup_ContactCategoryCodes (Code, Description, ConstContCampaign, AddedBy, AddedOn, UpdatedBy, UpdatedOn) VALUES ('H41C', 'Autumn mailing', 'Autumn News', 'ADMIN', NOW(), 'ADMIN', NOW())")
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (41101, 41102)")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, City, EMail) VALUES " &
            "(41101, 'Gil Ho', 'Ho', 'Nimes h41c', 'gil@example.com'), (41102, 'Ida Jo', 'Jo', 'Nimes h41c', 'ida@example.com')")
        Desk.Sql("DELETE FROM Results_ContactCategories WHERE CategoryCode = 'H41C' OR CategoryID = 41101")
        Desk.Sql("INSERT INTO Results_ContactCategories (CategoryID, ContactID, AssociateID, CategoryCode) VALUES (41101, 41101, 0, 'H41C')")
        Desk.Sql("DELETE FROM QBWhere WHERE QBProperties_RowID = 9841") : Desk.Sql("DELETE FROM QBProperties WHERE RowID = 9841")
        Desk.Sql("INSERT INTO QBProperties (RowID, ScreenNum, QueryID, QueryType, QBTemp) VALUES (9841, @t, 'In Nimes h41c', 'S', 0)", "@t", t)
        Desk.Sql("INSERT INTO QBWhere (ScreenNum, QBProperties_RowID, QueryType, FieldOrder, Tab_LinkID, Col_ID, FieldType, FieldName, Operation, Operator, BeginGroup, EndGroup, StringValue) " &
            "VALUES (@t, 9841, 'S', 1, @t, 7, 'C', 'City', '=', '', 0, 0, 'Nimes h41c')", "@t", t)
        Try
            Dim f = New ConstantContactForm()
            Desk.Run(Sub() f.Show())
            Desk.Run(Sub() f.cboList.Value = "H41C")
            Desk.Run(Sub() f.ExportContactsCheckBox.Checked = True)
            Desk.Run(Sub() f.ExportContactsUltraCombo.SelectedRow = f.ExportContactsUltraCombo.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single(Function(r) r.Cells("QueryID").Value.ToString() = "In Nimes h41c"))
            Desk.Run(Sub() Desk.Call(f, "cmdAdd_ClickEvent", Nothing, EventArgs.Empty))
            Dim members = DatabaseHelper.Read("SELECT ContactID FROM Results_ContactCategories WHERE CategoryCode = 'H41C' ORDER BY ContactID", Nothing)
            Assert.Equal({"41101", "41102"}, members.Select(Function(r) r("ContactID").ToString()).ToArray())
            f.Close() : f.Dispose()
        Finally
            Desk.Sql("DELETE FROM QBWhere WHERE QBProperties_RowID = 9841") : Desk.Sql("DELETE FROM QBProperties WHERE RowID = 9841")
            Desk.Sql("DELETE FROM Results_ContactCategories WHERE CategoryCode = 'H41C'")
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (41101, 41102)")
        End Try
    End Sub
End Class
