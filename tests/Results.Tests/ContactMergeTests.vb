Imports System.IO
Imports System.Windows.Forms
Imports System.Reflection
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree
Imports LorraTia.Results.Framework
Imports Results
Imports Xunit

' The contacts data centre's Combine Contacts tool, opened from the menu as DataCentreTests does, and the
' contact's Rapid Add for Groups, opened as SWResults.RunRapidAdd opens it from the contact's record screen;
' the grid's Export to Excel.
Public Class ContactMergeTests
    Private Shared Function All(c As Control) As IEnumerable(Of Control)
        Return (New Control() {c}).Concat(c.Controls.Cast(Of Control)().SelectMany(AddressOf All))
    End Function

    <Fact>
    Public Sub Combine_moves_the_second_contacts_records_and_missing_fields_into_the_first()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9981, 9982)")
        Desk.Sql("DELETE FROM Results_Activities WHERE ActivityID = 99981")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, City, Email, AssignedTo, Private, UpdatedOn) VALUES " &
            "(9981, 'Merge, Mia', 'Merge', 'Mia', 'Lyon', NULL, 'ADMIN', 'N', NOW() + INTERVAL 1 DAY), (9982, 'Merge, Max', 'Merge', 'Max', 'Nantes', 'max@merge.test', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)")
        Desk.Sql("INSERT INTO Results_Activities (ActivityID, ContactID, Description) VALUES (99981, 9982, 'Call Max')")
        Dim handled = New HashSet(Of Form)()
        Try
            Dim grid = DataCentreTests.Open(main, "My Contacts").GridControl
            For Each r In grid.BaseGridView.Rows.Cast(Of UltraGridRow)().Where(Function(row) (New String() {"9981", "9982"}).Contains(row.Cells("ContactID").Value.ToString())) : r.Cells("Checked").Value = True : Next
            Dim combine = All(grid).OfType(Of ToolStrip)().SelectMany(Function(t) t.Items.Cast(Of ToolStripItem)()).First(Function(i) i.Text = "Combine Contacts")
            Desk.Seen.Clear()
            Desk.Run(AddressOf combine.PerformClick,
                Function(f)
                    If handled.Contains(f) Then Return True
                    Dim c = TryCast(f, CombineContactsForm)
                    If c Is Nothing Then Return False   ' message boxes: the default answer (Yes, OK)
                    If New System.Diagnostics.StackTrace().GetFrames().Any(Function(x) x.GetMethod().Name = "OnLoad") Then Return True
                    handled.Add(f)
                    c.BeginInvoke(New Action(
                        Sub()
                            Try
                                ' The user checks the header of the first contact's column: it becomes the destination.
                                c.ug1.ActiveCell = c.ug1.Rows(0).Cells(1)
                                c.ug1.Rows(0).Cells(1).Value = True
                                Dim [until] = System.DateTime.Now.AddSeconds(20)
                                While Not c.cmdMerge.Enabled AndAlso System.DateTime.Now < [until] : Application.DoEvents() : End While
                                c.cmdMerge.PerformClick()
                            Finally
                                If Not c.IsDisposed AndAlso c.Visible Then c.Close()
                            End Try
                        End Sub))
                    Return True
                End Function)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("The Merge has completed successfully."))
            Dim rows = DatabaseHelper.Read("SELECT ContactID, City, Email FROM Results_Contacts WHERE ContactID IN (9981, 9982)", Nothing)
            Assert.Equal(New Object() {9981, "Lyon", "max@merge.test"}, rows.Single().Values.ToArray())
            Assert.Equal(Of Object)(9981, DatabaseHelper.ReadScalar("SELECT ContactID FROM Results_Activities WHERE ActivityID = 99981", Nothing))
        Finally
            DataCentreTests.Close(main)
            Desk.Sql("DELETE FROM Results_Activities WHERE ActivityID = 99981")
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9981, 9982)")
        End Try
    End Sub
    <Fact>
    Public Sub Rapid_add_for_groups_adds_the_ticked_group_to_the_contact()
        Desk.Start()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9991")
        Desk.Sql("DELETE FROM Results_ContactCategories WHERE ContactID = 9991")
        Desk.Sql("DELETE FROM Lookup_ContactCategoryCodes WHERE Code IN ('H21AA', 'H21AB')")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private) VALUES (9991, 'Group, Gil', 'Group', 'ADMIN', 'N')")
        Desk.Sql("INSERT INTO Lookup_ContactCategoryCodes (Code, Description, ProjectCategory) VALUES ('H21AA', 'Alpha club', 'H21A'), ('H21AB', 'Beta club', 'H21A')")
        Try
            Desk.Seen.Clear()
            Dim started = False
            Using c = New ContactCategoriesAddForm With {.RecID = 9991, .AddWhat = ""}   ' RunRapidAdd(sw, contact, "GROUPS")
                Desk.Run(Sub() c.ShowDialog(),
                    Function(f)
                        If f IsNot c Then Return Desk.MsgText(f).Contains("Nothing was done") AndAlso Click(f, "No")   ' stay for another try
                        If started OrElse New System.Diagnostics.StackTrace().GetFrames().Any(Function(x) x.GetMethod().Name = "OnLoad") Then Return True
                        started = True
                        c.BeginInvoke(New Action(
                            Sub()
                                Try
                                    c.cmdProcess.PerformClick()   ' nothing ticked yet
                                    Dim box = DirectCast(GetType(ContactCategoriesAddForm).GetField("intCheckboxCell", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static).GetValue(c), Integer)
                                    Dim node = c.utrPick.Nodes.Cast(Of UltraTreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of UltraTreeNode)()).First(Function(n) n.Cells.Cast(Of UltraTreeNodeCell)().Any(Function(x) If(x.Value, "").ToString() = "H21AA"))
                                    node.Cells(box).Value = True
                                    c.cmdProcess.PerformClick()
                                Finally
                                    If Not c.IsDisposed AndAlso c.Visible Then c.Close()
                                End Try
                            End Sub))
                        Return True
                    End Function)
            End Using
            Assert.Contains(Desk.Seen, Function(s) s.Contains("0 Records have been added"))
            Assert.Contains(Desk.Seen, Function(s) s.Contains("1 Record has been added"))
            Dim codes = DatabaseHelper.Read("SELECT CategoryCode, AddedBy FROM Results_ContactCategories WHERE ContactID = 9991", Nothing)
            Assert.Equal(New Object() {"H21AA", "ADMIN"}, codes.Single().Values.ToArray())
        Finally
            Desk.Sql("DELETE FROM Results_ContactCategories WHERE ContactID = 9991")
            Desk.Sql("DELETE FROM Lookup_ContactCategoryCodes WHERE Code IN ('H21AA', 'H21AB')")
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9991")
        End Try
    End Sub

    <Fact>
    Public Sub Export_to_excel_writes_only_the_checked_contacts_of_the_grid()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9993, 9994, 9995)")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private, UpdatedOn) VALUES " &
            "(9993, 'Excel, Ella', 'Excel', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY), (9994, 'Excel, Emil', 'Excel', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY), (9995, 'Excel, Eve', 'Excel', 'ADMIN', 'N', NOW() + INTERVAL 1 DAY)")
        Dim file = Path.Combine(Path.GetTempPath(), "h21a" & Guid.NewGuid().ToString("N") & ".xls")
        Try
            Dim grid = DataCentreTests.Open(main, "My Contacts").GridControl
            ' The user ticks two contacts, then clears Emil's box; Eve's is never touched.
            For Each r In grid.BaseGridView.Rows.Cast(Of UltraGridRow)().Where(Function(row) (New String() {"9993", "9994"}).Contains(row.Cells("ContactID").Value.ToString())) : r.Cells("Checked").Value = True : Next
            grid.BaseGridView.Rows.Cast(Of UltraGridRow)().Single(Function(r) r.Cells("ContactID").Value.ToString() = "9994").Cells("Checked").Value = False
            Desk.Seen.Clear()
            ExportToExcel(grid, file)
            Assert.True(System.IO.File.Exists(file), String.Join(vbLf, Desk.Seen))
            Dim sheet = System.IO.File.ReadAllText(file)
            Assert.Contains("Excel, Ella", sheet)
            Assert.DoesNotContain("Excel, Emil", sheet)
            Assert.DoesNotContain("Excel, Eve", sheet)
        Finally
            DataCentreTests.Close(main) : System.IO.File.Delete(file) : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (9993, 9994, 9995)")
        End Try
    End Sub

    ' The activities data centre's Completed column (1 for a completed activity) is written as Y or N.
    <Fact>
    Public Sub Export_to_excel_writes_a_completed_activity_as_Y()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Results_Activities WHERE ActivityID = 99931")
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9993")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, AssignedTo, Private) VALUES (9993, 'Excel, Ella', 'Excel', 'ADMIN', 'N')")
        Desk.Sql("INSERT INTO Results_Activities (ActivityID, ContactID, AssignedTo, StartDate, StartDateTime, Completed, Description) VALUES (99931, 9993, 'ADMIN', CURDATE() + INTERVAL 1 DAY, CURDATE() + INTERVAL 1 DAY, 'Y', 'Done h21a')")
        Dim file = Path.Combine(Path.GetTempPath(), "h21a" & Guid.NewGuid().ToString("N") & ".xls")
        Try
            Dim grid = DataCentreTests.Open(main, "Activities Management").GridControl
            grid.BaseGridView.Rows.Cast(Of UltraGridRow)().Single(Function(r) r.Cells("ActivityID").Value.ToString() = "99931").Cells("Checked").Value = True
            ExportToExcel(grid, file)
            Dim ss = System.Xml.Linq.XNamespace.Get("urn:schemas-microsoft-com:office:spreadsheet")
            Dim rows = System.Xml.Linq.XDocument.Load(file).Descendants(ss + "Row").Select(Function(r) r.Elements(ss + "Cell").ToDictionary(Function(c) c.Attribute(ss + "Index").Value, Function(c) c.Value)).ToList()
            Dim completed = rows.First(Function(r) r.ContainsValue("Completed")).First(Function(c) c.Value = "Completed").Key
            Assert.Equal("Y", rows.Single(Function(r) r.ContainsValue("Done h21a"))(completed))
        Finally
            DataCentreTests.Close(main) : System.IO.File.Delete(file)
            Desk.Sql("DELETE FROM Results_Activities WHERE ActivityID = 99931") : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9993")
        End Try
    End Sub

    ' Export to Excel from the grid's menu, saved as the given file through the save dialog.
    Private Shared Sub ExportToExcel(grid As BaseGridControl, file As String)
        Dim handled = New HashSet(Of Form)()
        Dim excel = All(grid).OfType(Of ToolStrip)().SelectMany(Function(t) t.Items.OfType(Of ToolStripDropDownItem)()).SelectMany(Function(i) i.DropDownItems.Cast(Of ToolStripItem)()).First(Function(i) i.Text = "Export to Excel")
        Desk.Run(AddressOf excel.PerformClick,
            Function(f)
                If handled.Contains(f) Then Return True
                Dim save = f.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Save")
                If save Is Nothing Then Return False
                handled.Add(f)
                All(f).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file   ' the save dialog's file name
                f.BeginInvoke(New Action(AddressOf save.PerformClick))
                Return True
            End Function)
    End Sub

    Private Shared Function Click(f As Form, button As String) As Boolean
        f.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = button).PerformClick()
        Return True
    End Function
End Class
