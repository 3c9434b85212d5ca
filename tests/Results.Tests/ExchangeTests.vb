Imports System.IO
Imports System.Windows.Forms
Imports Results
Imports Xunit

' Export (and import) of delimited files through the forms that ProcessMenuOption opens.
Public Class ExchangeTests
    Private Shared Function Loading() As Boolean
        Return New System.Diagnostics.StackTrace().GetFrames().Any(Function(x) x.GetMethod().Name = "OnLoad")
    End Function

    ' The user's clicks on a dialog, from its own message loop (the timer doesn't tick inside its own handler);
    ' a failure closes the dialog so that no window stays open.
    Private Shared Sub Steps(f As Form, steps As Action)
        f.BeginInvoke(New Action(Sub()
                                     Try
                                         steps.Invoke()
                                     Catch e As Exception
                                         Desk.Seen.Add("failed: " & e.ToString())
                                         f.Close()
                                     End Try
                                 End Sub))
    End Sub

    <Fact>
    Public Sub Export_writes_the_contacts_table_as_a_csv_file()
        Desk.Start()
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9921")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, FirstName, City, AssignedTo, Private) VALUES (9921, 'Export, Eve', 'Export', 'Eve', 'Lyon', 'ADMIN', 'N')")
        Dim file = Path.Combine(Path.GetTempPath(), "h21export" & Guid.NewGuid().ToString("N") & ".csv")
        Dim count = Convert.ToInt32(LorraTia.Results.Framework.DatabaseHelper.Read("SELECT COUNT(*) AS n FROM Results_Contacts", Nothing)(0)("n"))
        Dim export As ExportForm = Nothing
        Dim handled = New System.Collections.Generic.HashSet(Of Form)()
        Desk.Seen.Clear()
        Try
            Desk.Menu("Export...", Function(f)
                                       If handled.Contains(f) Then Return True   ' the steps below close it
                                       If TypeOf f Is ExportForm Then
                                           Dim e = DirectCast(f, ExportForm)
                                           If Loading() Then Return True
                                           export = e
                                           handled.Add(export)
                                           Steps(e, Sub()
                                                        e.cboTargetFormat.SelectedIndex = 2   ' Text -- CSV (Comma Delimited)
                                                        e.cmdSelectTarget.PerformClick()
                                                        e.cmdExport.PerformClick()
                                                        e.Close()
                                                    End Sub)
                                           Return True
                                       End If
                                       Dim save = f.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Save")
                                       If save Is Nothing Then Return False
                                       handled.Add(f)
                                       f.Controls.OfType(Of ComboBox)().First(Function(c) c.Text.EndsWith(".CSV")).Text = file   ' the save dialog's file name
                                       f.BeginInvoke(New Action(AddressOf save.PerformClick))
                                       Return True
                                   End Function)
            Assert.NotNull(export)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("A total of  " & count & " Record(s) are ready to be exported."))
            Dim lines = System.IO.File.ReadAllLines(file)
            Assert.Equal(count + 1, lines.Length)
            Assert.StartsWith("RowID,ContactID,", lines(0), StringComparison.OrdinalIgnoreCase)   ' (the framework API, once started, keys the table as contactid)
            Assert.Contains(lines, Function(l) l.Contains(",9921,") AndAlso l.Contains("Export, Eve") AndAlso l.Contains("Lyon"))
            Assert.Contains(lines, Function(l) l.Contains("""Export, Eve"""))   ' a value holding a comma is quoted, so it stays one field
            Assert.Contains(Desk.Seen, Function(s) s.Contains("Export Complete."))
        Finally
            System.IO.File.Delete(file) : Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9921")
        End Try
    End Sub

    <Fact>
    Public Sub Import_adds_the_rows_of_a_tab_delimited_file_as_contacts_of_the_chosen_type()
        Desk.Start()
        Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'IMP'")
        Desk.Sql("INSERT INTO Lookup_ContactTypes (Code, Description) VALUES ('IMP', 'Imported')")
        Desk.Sql("DELETE FROM Results_Contacts WHERE City = 'Nantes21' OR City = 'Town'")
        Dim file = Path.Combine(Path.GetTempPath(), "h21import" & Guid.NewGuid().ToString("N") & ".tsv")
        System.IO.File.WriteAllText(file, "Last" & vbTab & "First" & vbTab & "Town" & vbLf & "Importer" & vbTab & "Ida" & vbTab & "Nantes21" & vbLf)
        Dim handled = New System.Collections.Generic.HashSet(Of Form)()
        Desk.Seen.Clear()
        Try
            Desk.Menu("Import...", Function(f)
                                       If handled.Contains(f) Then Return True   ' the steps below close it
                                       If TypeOf f Is ImportForm Then
                                           Dim i = DirectCast(f, ImportForm)
                                           If Loading() Then Return True
                                           handled.Add(f)
                                           Steps(i, Sub()
                                                        i.cmdSelectSource.PerformClick()
                                                        i.cmdSelectFields.PerformClick()
                                                        i.cmdImport.PerformClick()
                                                        i.cmdExit.PerformClick()
                                                    End Sub)
                                           Return True
                                       End If
                                       If TypeOf f Is ImportSelectFieldsForm Then
                                           Dim s = DirectCast(f, ImportSelectFieldsForm)
                                           If Loading() Then Return True
                                           handled.Add(f)
                                           Steps(s, Sub()
                                                        Desk.Call(s.chkFirstRowContainsFieldNames, "OnClick", EventArgs.Empty)   ' the first line holds the names
                                                        s.ultraGrid.Rows(0).Cells("TargetField").Value = "Last Name"
                                                        s.ultraGrid.Rows(2).Cells("TargetField").Value = "City Name"
                                                        s.ucContact.Value = "IMP"
                                                        s.OK_Button.PerformClick()
                                                    End Sub)
                                           Return True
                                       End If
                                       Dim open = f.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Open")
                                       If open Is Nothing Then Return False
                                       handled.Add(f)
                                       f.Controls.OfType(Of ComboBox)().First(Function(c) Not c.Text.Contains("--")).Text = file   ' the open dialog's file name
                                       f.BeginInvoke(New Action(AddressOf open.PerformClick))
                                       Return True
                                   End Function)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("Records imported: 1"))
            Dim rows = LorraTia.Results.Framework.DatabaseHelper.Read("SELECT LastName, FirstName, ContactType, AddedBy FROM Results_Contacts WHERE City IN ('Nantes21', 'Town')", Nothing)
            Assert.Single(rows)
            Assert.Equal(New Object() {"Importer", DBNull.Value, "IMP", "ADMIN"}, rows(0).Values.Select(Function(v) If(v, DBNull.Value)).ToArray())
        Finally
            System.IO.File.Delete(file) : Desk.Sql("DELETE FROM Results_Contacts WHERE City = 'Nantes21' OR City = 'Town'")
        End Try
    End Sub
End Class
