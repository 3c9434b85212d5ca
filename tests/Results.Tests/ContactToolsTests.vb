Imports System.Reflection
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinTree
Imports Results
Imports Xunit

' The contacts data centre's grid tools (find duplicates, group search by category), opened from the menu as DataCentreTests does.
Public Class ContactToolsTests
    Private Shared Function All(c As Control) As IEnumerable(Of Control)
        Return (New Control() {c}).Concat(c.Controls.Cast(Of Control)().SelectMany(AddressOf All))
    End Function

    ' The two twins share a display name and an address in one city; the third has its own.
    <Theory>
    <InlineData("Display Name")>
    <InlineData("Address Line 1 and City Name")>
    Public Sub Find_duplicates_lists_the_contacts_that_share_the_chosen_field(field As String)
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9961, 9962, 9963)")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, AddressLine1, City, AssignedTo, Private, UpdatedOn) VALUES " &
            "(9961, 'Twin, Tia h21d', 'Twin', 'Tia', '1 Elm h21d', 'Lyon', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY), (9962, 'Twin, Tia h21d', 'Twin', 'Tia', '1 Elm h21d', 'Lyon', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY), " &
            "(9963, 'Single, Sam h21d', 'Single', 'Sam', '9 Oak h21d', 'Lyon', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)")
        Try
            Dim grid = DataCentreTests.Open(main, "My Contacts").GridControl
            Dim find = All(grid).OfType(Of ToolStrip)().SelectMany(Function(t) t.Items.Cast(Of ToolStripItem)()).First(Function(i) i.Text = "Find Duplicates")
            Desk.Run(AddressOf find.PerformClick,
                Function(f)
                    Dim d = TryCast(f, SelectDuplicateForm)
                    If d Is Nothing Then Return False
                    d.lstFields.SelectedItem = field
                    d.cmdOK.PerformClick()
                    Return True
                End Function)
            Dim ids = grid.BaseGridView.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Select(Function(r) r.Cells("ContactID").Value.ToString()).ToList()
            Assert.Contains("9961", ids)
            Assert.Contains("9962", ids)
            Assert.DoesNotContain("9963", ids)
        Finally
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9961, 9962, 9963)")
        End Try
    End Sub
    <Fact>
    Public Sub Group_search_lists_the_contacts_in_the_ticked_category()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9971, 9972)")
        Desk.Sql("DELETE FROM Results_ContactCategories WHERE ContactID IN (9971, 9972)")
        Desk.Sql("DELETE FROM Lookup_ContactCategoryCodes WHERE Code IN ('H21DA', 'H21DB')")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, AssignedTo, Private, UpdatedOn) VALUES " &
            "(9971, 'Alpha, Al h21d', 'Alpha', 'Al', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY), (9972, 'Beta, Bo h21d', 'Beta', 'Bo', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)")
        Desk.Sql("INSERT INTO Lookup_ContactCategoryCodes (Code, Description, ProjectCategory) VALUES ('H21DA', 'Alpha group', 'H21D'), ('H21DB', 'Beta group', 'H21D')")
        Desk.Sql("INSERT INTO Results_ContactCategories (CategoryID, ContactID, CategoryCode) VALUES (99971, 9971, 'H21DA'), (99972, 9972, 'H21DB')")
        Dim handled = New HashSet(Of Form)()
        Try
            Dim grid = DataCentreTests.Open(main, "My Contacts").GridControl
            Dim search = All(grid).OfType(Of ToolStrip)().SelectMany(Function(t) t.Items.Cast(Of ToolStripItem)()).First(Function(i) i.Text = "Group Search")
            Desk.Seen.Clear()
            Desk.Run(AddressOf search.PerformClick,
                Function(f)
                    If handled.Contains(f) Then Return True
                    Dim c = TryCast(f, ContactCategoriesAddForm)
                    If c Is Nothing Then Return False
                    If New System.Diagnostics.StackTrace().GetFrames().Any(Function(x) x.GetMethod().Name = "OnLoad") Then Return True
                    handled.Add(f)
                    c.BeginInvoke(New System.Action(
                        Sub()
                            Try
                                c.cmdProcess.PerformClick()   ' nothing ticked yet
                                Dim box = DirectCast(GetType(ContactCategoriesAddForm).GetField("intCheckboxCell", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static).GetValue(c), Integer)
                                Dim node = c.utrPick.Nodes.Cast(Of UltraTreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of UltraTreeNode)()).First(Function(n) n.Cells.Cast(Of UltraTreeNodeCell)().Any(Function(x) If(x.Value, "").ToString() = "H21DA"))
                                node.Cells(box).Value = True
                                c.cmdProcess.PerformClick()
                            Finally
                                If Not c.IsDisposed AndAlso c.Visible Then c.Close()
                            End Try
                        End Sub))
                    Return True
                End Function)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("Please Select at least one Entry"))
            Dim ids = grid.BaseGridView.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Select(Function(r) r.Cells("ContactID").Value.ToString()).ToList()
            Assert.Equal(New String() {"9971"}, ids.Where(Function(x) x = "9971" OrElse x = "9972").ToArray())
        Finally
            DataCentreTests.Close(main)
            Desk.Sql("DELETE FROM Results_ContactCategories WHERE ContactID IN (9971, 9972)")
            Desk.Sql("DELETE FROM Lookup_ContactCategoryCodes WHERE Code IN ('H21DA', 'H21DB')")
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9971, 9972)")
        End Try
    End Sub
End Class
