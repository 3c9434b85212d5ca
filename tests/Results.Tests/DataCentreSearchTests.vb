Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports Results
Imports Xunit

' The data centres of the record types other than contacts, opened from the menu (MainForm.ProcessMenuOption →
' SWResults.OpenDataCenter → the type's RENVAREL), and the standard search of each; the contacts data centre's searches.
Public Class DataCentreSearchTests
    Const Contacts As String = "INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, AssignedTo, Private) VALUES " &
        "(9801, 'Srch, Ann h21g', 'Srch', 'Ann', 'ADMIN', 'N'), (9802, 'Srch, Bob h21g', 'Srch', 'Bob', 'BOB', 'N')"
    Const Days As String = "CURDATE() + INTERVAL 1 DAY"

    Private Shared Function Ids(dc As RENVAREL, key As String) As String()
        Return dc.GridControl.BaseGridView.Rows.Cast(Of UltraGridRow)() _
            .Select(Function(r) If(r.Cells(key).Value?.ToString(), "")).Where(Function(v) v.StartsWith("98") AndAlso v.Length = 5 OrElse v.StartsWith("H21G")).OrderBy(Function(v) v).ToArray()
    End Function

    ' Each data centre's own SQL (its GetSQL) lists the first two rows and leaves out the third (another user's contact, a
    ' past activity, another group, a finished project...); the search field of its own search pane then keeps only the first.
    <Theory>
    <InlineData("Activities Management", "Results_Activities", "ActivityID", "IDTextBox", "(ActivityID, ContactID, AssignedTo, StartDate, StartDateTime, Completed) VALUES (98011, 9801, 'ADMIN', " & Days & ", " & Days & ", 'N'), (98012, 9801, 'ADMIN', " & Days & ", " & Days & ", 'N'), (98013, 9801, 'ADMIN', CURDATE() - INTERVAL 1 DAY, CURDATE() - INTERVAL 1 DAY, 'N')")>
    <InlineData("Service Orders Management", "Results_Activities", "ActivityID", "IDTextBox", "(ActivityID, ContactID, AssignedTo, StartDate, StartDateTime, Completed, ActivityGroup) VALUES (98021, 9801, 'ADMIN', " & Days & ", " & Days & ", 'N', 'Services'), (98022, 9801, 'ADMIN', " & Days & ", " & Days & ", 'N', 'Services'), (98023, 9801, 'ADMIN', " & Days & ", " & Days & ", 'N', 'Sales')")>
    <InlineData("Projects & Contracts Management", "Results_Projects", "Code", "CodeTextBox", "(Code, ProjectName, ContactID, AssignedTo, IsOpportunity, IsComplete) VALUES ('H21GP1', 'One', 9801, 'ADMIN', 'N', 'N'), ('H21GP2', 'Two', 9801, 'ADMIN', 'N', 'N'), ('H21GP3', 'Done', 9801, 'ADMIN', 'N', 'Y')")>
    <InlineData("Sales Opportunities Management", "Results_Projects", "Code", "OppCodeTextBox", "(Code, ProjectName, ContactID, AssignedTo, IsOpportunity, IsWon) VALUES ('H21GO1', 'One', 9801, 'ADMIN', 'Y', 'N'), ('H21GO2', 'Two', 9801, 'ADMIN', 'Y', 'N'), ('H21GO3', 'Won', 9801, 'ADMIN', 'Y', 'Y')")>
    <InlineData("Quotes Management", "Results_Quotes", "QuoteID", "QuoteNumberTextBox", "(QuoteID, ContactID, QuoteDate) VALUES (98051, 9801, CURDATE()), (98052, 9801, CURDATE()), (98053, 9802, CURDATE())")>
    <InlineData("Sales Orders Management", "Results_SalesOrders", "SalesOrderID", "IDTextBox", "(SalesOrderID, ContactID, OrderDate) VALUES (98061, 9801, CURDATE()), (98062, 9801, CURDATE()), (98063, 9802, CURDATE())")>
    <InlineData("Purchase Orders Management", "Results_PurchaseOrders", "PurchaseOrderID", "IDTextBox", "(PurchaseOrderID, ContactID, OrderDate) VALUES (98071, 9801, CURDATE()), (98072, 9801, CURDATE()), (98073, 9801, CURDATE()); " &
        "DELETE FROM Results_PurchaseOrdersDetail WHERE PurchaseOrderID BETWEEN 98071 AND 98073; INSERT INTO Results_PurchaseOrdersDetail (PurchaseOrdersDetailID, PurchaseOrderID, PrintSequence) VALUES (98071, 98071, 1), (98072, 98072, 1)")>
    <InlineData("Invoices Management", "Results_Orders", "InvoiceID", "ResultsIDTextBox", "(InvoiceID, ContactID, InvoiceDate) VALUES (98081, 9801, CURDATE()), (98082, 9801, CURDATE()), (98083, 9802, CURDATE())")>
    <InlineData("Payments Management", "Results_Payments", "PaymentID", "IDTextBox", "(PaymentID, ContactID, PaymentDate) VALUES (98091, 9801, CURDATE()), (98092, 9801, CURDATE()), (98093, 9802, CURDATE())")>
    <InlineData("Expenses Management", "Results_Expenses", "ExpenseID", "PaidToTextBox", "(ExpenseID, ContactID, ExpenseDate, ExpensePaidTo) VALUES (98101, 9801, CURDATE(), 'Alpha h21g'), (98102, 9801, CURDATE(), 'Beta h21g'), (98103, 9802, CURDATE(), 'Alpha h21g')", "Alpha h21g")>
    <InlineData("Expenses Management", "Results_Expenses", "ExpenseID", "PaidToTextBox", "(ExpenseID, ContactID, ExpenseDate, ExpensePaidTo) VALUES (98101, 9801, CURDATE(), 'Alpha {UK} h21g'), (98102, 9801, CURDATE(), 'Beta h21g'), (98103, 9802, CURDATE(), 'Alpha {UK} h21g')", "Alpha {UK}")>
    <InlineData("Products & Pricing Management", "Results_Products", "ProductCode", "CodeTextBox", "(ProductCode, ProductDescription) VALUES ('H21GPR1', 'One'), ('H21GPR2', 'Two')")>
    <InlineData("Documents Management", "Results_Documents", "DocumentID", "IDTextBox", "(DocumentID, ContactID, Owner, Private) VALUES (98121, 9801, 'ADMIN', 'N'), (98122, 9801, 'ADMIN', 'N'), (98123, 9801, 'BOB', 'Y')")>
    <InlineData("Documents Management", "Results_Documents", "DocumentID", "DescriptionTextBox", "(DocumentID, ContactID, Owner, Private, Description) VALUES (98121, 9801, 'ADMIN', 'N', 'Plan {v2} h21g'), (98122, 9801, 'ADMIN', 'N', 'Memo h21g'), (98123, 9801, 'BOB', 'Y', 'Plan {v2} h21g')", "Plan {v2}")>
    <InlineData("Associates Management", "Results_ContactAssociates", "AssociateID", "IDTextBox", "(AssociateID, ContactID, DisplayName) VALUES (98131, 9801, 'One h21g'), (98132, 9801, 'Two h21g'), (98133, 9802, 'Three h21g')")>
    Public Sub Data_centre_lists_the_rows_of_its_sql_and_its_search_narrows_them(menu As String, table As String, key As String, field As String, rows As String, Optional search As String = Nothing)
        Desk.Begin()
        Dim Clean As Func(Of String) = Function() $"DELETE FROM {table} WHERE CAST({key} AS CHAR) REGEXP '^(98[0-9]{{3}}|H21G)'"
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9801, 9802)")
        Desk.Sql(Contacts)   ' (the start counts the contacts: the record data centres need one)
        Desk.Sql(Clean())
        Desk.Sql($"INSERT INTO {table} {rows}")
        Dim main = Desk.Start()
        Program.SetCustomVariables()   ' the start's step after the licence check (UseSalesOrders...)
        Try
            Dim dc = DataCentreTests.Open(main, menu)
            Dim listed = Ids(dc, key)
            Assert.Equal(New String() {"1", "2"}, listed.Select(Function(v) v.Substring(v.Length - 1)))
            Dim box = DirectCast(dc.StandardSearchControl.GetType().GetProperty(field, System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Instance).GetValue(dc.StandardSearchControl), TextBox)
            box.Text = If(search, listed(0))
            Desk.Run(AddressOf dc.StandardSearchControl.FindButton.PerformClick)
            Assert.Equal(New String() {listed(0)}, Ids(dc, key))
        Finally
            DataCentreTests.Close(main)
            Desk.Sql(Clean())
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9801, 9802)")
        End Try
    End Sub

    Private Shared Function ContactIds(dc As RENVAREL) As String()
        Return dc.GridControl.BaseGridView.Rows.Cast(Of UltraGridRow)() _
            .Select(Function(r) r.Cells("ContactID").Value.ToString()).Where(Function(v) v.StartsWith("980")).OrderBy(Function(v) v).ToArray()
    End Function

    Private Shared Function StartWithContacts() As MainForm
        Desk.Begin()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9801, 9802, 9803)")
        Desk.Sql(Contacts & ", (9803, 'Else, Cy h21g', 'Else', 'Cy', 'ADMIN', 'N')")
        Desk.Sql("UPDATE Results_Contacts SET City = 'Lille h21g' WHERE ContactID IN (9802, 9803)")
        Return Desk.Start()
    End Function

    ' "Standard Search...": the contacts data centre opens on its search pane with an empty grid; Find lists the
    ' user's contacts of that last name (not another user's).
    <Fact>
    Public Sub Contacts_standard_search_lists_the_users_contacts_of_the_entered_last_name()
        Dim main = StartWithContacts()
        Try
            Dim dc = DataCentreTests.Open(main, "Standard Search...")
            Assert.Empty(ContactIds(dc))
            DirectCast(dc.StandardSearchControl, ContactsSearchControl).LastNameTextBox.Text = "Srch"
            Desk.Run(AddressOf dc.StandardSearchControl.FindButton.PerformClick)
            Assert.Equal(New String() {"9801"}, ContactIds(dc))
        Finally
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9801, 9802, 9803)")
        End Try
    End Sub

    ' "<Empty>" in the State box, associates included: the contacts with no state (and no associate's state).
    <Fact>
    Public Sub Contacts_standard_search_for_an_empty_state_includes_the_associates_state()
        Dim main = StartWithContacts()
        Try
            Dim dc = DataCentreTests.Open(main, "Standard Search...")
            Dim search = DirectCast(dc.StandardSearchControl, ContactsSearchControl)
            search.LastNameTextBox.Text = "Srch" : search.StateTextBox.Text = "<Empty>" : search.ExAssociatesCheckBox.Checked = False
            Desk.Run(AddressOf dc.StandardSearchControl.FindButton.PerformClick)
            Assert.Equal(New String() {"9801"}, ContactIds(dc))
        Finally
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9801, 9802, 9803)")
        End Try
    End Sub

    ' The Categories box: text typed after the group dialog's criteria marker is not SQL (the codes before it still
    ' search); the criteria that the dialog itself put there still narrow the group.
    <Fact>
    Public Sub Contacts_standard_search_by_category_runs_only_the_group_dialogs_criteria()
        Dim main = StartWithContacts()
        Desk.Sql("DELETE FROM Results_ContactCategories WHERE CategoryID IN (9801, 9803)")
        Desk.Sql("INSERT INTO Results_ContactCategories (CategoryID, ContactID, AssociateID, CategoryCode, Remarks) VALUES (9801, 9801, 0, 'H5G', 'paid'), (9803, 9803, 0, 'H5G', 'due')")
        Try
            Dim dc = DataCentreTests.Open(main, "Standard Search...")
            Dim box = DirectCast(dc.StandardSearchControl, ContactsSearchControl).GroupTextBox
            box.Text = "H5G[ADDL_GROUP_WHERE_CRITERIA] paid"
            Desk.Run(AddressOf dc.StandardSearchControl.FindButton.PerformClick)
            Assert.Equal(New String() {"9801", "9803"}, ContactIds(dc))
            box.Text = "'H5G'[ADDL_GROUP_WHERE_CRITERIA] AND (Results_ContactCategories.Remarks LIKE '%paid%')"   ' as the group dialog returns it
            GetType(ContactsRENVAREL).GetField("_chosenGroup", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(dc, box.Text)
            Desk.Run(AddressOf dc.StandardSearchControl.FindButton.PerformClick)
            Assert.Equal(New String() {"9801"}, ContactIds(dc))
        Finally
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9801, 9802, 9803)")
            Desk.Sql("DELETE FROM Results_ContactCategories WHERE CategoryID IN (9801, 9803)")
        End Try
    End Sub

    ' "Advanced / Named Search...": the advanced pane offers the contacts' saved searches (QBProperties); the one picked
    ' runs its saved condition (QBWhere, through the query builder's field list of the contacts screen) within the
    ' user's record restrictions.
    <Fact>
    Public Sub Contacts_named_search_lists_the_contacts_that_meet_its_saved_condition()
        Dim t = Program.G_con_intTableContacts
        Dim main = StartWithContacts()
        Desk.Sql("DELETE FROM QBProperties WHERE RowID = 9801")
        Desk.Sql("DELETE FROM QBWhere WHERE QBProperties_RowID = 9801")
        Desk.Sql("INSERT INTO QBProperties (RowID, ScreenNum, QueryID, QueryType, QBTemp) VALUES (9801, @t, 'In Lille h21g', 'S', 0)", "@t", t)
        Desk.Sql("INSERT INTO QBWhere (ScreenNum, QBProperties_RowID, QueryType, FieldOrder, Tab_LinkID, Col_ID, FieldType, FieldName, Operation, Operator, BeginGroup, EndGroup, StringValue) " &
            "VALUES (@t, 9801, 'S', 1, @t, 7, 'C', 'City', '=', '', 0, 0, 'Lille h21g')", "@t", t)
        Try
            Dim dc = DataCentreTests.Open(main, "Advanced / Named Search...")
            ' (the advanced pane is brought up 50 ms after the form's start, from a worker thread: the user waits for it)
            Dim adv = dc.AdvancedSearchControl
            Dim [end] = System.DateTime.Now.AddSeconds(30)
            While Not adv.Visible AndAlso System.DateTime.Now < [end]
                Application.DoEvents()
                System.Threading.Thread.Sleep(10)
            End While
            Dim named = adv.NamedSearchComboBox.Rows.Cast(Of UltraGridRow)().Single(Function(r) r.Cells("QueryID").Value.ToString() = "In Lille h21g")
            adv.NamedSearchComboBox.SelectedRow = named
            Desk.Run(AddressOf adv.FindButton.PerformClick)
            Assert.Equal(New String() {"9803"}, ContactIds(dc))
        Finally
            DataCentreTests.Close(main)
            Desk.Sql("DELETE FROM QBWhere WHERE QBProperties_RowID = 9801")
            Desk.Sql("DELETE FROM QBProperties WHERE RowID = 9801")
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9801, 9802, 9803)")
        End Try
    End Sub
End Class
