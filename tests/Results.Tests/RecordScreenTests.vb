Imports System.Reflection
Imports System.Windows.Forms
Imports Results
Imports Xunit

' The Screen Wizard record screens (SWMainForm on TorviLin's ctlReference, with the SWResults rules) that a data
' centre's Open and Add menus open, driven through the screen's own Save/Add/Delete handlers as a click would.
Public Class RecordScreenTests
    Friend Const Any As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static

    Friend Shared Sub Press(ctl As Object, handler As String)
        ctl.GetType().GetMethod(handler, Any).Invoke(ctl, New Object() {Nothing, EventArgs.Empty})
    End Sub

    ' A field's control (column 44 of the screen's field array, column 0 its name); number and date boxes take a Value, the others their Text.
    Friend Shared Sub [Set](ctl As Object, name As String, value As Object)
        Dim props = DirectCast(ctl.GetType().GetField("arrFieldProp", Any).GetValue(ctl), Object(,))
        Dim c = DirectCast(props(Enumerable.Range(0, props.GetLength(0)).First(Function(i) String.Equals(Convert.ToString(props(i, 0)), name, StringComparison.OrdinalIgnoreCase)), 44), Control)
        Dim v = c.GetType().GetProperties().FirstOrDefault(Function(p) p.Name = "Value" AndAlso (p.PropertyType Is GetType(Double) OrElse p.PropertyType Is GetType(DateTime)))
        If v IsNot Nothing Then v.SetValue(c, Convert.ChangeType(value, v.PropertyType)) Else c.Text = Convert.ToString(value)
    End Sub

    Friend Shared Function All(c As Control) As IEnumerable(Of Control)
        Return New Control() {c}.Concat(c.Controls.Cast(Of Control)().SelectMany(AddressOf All))
    End Function

    ' Runs a tool (pdftotext, pdfinfo, pdfimages) and returns what it writes.
    Friend Shared Function Tool(name As String, args As String) As String
        Return Process.Start(New ProcessStartInfo(name, args) With {.UseShellExecute = False, .RedirectStandardOutput = True}).StandardOutput.ReadToEnd()
    End Function

    ' The default printer, the CUPS queue Results that tests/run sets up, writes each job as a PDF here.
    Friend Const Job As String = "/tmp/results-print.pdf"

    ' Runs `print` (the print dialog answered OK), then waits until the queue has written the job.
    Friend Shared Sub Printed(print As Action)
        IO.File.Delete(Job)
        print()
        For i = 1 To 60
            If IO.File.Exists(Job) AndAlso Tool("lpstat", "-o Results") = "" Then Exit For
            Threading.Thread.Sleep(500)
        Next
    End Sub

    ' Clicks an entry of a data centre grid's drop-down menu (Open, Add).
    Private Shared Function Menu(dc As RENVAREL, menuText As String, entry As String) As Action
        Return Sub()
            Dim drop = All(dc.GridControl).OfType(Of ToolStrip)().SelectMany(Function(t) t.Items.OfType(Of ToolStripDropDownItem)()).First(Function(i) i.Text = menuText)
            drop.ShowDropDown()
            If entry IsNot Nothing Then drop.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text = entry).PerformClick()
            drop.HideDropDown()
        End Sub
    End Function

    ' On the record screen that `open` opens, runs the user's steps from the screen's own message loop; the screen is then
    ' closed. Message boxes get the default answer (OK, Yes).
    Private Shared Sub OnScreen(open As Action, steps As Action(Of TorviLin.ctlReference))
        Dim handled = New HashSet(Of Form)()
        Desk.Run(open, Function(f)
            If handled.Contains(f) Then Return True
            If TypeOf f IsNot SWMainForm Then Return False
            Dim sw = DirectCast(f, SWMainForm)
            handled.Add(f)
            sw.BeginInvoke(New Action(Sub()
                Try : steps(sw.ctlSWRefMain) : Catch ex As Exception : Desk.Seen.Add(ex.ToString()) : Finally : sw.Close() : End Try
            End Sub))
            Return True
        End Function)
    End Sub

    ' The user's "Preview New Screens" unticked, read from their settings as at the login: the classic screens, not the framework's HTML ones.
    Private Shared Sub Classic()
        Desk.Sql("UPDATE SecUsers SET UserConfiguration = 'CFG_PREVIEWNEWSCREENS=N" & vbCrLf & "' WHERE UserID = 'ADMIN'")
        Program.Sys.ReadPersonalConfiguration()
    End Sub

    Private Shared Function Open(main As MainForm, menu As String) As RENVAREL
        Classic()
        Return DataCentreTests.Open(main, menu)
    End Function

    Private Shared Function Value(sql As String) As Object
        Return LorraTia.Results.Framework.DatabaseHelper.Read(sql, Nothing).Select(Function(r) r.Values.First()).FirstOrDefault()
    End Function

    <Fact>
    Public Sub A_contact_opened_from_the_grid_saves_an_edit()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9961")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, City, AssignedTo, Private, UpdatedOn) VALUES (9961, 'Record, Rita', 'Record', 'Rita', 'Lyon', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)")
        Try
            Dim dc = Open(main, "My Contacts")
            Dim grid = dc.GridControl.BaseGridView
            grid.ActiveRow = grid.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single(Function(r) r.Cells("ContactID").Value.ToString() = "9961")
            Desk.Seen.Clear()
            OnScreen(Menu(dc, "Open", "Contact - Profile"), Sub(ctl)
                [Set](ctl, "City", "Nantes")
                Press(ctl, "cmdSave_Click")
            End Sub)
            Assert.Equal(New Object() {"Nantes", "ADMIN"}, LorraTia.Results.Framework.DatabaseHelper.Read("SELECT City, UpdatedBy FROM Results_Contacts WHERE ContactID = 9961", Nothing)(0).Values.ToArray())
        Finally
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9961")
        End Try
    End Sub

    <Fact>
    Public Sub A_contact_added_from_the_grid_needs_its_last_name()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Contacts WHERE City = 'Addville'")
        Try
            Dim dc = Open(main, "My Contacts")
            Desk.Seen.Clear()
            OnScreen(Menu(dc, "Add", "Contact - Profile"), Sub(ctl)
                [Set](ctl, "City", "Addville")
                Press(ctl, "cmdSave_Click")   ' no last name yet
                [Set](ctl, "LastName", "Newman")
                Press(ctl, "cmdSave_Click")
            End Sub)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("Required Field: Last Name"))
            Dim rows = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT ContactID, LastName FROM Results_Contacts WHERE City = 'Addville'", Nothing)
            Assert.Equal("Newman", Assert.Single(rows)("LastName"))
            Assert.Equal(Value("SELECT MAX(ContactID) FROM Results_Contacts"), rows(0)("ContactID"))
        Finally
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Results_Contacts WHERE City = 'Addville'")
        End Try
    End Sub

    <Fact>
    Public Sub A_contact_opened_from_the_grid_is_deleted()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9962")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, AssignedTo, Private, UpdatedOn) VALUES (9962, 'Gone, Gil', 'Gone', 'Gil', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)")
        Try
            Dim dc = Open(main, "My Contacts")
            Dim grid = dc.GridControl.BaseGridView
            grid.ActiveRow = grid.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single(Function(r) r.Cells("ContactID").Value.ToString() = "9962")
            Desk.Seen.Clear()
            OnScreen(Menu(dc, "Open", "Contact - Profile"), Sub(ctl) Press(ctl, "cmdDelete_Click"))   ' its question answered Yes
            Assert.Null(Value("SELECT ContactID FROM Results_Contacts WHERE ContactID = 9962"))
        Finally
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9962")
        End Try
    End Sub

    ' The Contacts data centre's Add menu adds a linked record for the selected contact (SWBeforeNew takes its ID).
    Private Shared Sub AddForContact(main As MainForm, contactId As Integer, entry As String, steps As Action(Of TorviLin.ctlReference))
        Dim dc = Open(main, "My Contacts")
        Dim grid = dc.GridControl.BaseGridView
        grid.ActiveRow = grid.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single(Function(r) r.Cells("ContactID").Value.ToString() = contactId.ToString())
        Desk.Seen.Clear()
        OnScreen(Menu(dc, "Add", entry), steps)
    End Sub

    <Fact>
    Public Sub An_expense_added_for_a_contact_is_saved_with_its_amount_rounded_to_cents()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9963")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, UpdatedOn) VALUES (9963, 'Spender, Sam', 'Spender', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)")
        Desk.Sql("DELETE FROM Results_Expenses WHERE ContactID = 9963")
        Try
            AddForContact(main, 9963, "Expense", Sub(ctl)
                [Set](ctl, "ExpenseDescription", "Parking")
                [Set](ctl, "ExpenseAmount", 12.3456)
                Press(ctl, "cmdSave_Click")
            End Sub)
            Dim rows = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT ExpenseID, ExpenseDescription, ExpenseAmount, UpdatedBy FROM Results_Expenses WHERE ContactID = 9963", Nothing)
            Assert.Equal(New Object() {"Parking", 12.35D, "ADMIN"}, Assert.Single(rows).Values.Skip(1).ToArray())
            Assert.Equal(Value("SELECT MAX(ExpenseID) FROM Results_Expenses"), rows(0)("ExpenseID"))
        Finally
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Results_Expenses WHERE ContactID = 9963") : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9963")
        End Try
    End Sub

    <Fact>
    Public Sub A_document_added_for_a_contact_needs_a_known_project_code()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9964")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, UpdatedOn) VALUES (9964, 'Writer, Wim', 'Writer', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)")
        Desk.Sql("DELETE FROM Results_Documents WHERE ContactID = 9964")
        Dim today = DateTime.Today
        Try
            AddForContact(main, 9964, "Document", Sub(ctl)
                [Set](ctl, "Description", "Contract scan")
                [Set](ctl, "CategoryCode", "NOSUCH21")
                Press(ctl, "cmdSave_Click")   ' refused: no such project
                [Set](ctl, "CategoryCode", "")
                Press(ctl, "cmdSave_Click")
            End Sub)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("The Project Code 'NOSUCH21' is not Valid"))
            Dim row = Assert.Single(LorraTia.Results.Framework.DatabaseHelper.Read("SELECT Description, Owner, DocumentDate FROM Results_Documents WHERE ContactID = 9964", Nothing))
            Assert.Equal(New Object() {"Contract scan", "ADMIN"}, row.Values.Take(2).ToArray())
            Assert.InRange(DirectCast(row("DocumentDate"), DateTime), today, DateTime.Today)   ' the day it was added
        Finally
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Results_Documents WHERE ContactID = 9964") : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9964")
        End Try
    End Sub

    <Fact>
    Public Sub A_group_added_for_a_contact_cannot_expire_before_it_takes_effect()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9965")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, UpdatedOn) VALUES (9965, 'Member, Mo', 'Member', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)")
        Desk.Sql("DELETE FROM Results_ContactCategories WHERE ContactID = 9965")
        Try
            AddForContact(main, 9965, "Group", Sub(ctl)
                [Set](ctl, "CategoryCode", "H21G")
                [Set](ctl, "EffectiveDate", New DateTime(2025, 6, 1))
                [Set](ctl, "ExpirationDate", New DateTime(2025, 1, 1))
                Press(ctl, "cmdSave_Click")   ' refused
                [Set](ctl, "ExpirationDate", New DateTime(2026, 6, 1))
                Press(ctl, "cmdSave_Click")
            End Sub)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("The Expiration Date cannot be less than the Effective Date."))
            Dim row = Assert.Single(LorraTia.Results.Framework.DatabaseHelper.Read("SELECT CategoryCode, EffectiveDate, ExpirationDate FROM Results_ContactCategories WHERE ContactID = 9965", Nothing))
            Assert.Equal(New Object() {"H21G", New DateTime(2025, 6, 1), New DateTime(2026, 6, 1)}, row.Values.ToArray())
        Finally
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Results_ContactCategories WHERE ContactID = 9965") : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9965")
        End Try
    End Sub

    <Fact>
    Public Sub An_associate_added_for_a_contact_gets_its_names_and_phones_built()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9966")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, UpdatedOn) VALUES (9966, 'Boss, Bea', 'Boss', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)")
        Desk.Sql("DELETE FROM Results_ContactAssociates WHERE ContactID = 9966")
        Try
            AddForContact(main, 9966, "Associate", Sub(ctl)
                Press(ctl, "cmdSave_Click")   ' no name at all
                [Set](ctl, "FirstName", "Ann")
                [Set](ctl, "LastName", "Assoc")
                [Set](ctl, "City", "Paris")
                [Set](ctl, "PhoneWork", "555-0101")
                Press(ctl, "cmdSave_Click")
            End Sub)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("The Display Name cannot be blank."))
            Dim row = Assert.Single(LorraTia.Results.Framework.DatabaseHelper.Read("SELECT DisplayName, FullName, CityStateZip, AllPhoneNumbers FROM Results_ContactAssociates WHERE ContactID = 9966", Nothing))
            Assert.Equal(New Object() {"Assoc, Ann", "Ann Assoc", "Paris", "Work: 555-0101"}, row.Values.ToArray())
        Finally
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Results_ContactAssociates WHERE ContactID = 9966") : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9966")
        End Try
    End Sub

    <Fact>
    Public Sub A_product_added_for_a_contact_needs_its_code_and_keeps_cost_to_cents()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9967")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, UpdatedOn) VALUES (9967, 'Maker, Max', 'Maker', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)")
        Desk.Sql("DELETE FROM Results_Products WHERE ContactID = 9967 OR ProductCode = 'H21P'")
        Try
            AddForContact(main, 9967, "Product", Sub(ctl)
                [Set](ctl, "ProductDescription", "Widget")
                [Set](ctl, "Cost", 3.456)
                [Set](ctl, "Price", 9.87654)
                Press(ctl, "cmdSave_Click")   ' no code yet
                [Set](ctl, "ProductCode", "H21P")
                Press(ctl, "cmdSave_Click")
            End Sub)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("Required Field: Product Code"))
            Dim row = Assert.Single(LorraTia.Results.Framework.DatabaseHelper.Read("SELECT ProductCode, Cost, Price, Service, UpdatedBy FROM Results_Products WHERE ContactID = 9967", Nothing))
            Assert.Equal(New Object() {"H21P", 3.46D, 9.8765D, "Y", "ADMIN"}, row.Values.ToArray())
        Finally
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Results_Products WHERE ContactID = 9967 OR ProductCode = 'H21P'") : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9967")
        End Try
    End Sub

    ' The Salutation field of a contact screen, on focus, offers the choices built from the contact's names.
    <Fact>
    Public Sub A_contacts_salutation_offers_the_choices_built_from_its_names()
        Desk.Start()
        Dim sw = New TorviLin.clsSW
        For Each kv In {New String() {"Prefix", "Dr"}, New String() {"firstname", "Ann"}, New String() {"lastname", "Lee"}, New String() {"FullName", "Dr Ann Lee"}, New String() {"DisplayName", "Lee, Ann"}, New String() {"Salutation", ""}}
            sw.Fields.Add(New TorviLin.SWField With {.Name = kv(0), .Value = kv(1)}, kv(0))
        Next
        SWResults.SWGotFocus(Program.G_con_intTableContacts, "SALUTATION", sw, "EDIT")
        Dim rows = DirectCast(DirectCast(sw.Fields("Salutation"), TorviLin.SWField).ComboData, Object(,))
        Assert.Equal(New Object() {"Dr Lee", "Ann", "Dr Ann Lee", "Lee, Ann"}, Enumerable.Range(0, rows.GetLength(0)).Select(Function(i) rows(i, 0)).ToArray())
    End Sub

    ' Closing the users screen (table 1) checks the screen definitions: a grid with no fields assigned to it is reported.
    <Fact>
    Public Sub Closing_the_users_screen_reports_a_grid_with_no_fields()
        Desk.Start()
        Desk.Sql("INSERT INTO RefParent (Tab_LinkID, TableName, User_Reference) VALUES (9981, 'Results_Contacts', 'Grid check')")
        Desk.Sql("INSERT INTO RefGrids (Tab_LinkID, Grid_ID, Grid_Name) VALUES (9981, 1, 'EMPTY9981')")
        Dim errors = ""
        Try
            Using screen As New SWMainForm With {.CommonDB = Program.CommonDB}
                Desk.Run(Sub() Assert.False(CBool(GetType(SWMainForm).GetMethod("ValidSWTables", Any).Invoke(screen, Nothing))), Function(f)
                    If TypeOf f Is TorviLin.frmError Then errors = DirectCast(f, TorviLin.frmError).Errors
                    Return False
                End Function)
            End Using
            Assert.Contains("Grid Name:  EMPTY9981 - Does not have any FIELDS ASSIGNED TO THE GRID!", errors)
        Finally
            Desk.Sql("DELETE FROM RefGrids WHERE Tab_LinkID = 9981") : Desk.Sql("DELETE FROM RefParent WHERE Tab_LinkID = 9981")
        End Try
    End Sub
End Class
