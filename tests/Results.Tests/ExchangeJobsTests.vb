Imports System.IO
Imports System.Windows.Forms
Imports LorraTia.Results.Framework
Imports Results
Imports Xunit

' Export then import of the exported file (Export... and Import...), and the QuickBooks settings screen's company file.
Public Class ExchangeJobsTests
    Private Shared Function Loading() As Boolean
        Return New Diagnostics.StackTrace().GetFrames().Any(Function(x) x.GetMethod().Name = "OnLoad")
    End Function

    ' The user's clicks on a dialog, from its own message loop (the timer doesn't tick inside its own handler).
    Private Shared Sub Steps(f As Form, steps As Action)
        f.BeginInvoke(New Action(
            Sub()
                Try
                    steps()
                Catch e As Exception
                    Desk.Seen.Add("failed: " & e.ToString()) : f.Close()
                End Try
            End Sub))
    End Sub

    ' A file dialog given the file's name and its button pressed.
    Private Shared Function FileDialog(f As Form, button As String, name As String) As Boolean
        Dim b = f.Controls.OfType(Of Button)().FirstOrDefault(Function(x) x.Text.Replace("&", "") = button)
        If b Is Nothing Then Return False
        f.Controls.OfType(Of ComboBox)().First(Function(c) Not c.Text.Contains("--")).Text = name
        f.BeginInvoke(New Action(AddressOf b.PerformClick))
        Return True
    End Function

    <Fact>
    Public Sub The_exported_contacts_file_imports_back()
        Desk.Start()
        Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'RTX'")
        Desk.Sql("INSERT INTO Lookup_ContactTypes (Code, Description) VALUES ('RTX', 'Round trip')")
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9931")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, LastName, City, AssignedTo, Private) VALUES (9931, 'Rundtur', 'Rundtur', 'Bodo', 'ADMIN', 'N')")
        Dim csv = Path.Combine(Path.GetTempPath(), "d28a" & Guid.NewGuid().ToString("N") & ".csv")
        Dim last = Convert.ToInt32(DatabaseHelper.Read("SELECT MAX(ContactID) AS n FROM Results_Contacts", Nothing)(0)("n"))
        Dim handled = New HashSet(Of Form)()
        Desk.Seen.Clear()
        Try
            Desk.Menu("Export...",
                Function(f)
                    Dim e = TryCast(f, ExportForm)
                    If handled.Contains(f) OrElse (e IsNot Nothing AndAlso Loading()) Then Return True
                    If e Is Nothing Then Return handled.Add(f) AndAlso FileDialog(f, "Save", csv)
                    handled.Add(f)
                    Steps(e, Sub()
                                 e.cboTargetFormat.SelectedIndex = 2   ' Text -- CSV (Comma Delimited)
                                 e.cmdSelectTarget.PerformClick() : e.cmdExport.PerformClick() : e.Close()
                             End Sub)
                    Return True
                End Function)
            Desk.Menu("Import...",
                Function(f)
                    If handled.Contains(f) OrElse ((TypeOf f Is ImportForm OrElse TypeOf f Is ImportSelectFieldsForm) AndAlso Loading()) Then Return True
                    Dim i = TryCast(f, ImportForm), s = TryCast(f, ImportSelectFieldsForm)
                    If i IsNot Nothing Then
                        handled.Add(f)
                        Steps(i, Sub()
                                     i.cboSourceFormat.SelectedIndex = 1   ' Text -- Comma Delimited (.CSV)
                                     i.cmdSelectSource.PerformClick() : i.cmdSelectFields.PerformClick() : i.cmdImport.PerformClick() : i.cmdExit.PerformClick()
                                 End Sub)
                    ElseIf s IsNot Nothing Then
                        handled.Add(f)
                        Steps(s, Sub()
                                     Desk.Call(s.chkFirstRowContainsFieldNames, "OnClick", EventArgs.Empty)   ' the first line holds the names
                                     s.ultraGrid.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single(Function(r) CStr(r.Cells("SourceField").Value) = "LastName").Cells("TargetField").Value = "Last Name"
                                     s.ucContact.Value = "RTX"
                                     s.OK_Button.PerformClick()
                                 End Sub)
                    Else
                        Return handled.Add(f) AndAlso FileDialog(f, "Open", csv)
                    End If
                    Return True
                End Function)
            Assert.Contains(Desk.Seen, Function(x) x.Contains("Export Complete."))
            Assert.Equal(New Object() {"RTX"}, DatabaseHelper.Read("SELECT ContactType FROM Results_Contacts WHERE LastName = 'Rundtur' AND ContactID > @n", Desk.P("@n", last)).Select(Function(r) r("ContactType")).ToArray())
        Finally
            File.Delete(csv)
            Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID > @n OR ContactID = 9931", "@n", last)
            Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'RTX'")
        End Try
    End Sub

    <Fact>
    Public Sub The_company_file_typed_on_the_QuickBooks_settings_screen_is_saved()
        Desk.Start()
        QBIOptimization.DisableQBIOptimization = True   ' as the /qbi0 start switch sets it: the settings go through the profile API
        Try
            Dim company = Path.Combine(Path.GetTempPath(), "d28a-company.qbw")
            Assert.Contains("QBI_QBDataFile=" & company, File.ReadAllText(TypeCompanyFile(company)))
        Finally
            QBIOptimization.DisableQBIOptimization = False
        End Try
    End Sub

    <Fact>
    Public Sub The_country_chosen_on_the_QuickBooks_settings_screen_is_saved_in_the_program_INI_file()
        Desk.Start()
        Dim ini = Program.Sys.INIPath
        Dim country = Program.Sys.Configuration.Country
        Program.Sys.INIPath = Path.GetTempFileName()
        Try
            TypeCompanyFile(Path.Combine(Path.GetTempPath(), "d28a-company.qbw"), "UK or Canada")
            Assert.Contains("CFG_COUNTRY=UK", File.ReadAllText(Program.Sys.INIPath))
        Finally
            File.Delete(Program.Sys.INIPath) : Program.Sys.INIPath = ini : Program.Sys.Configuration.Country = country
        End Try
    End Sub

    ' With no company file set, the connection check brings up the settings screen, where the user types one (and a
    ' country, if given) and tabs on; gives the QuickBooks INI file. (Mono runs QBIGlobals' initializer when a method that
    ' reads it is compiled: not before the start.)
    Private Shared Function TypeCompanyFile(company As String, Optional country As String = Nothing) As String
        QBIXML.SetQBIMainVariables()
        QBIGlobals.g_strQBDataFile = ""
        Dim ver = ""
        Dim seen = False
        Desk.Run(Sub() QBIMain.CheckQBConnection(ver),
            Function(f)
                Dim c = TryCast(f, QBIConfigOptionsForm)
                If c Is Nothing Then Return False
                If Not seen Then
                    seen = True
                    Steps(c, Sub()
                                 c.txtChgQBCompFile.Text = company
                                 Desk.Call(c, "txtChgQBCompFile_Leave", c.txtChgQBCompFile, EventArgs.Empty)
                                 If country IsNot Nothing Then c.cboCountry.Text = country : Desk.Call(c, "cboCountry_Leave", c.cboCountry, EventArgs.Empty)
                                 c.Close()
                             End Sub)
                End If
                Return True
            End Function)
        Assert.True(seen, String.Join("; ", Desk.Seen))
        Return QBIGlobals.g_strIniFileName
    End Function
End Class
