Imports System.Diagnostics
Imports System.Windows.Forms
Imports LorraTia.Results.Framework
Imports QuickBaseStandIn
Imports Results
Imports Xunit

' The program started with its -fenmedor switch (its framework API then carries the FENMEDOR integration),
' behind the licence check as Desk starts it; the settings form opened from the ribbon as the user opens it,
' against the QuickBase stand-in that QuickBaseClient's address setting points at.
Public Class FenmedorSettingsTests
    Const User As String = "sync@example.com", Password As String = "qb-secret"
    Private Shared main As MainForm
    Private Shared quickBase As QuickBaseServer

    Private Shared Sub Start()
        If main IsNot Nothing Then Return
        Environment.SetEnvironmentVariable("QuickBaseURL", "http://127.0.0.1:18091/db/")
        quickBase = If(quickBase, New QuickBaseServer(Environment.GetEnvironmentVariable("QuickBaseURL"), User, Password))
        Desk.Switches = New String() {"fenmedor"}
        main = Desk.Start()
        Dim ok As Boolean = False
        Desk.Run(
            Sub()
                ResultsAPIController.InitializeAPI()
                ok = ResultsAPIController._apiInitialized.WaitOne(30000) AndAlso ResultsAPIController.LoginAPI("ADMIN", "PW")
                Program.ReadUserConfiguration()   ' after LoginAPI, as FrameworkLogin does: the session's login time is the last one stamped
                main.Show()
            End Sub)
        Assert.True(ok AndAlso Program.isIntuitFENMEDOR, String.Join("; ", Desk.Seen))
    End Sub

    Private Shared Sub Account(user As String, password As String, enabled As Boolean)
        Desk.Sql("UPDATE results_fenmedor_configuration SET fenmedor_master_username = @u, fenmedor_master_password = @p, integration_enabled = @e, refresh_on_login = 0, refresh_interval = 240, orphan_notifications = 0, current_sync_owner = '', last_updated = @d",
            "@u", user, "@p", LorraTia.Results.BusinessLogic.ResultsDesktopAuthProvider.r4w_crypt(password), "@e", enabled, "@d", System.DateTime.Now.AddDays(-30))
    End Sub

    ' A command of the ribbon's Sales & Marketing tab (or another), as the user sees it.
    Private Shared Function Command(text As String, Optional tabText As String = "Sales & Marketing") As ToolStripItem
        Dim tab = main.Controls.Cast(Of Control)().SelectMany(Function(c) c.Controls.OfType(Of MenuStrip)()).Single().Items.OfType(Of ToolStripMenuItem)().Single(Function(t) t.Text = tabText)
        Dim item = tab.DropDownItems.Cast(Of ToolStripItem)().Single(Function(i) i.Text = text)
        Assert.True(item.Available)
        Return item
    End Function

    ' Opens FENMEDOR Master Settings from the ribbon; each tick hands the form to step until it returns true (then it is closed).
    Private Shared Function Settings([step] As Func(Of FENMEDORSettingsForm, Boolean)) As List(Of String)
        Desk.Seen.Clear()
        Dim item = Command("FENMEDOR Master Settings")
        Dim clock = Stopwatch.StartNew()
        Dim shown As FENMEDORSettingsForm = Nothing
        Desk.Run(Sub() item.PerformClick(),
            Function(f)
                Dim s = TryCast(f, FENMEDORSettingsForm)
                If s Is Nothing Then Return False
                shown = s
                Return Not [step](s) AndAlso clock.Elapsed.TotalSeconds < 60
            End Function)
        ' Mono keeps the message boxes the form showed as its owned forms; disposed here, not by the finalizer at unload.
        For Each box In If(shown?.OwnedForms, New Form() {}) : box.Dispose() : Next
        shown?.Dispose()
        Return Desk.Seen.ToList()
    End Function

    <Fact>
    Public Sub Check_credentials_saves_the_account_only_when_quickbase_accepts_it()
        Start()
        Account("", "", False)
        Dim [step] As Integer = 0
        Dim refused As Object = Nothing
        Dim seen = Settings(
            Function(f)
                If [step] = 0 Then
                    f.TextBoxUsername.Text = User : f.TextBoxPassword.Text = "wrong" : f.NumberRefreshInterval.Value = 60 : f.ButtonCheckCredentials.PerformClick() : [step] = 1
                ElseIf [step] = 1 AndAlso Desk.Seen.Any(Function(s) s.Contains("incorrect")) Then
                    refused = DatabaseHelper.ReadScalar("SELECT fenmedor_master_username FROM results_fenmedor_configuration", Nothing)
                    f.TextBoxPassword.Text = Password : f.ButtonCheckCredentials.PerformClick() : [step] = 2
                End If
                Return [step] = 2 AndAlso Desk.Seen.Any(Function(s) s.Contains("All changes have been saved."))
            End Function)
        Assert.True(seen.Any(Function(s) s.Contains("The username and/or password that you entered are incorrect.")) AndAlso seen.Any(Function(s) s.Contains("Login Succeeded")), String.Join("; ", seen))
        Assert.Equal(Of Object)("", refused)
        Dim row = DatabaseHelper.Read("SELECT fenmedor_master_username, fenmedor_master_password, integration_enabled, refresh_interval FROM results_fenmedor_configuration").Single()
        Assert.Equal(Of Object)(User, row("fenmedor_master_username"))
        Assert.Equal(Password, LorraTia.Results.BusinessLogic.ResultsDesktopAuthProvider.r4w_uncrypt(DirectCast(row("fenmedor_master_password"), String)))
        Assert.Equal(Of Object)(True, row("integration_enabled"))
        Assert.Equal(Of Object)(60, row("refresh_interval"))
    End Sub

    ' The form opens with a stored, valid account whose last sync was a year ago on today's date: the sync shows as that date,
    ' and once the form's own check of the account is done a changed setting is saved with Save Changes.
    <Fact>
    Public Sub Settings_show_last_years_sync_as_its_date_and_save_a_change_after_the_forms_account_check()
        Start()
        Account(User, Password, True)
        Dim lastYear = New System.DateTime(System.DateTime.Today.Year - 1, 1, 1, 9, 30, 0).AddDays(System.DateTime.Today.DayOfYear - 1)
        Desk.Sql("UPDATE results_fenmedor_configuration SET last_updated = @d", "@d", lastYear)
        Dim [step] As Integer = 0
        Dim label As String = Nothing
        Dim seen = Settings(
            Function(f)
                If [step] = 0 AndAlso f.ButtonSyncNow.Enabled Then
                    label = f.LabelLastSynch.Text
                    f.NumberRefreshInterval.Value = 90 : f.ButtonSaveChanges.PerformClick() : [step] = 1
                End If
                Return [step] = 1 AndAlso Desk.Seen.Any(Function(s) s.Contains("All changes have been saved."))
            End Function)
        Assert.Equal("Last Synchronization: " & lastYear.ToString(), label)
        Assert.True(seen.Any(Function(s) s.Contains("All changes have been saved.")), String.Join("; ", seen))
        Assert.Equal(Of Object)(90, DatabaseHelper.ReadScalar("SELECT refresh_interval FROM results_fenmedor_configuration", Nothing))
    End Sub

    ' Saves the account, puts the sales (order number, product, type, version; each with its licence) for the contact with
    ' CAN 220901 in the QuickBase stand-in, and runs Sync Now from the settings form until it has finished.
    Private Shared Sub Sync(ParamArray sales As (order As String, product As String, type As String, version As String)())
        Account(User, Password, True)
        Desk.Sql("DELETE FROM results_fenmedor_productsordereddetail")
        Desk.Sql("DELETE FROM results_fenmedor_productsordered")
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 22091")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, IRPCAN, CompanyName) VALUES (22091, 220901, 'Fenwick Tools')")
        quickBase.Tables.Clear()
        For Each s In sales
            quickBase.AddRecord("PRODUCTION_SALES_DB_ID", System.DateTime.Now.AddDays(-1), ("order_number", s.order), ("end_user_can", "220901"), ("company_name", "Fenwick Tools"), ("product", s.product), ("product_type", s.type), ("version_year", s.version))
            quickBase.AddRecord("PRODUCTION_ORDERS_DB_ID", System.DateTime.Now.AddDays(-1), ("order_number", s.order), ("license_number", "LIC" & s.order.Substring(2)))
        Next
        Dim [step] As Integer = 0
        Dim seen = Settings(
            Function(f)
                ' The user confirms the account (which saves it and signs the integration in), then clicks Sync Now.
                If [step] = 0 Then
                    f.ButtonCheckCredentials.PerformClick() : [step] = 1
                ElseIf [step] = 1 AndAlso Desk.Seen.Any(Function(s) s.Contains("All changes have been saved.")) AndAlso f.ButtonSyncNow.Enabled Then
                    f.ButtonSyncNow.PerformClick() : [step] = 2
                    ' The finished sync shows its own time (the account's last sync was 30 days ago).
                ElseIf [step] = 2 AndAlso (f.LabelLastSynch.Text.StartsWith("Last Synchronization: Today") OrElse f.LabelLastSynch.Text.StartsWith("Last Synchronization: Yesterday")) Then
                    [step] = 3 : Return True
                End If
                Return False
            End Function)
        Assert.True([step] = 3, String.Join("; ", seen))
    End Sub

    <Fact>
    Public Sub Sync_now_imports_the_sales_and_licences_and_links_them_to_contacts()
        Start()
        Sync(("SO-2291", "Payroll", "Desktop", "2023"))
        Dim sale = DatabaseHelper.Read("SELECT originalordernumber, contactid, commited FROM results_fenmedor_productsordered").Single()
        Assert.Equal(Of Object)("SO-2291", sale("originalordernumber"))
        Assert.Equal(Of Object)(22091, sale("contactid"))
        Assert.Equal(Of Object)(True, sale("commited"))
        Assert.Equal(Of Object)("LIC-2291", DatabaseHelper.ReadScalar("SELECT licensenumber FROM results_fenmedor_productsordereddetail", Nothing))
    End Sub

    ' Sales & Marketing > FENMEDOR Products lists the synced sales with their product, type and version; its search pane's
    ' Product keeps the one sale of that product, a product that no sale has is reported; a row opens its sale (screen 206).
    <Fact>
    Public Sub Fenmedor_products_lists_the_synced_sales_finds_them_by_product_and_opens_one()
        Start()
        Sync(("SO-2301", "Payroll", "Desktop", "2023"), ("SO-2302", "Tax Suite", "Online", "2024"))
        ' The user's "Preview New Screens" unticked: the classic record screens (the preview's HTML screens aren't shipped).
        Desk.Sql("UPDATE SecUsers SET UserConfiguration = 'CFG_PREVIEWNEWSCREENS=N" & vbCrLf & "' WHERE UserID = 'ADMIN'")
        Program.Sys.ReadPersonalConfiguration()
        Desk.Run(AddressOf Command("FENMEDOR Products").PerformClick)
        Dim form = main.MdiChildren.OfType(Of RENVARELForm)().Last()
        Dim dc = DirectCast(GetType(RENVARELForm).GetField("_renvarel", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form), RENVAREL)
        Dim grid = dc.GridControl.BaseGridView
        Dim listed = Function() grid.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Select(Function(r) String.Join(" ", {"OriginalOrderNumber", "IRPProduct", "IRPProductType", "IRPVersionYear"}.Select(Function(k) r.Cells(k).Value))).OrderBy(Function(r) r).ToArray()
        Try
            Assert.Equal({"SO-2301 Payroll Desktop 2023", "SO-2302 Tax Suite Online 2024"}, listed())
            Dim product = DirectCast(dc.StandardSearchControl.GetType().GetProperty("ProductTextBox", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(dc.StandardSearchControl), TextBox)
            product.Text = "tax"
            Desk.Run(AddressOf dc.StandardSearchControl.FindButton.PerformClick)
            Assert.Equal({"SO-2302 Tax Suite Online 2024"}, listed())
            Dim shown = Desk.OpenRow(grid, grid.Rows(0))
            Assert.Equal({"SO-2302", "Tax Suite", "Online", "2024"}, {"ORIGINALORDERNUMBER", "IRPPRODUCT", "IRPPRODUCTTYPE", "IRPVERSIONYEAR"}.Select(Function(k) shown(k)))
            product.Text = "Audit"
            Desk.Seen.Clear()
            Desk.Run(AddressOf dc.StandardSearchControl.FindButton.PerformClick)
            Assert.Contains(Desk.Seen, Function(s) s.Contains("No Records that match your search criteria could be found"))
        Finally
            Desk.Run(Sub() form.Close())
        End Try
    End Sub

    ' Tools > Setup's FENMEDOR Products, Product Types and Version/Year (screens 203, 204, 205): a save with no code is refused;
    ' the codes then added with their descriptions are stored and listed on the screen.
    <Theory>
    <InlineData("FENMEDOR Products", "Lookup_FENMEDOR_Products")>
    <InlineData("FENMEDOR Product Types", "Lookup_FENMEDOR_ProductTypes")>
    <InlineData("FENMEDOR Version/Year", "Lookup_FENMEDOR_VersionYear")>
    Public Sub A_fenmedor_setup_lookup_stores_and_lists_the_codes_added_and_needs_a_code(text As String, table As String)
        Start()
        Desk.Sql("DELETE FROM " & table & " WHERE Code LIKE 'F49%'")
        Desk.Seen.Clear()
        Dim listed As String() = Nothing, screen As SWMainForm = Nothing
        Desk.Run(AddressOf Command(text, "Tools").PerformClick,
            Function(f)
                If TypeOf f IsNot SWMainForm OrElse f Is screen Then Return f Is screen
                screen = DirectCast(f, SWMainForm)
                Dim ctl = screen.ctlSWRefMain
                Dim props = Function() DirectCast(GetType(TorviLin.ctlReference).GetField("arrFieldProp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(ctl), Object(,))
                Dim box = Function(name As String) DirectCast(props()(Enumerable.Range(0, props().GetLength(0)).First(Function(i) String.Equals(Convert.ToString(props()(i, 0)), name, StringComparison.OrdinalIgnoreCase)), 44), Control)
                screen.BeginInvoke(New Action(Sub()
                    Try
                        For Each code In {"", "F49A", "F49B"}
                            If code <> "F49A" Then Desk.Call(ctl, "cmdAdd_ButtonClick", Nothing, EventArgs.Empty)
                            box("Code").Text = code : box("Description").Text = "Entry " & code
                            Desk.Call(ctl, "cmdSave_Click", Nothing, EventArgs.Empty)
                        Next
                        listed = DirectCast(GetType(TorviLin.ctlReference).GetProperty("grdReference", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(ctl), ListView).Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text & " " & i.SubItems(2).Text).Where(Function(s) s.StartsWith("F49")).OrderBy(Function(s) s).ToArray()
                    Catch ex As Exception
                        Desk.Seen.Add(ex.ToString())
                    Finally
                        screen.Close()
                    End Try
                End Sub))
                Return True
            End Function)
        Assert.Contains(Desk.Seen, Function(s) s.Contains("Required Field: Code"))
        Assert.Equal({"F49A Entry F49A", "F49B Entry F49B"}, listed)
        Assert.Equal({"F49A Entry F49A", "F49B Entry F49B"}, DatabaseHelper.Read("SELECT Code, Description FROM " & table & " WHERE Code LIKE 'F49%' ORDER BY Code").Select(Function(r) r("Code") & " " & r("Description")).ToArray())
    End Sub
End Class
