Imports System.Reflection
Imports System.Windows.Forms
Imports Results
Imports Xunit
Imports RecordScreenTests

' The project (76), sales opportunity (89) and service order (91) record screens that the Contacts data centre's Add menu
' opens for the selected contact, driven through the screen's own Save handler as in RecordScreenTests.
Public Class ProjectScreenTests
    ' Selects the contact in "My Contacts" and clicks the Add menu's entry; the steps run on the screen it opens, which is then closed
    ' (and `line`, where given, on each line screen, a frmRefModal, that the steps open through the screen's child grid).
    Friend Shared Sub AddForContact(main As MainForm, contactId As Integer, entry As String, steps As Action(Of TorviLin.ctlReference), Optional line As Action(Of TorviLin.ctlReference) = Nothing)
        Desk.Sql("UPDATE SecUsers SET UserConfiguration = 'CFG_PREVIEWNEWSCREENS=N" & vbCrLf & "' WHERE UserID = 'ADMIN'")
        Program.Sys.ReadPersonalConfiguration()
        ' the contacts count that startup takes (Invoices, Payments and Quotes are refused while it is 0)
        Program.Sys.CountContactRecords = Convert.ToInt32(LorraTia.Results.Framework.DatabaseHelper.Read("SELECT COUNT(*) AS N FROM Results_Contacts", Nothing)(0)("N"))
        Dim dc = DataCentreTests.Open(main, "My Contacts")
        Dim grid = dc.GridControl.BaseGridView
        grid.ActiveRow = grid.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single(Function(r) r.Cells("ContactID").Value.ToString() = contactId.ToString())
        Desk.Seen.Clear()
        Dim handled = New HashSet(Of Form)()
        Desk.Run(Sub()
            Dim drop = All(dc.GridControl).OfType(Of ToolStrip)().SelectMany(Function(t) t.Items.OfType(Of ToolStripDropDownItem)()).First(Function(i) i.Text = "Add")
            drop.ShowDropDown()
            drop.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text = entry).PerformClick()
            drop.HideDropDown()
        End Sub, Function(f)
            If handled.Contains(f) Then Return True
            Dim todo = If(TypeOf f Is SWMainForm, steps, If(TypeOf f Is TorviLin.frmRefModal, line, Nothing))
            If todo Is Nothing Then Return False
            handled.Add(f)
            Dim ctl = DirectCast(If(TypeOf f Is SWMainForm, DirectCast(f, SWMainForm).ctlSWRefMain, f.GetType().GetProperty("ctlReference1", Any Or System.Reflection.BindingFlags.IgnoreCase).GetValue(f)), TorviLin.ctlReference)
            f.BeginInvoke(New Action(Sub()
                Try : todo(ctl) : Catch ex As Exception : Desk.Seen.Add(ex.ToString()) : Finally : f.Close() : End Try
            End Sub))
            Return True
        End Function)
    End Sub

    Private Shared Function Row(sql As String) As Object()
        Return Assert.Single(LorraTia.Results.Framework.DatabaseHelper.Read(sql, Nothing)).Values.ToArray()
    End Function

    Private Shared Sub WithContact(id As Integer, cleanup As String, body As Action(Of MainForm))
        Dim main = Desk.Start()
        Desk.Sql(cleanup) : Desk.Sql($"DELETE FROM Results_Contacts WHERE ContactID = {id}")
        Desk.Sql($"INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, UpdatedOn) VALUES ({id}, 'Client, Cy', 'Client', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)")
        Try
            body(main)
        Finally
            DataCentreTests.Close(main) : Desk.Sql(cleanup) : Desk.Sql($"DELETE FROM Results_Contacts WHERE ContactID = {id}")
        End Try
    End Sub

    <Fact>
    Public Sub A_project_added_for_a_contact_needs_its_percent_complete_within_0_to_100()
        WithContact(9971, "DELETE FROM Results_Projects WHERE ContactID = 9971 OR Code = 'H21PRJ'", Sub(main)
            AddForContact(main, 9971, "Project", Sub(ctl)
                [Set](ctl, "Code", "H21PRJ")
                [Set](ctl, "ProjectName", "Roof")
                [Set](ctl, "PercentComplete", 150)
                Press(ctl, "cmdSave_Click")   ' refused
                [Set](ctl, "PercentComplete", 40)
                Press(ctl, "cmdSave_Click")
            End Sub)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("Percent Complete should be between 0% and 100%!"))
            Assert.Equal(New Object() {"H21PRJ", "Roof", 40.0, "N", "ADMIN"}, Row("SELECT Code, ProjectName, PercentComplete, IsOpportunity, UpdatedBy FROM Results_Projects WHERE ContactID = 9971"))
        End Sub)
    End Sub

    ' Only the case of the code changes, so the row that already holds the new code is the project itself.
    <Fact>
    Public Sub A_project_renamed_to_its_own_code_in_capitals_keeps_its_row()
        WithContact(9976, "DELETE FROM Results_Projects WHERE ContactID = 9976", Sub(main)
            Desk.Sql("INSERT INTO Results_Projects (Code, ProjectName, ContactID, AssignedTo, IsOpportunity, IsComplete) VALUES ('h56prj', 'Porch', 9976, 'ADMIN', 'N', 'N')")
            SWResults.RenameAProject("h56prj", "H56PRJ", Program.G_con_intTableProjects)
            Assert.Equal(New Object() {"H56PRJ", "Porch"}, Row("SELECT Code, ProjectName FROM Results_Projects WHERE ContactID = 9976"))
        End Sub)
    End Sub

    <Fact>
    Public Sub A_sales_opportunity_added_for_a_contact_needs_its_probability_within_0_to_100()
        WithContact(9972, "DELETE FROM Results_Projects WHERE ContactID = 9972 OR Code = 'H21OPP'", Sub(main)
            AddForContact(main, 9972, "Sales Opportunity", Sub(ctl)
                [Set](ctl, "Code", "H21OPP")
                [Set](ctl, "OPP_PROBABILITY", 120)
                Press(ctl, "cmdSave_Click")   ' refused
                [Set](ctl, "OPP_PROBABILITY", 75)
                Press(ctl, "cmdSave_Click")
            End Sub)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("Percent Probability should be between 0% and 100%!"))
            Assert.Equal(New Object() {"H21OPP", 75.0, "Y", "ADMIN"}, Row("SELECT Code, OPP_PROBABILITY, IsOpportunity, UpdatedBy FROM Results_Projects WHERE ContactID = 9972"))
        End Sub)
    End Sub

    <Fact>
    Public Sub A_service_order_added_for_a_contact_needs_a_description()
        WithContact(9973, "DELETE FROM Results_Activities WHERE ContactID = 9973", Sub(main)
            AddForContact(main, 9973, "Service Order", Sub(ctl)
                Press(ctl, "cmdSave_Click")   ' no description
                [Set](ctl, "Description", "Fix boiler")
                Press(ctl, "cmdSave_Click")
            End Sub)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("Please enter a description."))
            Assert.Equal(New Object() {"Fix boiler", "ADMIN"}, Row("SELECT Description, UpdatedBy FROM Results_Activities WHERE ContactID = 9973"))
        End Sub)
    End Sub

    <Fact>
    Public Sub A_service_order_added_for_a_contact_shows_in_My_Service_Orders()
        WithContact(9974, "DELETE FROM Results_Activities WHERE ContactID = 9974; DELETE FROM Lookup_ActivityTypes WHERE Code = 'H31SVC'", Sub(main)
            Desk.Sql("INSERT INTO Lookup_ActivityTypes (Code, Description, ActivityGroup) VALUES ('H31SVC', 'Boiler service', 'Services')")
            AddForContact(main, 9974, "Service Order", Sub(ctl)
                [Set](ctl, "ActivityType", "H31SVC")
                [Set](ctl, "Description", "Fix boiler")
                [Set](ctl, "StartDate", Today.AddDays(1))
                Press(ctl, "cmdSave_Click")
            End Sub)
            Dim grid = DataCentreTests.Open(main, "My Service Orders").GridControl.BaseGridView
            Assert.Equal("Fix boiler", Assert.Single(grid.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)(), Function(r) r.Cells("ContactID").Value.ToString() = "9974").Cells("Description").Value)
        End Sub)
    End Sub
    ' The service order grid's Open Basic View item sends the selected order's ID on, not a fixed one.
    <Fact>
    Public Sub Open_basic_view_sends_the_selected_service_order()
        WithContact(9976, "DELETE FROM Results_Activities WHERE ContactID = 9976", Sub(main)
            Desk.Sql("INSERT INTO Results_Activities (ActivityID, ContactID, ActivityGroup, AssignedTo, Completed, StartDate, Description) VALUES (99761, 9976, 'Services', 'ADMIN', 'N', CURDATE() + INTERVAL 1 DAY, 'Fix pump')")
            Dim gc = DirectCast(DataCentreTests.Open(main, "My Service Orders").GridControl, ServiceOrdersGridControl)
            gc.BaseGridView.ActiveRow = gc.BaseGridView.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single(Function(r) r.Cells("ActivityID").Value.ToString() = "99761")
            Dim sent As String() = Nothing
            AddHandler gc.ServiceOrdersOpenBasicView, Sub(s, e) sent = e.PrimaryIDs
            Desk.Run(Sub() Desk.Call(gc, "ServiceOrdersOpenBasicViewItem_Click", Nothing, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(New Infragistics.Win.UltraWinToolbars.ButtonTool("Open Basic View") With {.Tag = "Open Basic View"}, Nothing)))
            Assert.Equal(New String() {"99761"}, sent)
        End Sub)
    End Sub
    ' A project opened from the Projects data centre shows its client, the hours of its activities and the total of its invoice lines.
    <Fact>
    Public Sub A_project_opened_from_its_data_centre_shows_its_client_hours_and_total_invoiced()
        WithContact(9975, "DELETE FROM Results_Projects WHERE Code = 'HAVN79'; DELETE FROM Results_Activities WHERE CategoryCode = 'HAVN79'; DELETE FROM Results_OrdersDetail WHERE CategoryCode = 'HAVN79'", Sub(main)
            Desk.Sql("INSERT INTO Results_Projects (Code, ProjectName, ContactID, AssignedTo, IsOpportunity, IsComplete) VALUES ('HAVN79', 'Haven', 9975, 'ADMIN', 'N', 'N')")
            Desk.Sql("INSERT INTO Results_Activities (ActivityID, ContactID, CategoryCode, DurationTotal, BillQuantity) VALUES (99751, 9975, 'HAVN79', 90, 1.5), (99752, 9975, 'HAVN79', 60, 0)")
            Desk.Sql("INSERT INTO Results_OrdersDetail (OrdersDetailID, InvoiceID, CategoryCode, TotalPrice) VALUES (99751, 99751, 'HAVN79', 1250)")
            Desk.Sql("UPDATE SecUsers SET UserConfiguration = 'CFG_PREVIEWNEWSCREENS=N" & vbCrLf & "' WHERE UserID = 'ADMIN'")
            Program.Sys.ReadPersonalConfiguration()
            Dim dc = DataCentreTests.Open(main, "Projects & Contracts Management")
            Dim grid = dc.GridControl.BaseGridView
            Dim row = grid.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single(Function(r) r.Cells("Code").Value.ToString() = "HAVN79")
            Dim shown = Desk.OpenRow(grid, row)
            Assert.Equal("Client, Cy", shown("LBL_LINK_CLIENT"))
            Assert.Equal("Total Hours: 2.50    Billable: 1.50", shown("LBL_TOTAL_HOURS"))
            Assert.EndsWith("1,250.00", shown("TOTAL_INVOICED"))
        End Sub)
    End Sub
End Class
