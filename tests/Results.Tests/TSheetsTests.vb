Imports LorraTia.Results.Framework
Imports Newtonsoft.Json.Linq
Imports Results
Imports Xunit

' TSheets integration (clsTSheets) against the TSheets API stand-in, pointed at by INI TSHEETS_BASEURI.
Public Class TSheetsTests
    <Fact>
    Public Sub The_permission_slip_is_checked_with_the_current_TSheets_user()
        Desk.Begin()
        Program.Security = New ResultsSecurity()
        Using api = New TSheets.StandIn.TSheetsServer(18221)
            Program.Sys.Configuration.TSheetsBaseUri = api.BaseUri
            api.List("current_user")(7) = JObject.Parse("{'id':7,'client_url':'acme','permissions':{'admin':true}}")
            DatabaseHelper.Command("UPDATE Results_SystemConfiguration SET TSheetsClientID = @c, TSheetsToken = @t", Desk.P("@c", "client", "@t", SWUtilities.xx_cryptHigh("token-1")))
            Dim ts = New clsTSheets()
            Assert.True(ts.isEnabled)
            Dim url As String = ""
            Dim none As System.Windows.Forms.Form = Nothing
            Assert.Equal(clsTSheets.TSHeetsPermissionType.ValidAdmin, ts.VerfiyPermissionSlip(False, none, url))
            Assert.Equal("acme", url)
            Assert.Contains("GET current_user", api.Requests)

            ' Without a token the integration stays off.
            DatabaseHelper.Command("UPDATE Results_SystemConfiguration SET TSheetsToken = ''", Nothing)
            Assert.False(New clsTSheets().isEnabled)
            DatabaseHelper.Command("UPDATE Results_SystemConfiguration SET TSheetsClientID = NULL, TSheetsToken = NULL", Nothing)
        End Using
    End Sub

    ' The token typed on the Configuration screen is kept in the shipped configuration row, and the contact export uses it.
    <Fact>
    Public Sub A_token_saved_on_the_Configuration_screen_is_kept_and_two_contacts_become_jobcodes()
        Desk.Start()
        Dim ini = Program.Sys.INIPath
        Program.Sys.INIPath = System.IO.Path.GetTempFileName()   ' OK rewrites the whole INI file
        Using api = New TSheets.StandIn.TSheetsServer(18231)
            Try
                Desk.Menu("Configuration Options...", Function(f)
                    Dim c = TryCast(f, ConfigOptionsForm)
                    If c Is Nothing Then Return False
                    If New System.Diagnostics.StackTrace().GetFrames().Any(Function(x) x.GetMethod().Name = "OnLoad") Then Return True   ' still loading
                    c.txtIntegTSAccessToken.Text = "token-31"
                    c.cmdOK.PerformClick()
                    Return True
                End Function)
                Program.Sys.Configuration.TSheetsBaseUri = api.BaseUri
                api.List("current_user")(7) = JObject.Parse("{'id':7,'client_url':'acme','permissions':{'admin':true}}")
                Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'H31TS'")
                Desk.Sql("INSERT INTO Lookup_ContactTypes (Code, QBI_ListToUpdate) VALUES ('H31TS', 'C')")
                Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (31011, 31012)")
                Desk.Sql("INSERT INTO Results_Contacts (ContactID, FullName, DisplayName, ContactType) VALUES (31011, 'Ames', 'Ames Ltd', 'H31TS'), (31012, 'Bell', 'Bell Inc', 'H31TS')")
                Dim form = New ListViewForm()
                form.chkTSExportContacts.Checked = True
                Desk.Run(Sub() Desk.Call(form, "cmdTSExportData_Click", Nothing, EventArgs.Empty))
                form.Dispose()
                For Each entry In {(id:=31011, name:="Ames Ltd"), (id:=31012, name:="Bell Inc")}
                    Dim ts = Convert.ToInt32(DatabaseHelper.ReadScalar("SELECT TSheetsID FROM Results_Contacts WHERE ContactID = " & entry.id, Nothing))
                    Assert.Equal(entry.name, CStr(api.List("jobcodes")(ts)("name")))
                Next
            Finally
                System.IO.File.Delete(Program.Sys.INIPath) : Program.Sys.INIPath = ini
                Desk.Sql("UPDATE Results_SystemConfiguration SET TSheetsToken = NULL")
            End Try
        End Using
    End Sub

    ' Export to TSheets from the ribbon: the users are listed (names decrypted); Contacts and Projects ticked send two contacts,
    ' and each project as a jobcode under its contact's jobcode; a project without a contact is named and not sent.
    <Fact>
    Public Sub Export_to_TSheets_from_the_ribbon_lists_the_users_and_makes_jobcodes_of_two_contacts_and_their_projects()
        Using api = New TSheets.StandIn.TSheetsServer(18232)
            Dim main = StartWithToken(api)
            Try
                Desk.Sql("DELETE FROM Lookup_ContactTypes WHERE Code = 'H43TS'")
                Desk.Sql("INSERT INTO Lookup_ContactTypes (Code, QBI_ListToUpdate) VALUES ('H43TS', 'C')")
                Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID IN (43011, 43012)")
                Desk.Sql("INSERT INTO Results_Contacts (ContactID, FullName, DisplayName, ContactType) VALUES (43011, 'Ames', 'Ames Ltd', 'H43TS'), (43012, 'Bell', 'Bell Inc', 'H43TS')")
                Desk.Sql("DELETE FROM Results_Projects WHERE Code IN ('P46-1', 'P46-2', 'P46-3')")
                Desk.Sql("INSERT INTO Results_Projects (Code, ProjectName, ContactID) VALUES ('P46-1', 'Roof', 43011), ('P46-2', 'Deck', 43012), ('P46-3', 'Loose', NULL)")
                Dim users = Ribbon(main, "Export to TSheets", Function(l) l.lvwPickTSSynch, Sub(l)
                    l.chkTSExportContacts.Checked = True
                    l.chkTSExportProjects.Checked = True
                    l.cmdTSExportData.PerformClick()
                End Sub)
                Assert.Contains("ADMIN Ada Admin", users)
                Assert.Contains(Desk.Seen, Function(x) x.Contains("Export completed"))
                Assert.Contains(Desk.Seen, Function(x) x.Contains("Can't update project code P46-3"))
                For Each entry In {(id:=43011, name:="Ames Ltd", project:="P46-1"), (id:=43012, name:="Bell Inc", project:="P46-2")}
                    Dim ts = Convert.ToInt32(DatabaseHelper.ReadScalar("SELECT TSheetsID FROM Results_Contacts WHERE ContactID = " & entry.id, Nothing))
                    Assert.Equal(entry.name, CStr(api.List("jobcodes")(ts)("name")))
                    Dim job = api.List("jobcodes")(Convert.ToInt32(DatabaseHelper.ReadScalar("SELECT TSheetsID FROM Results_Projects WHERE Code = '" & entry.project & "'", Nothing)))
                    Assert.Equal({entry.project, CStr(ts)}, {CStr(job("name")), CStr(job("parent_id"))})
                Next
                Assert.DoesNotContain(api.List("jobcodes").Values, Function(j) CStr(j("name")) = "P46-3")
            Finally
                DataCentreTests.Close(main)
                Desk.Sql("UPDATE Results_SystemConfiguration SET TSheetsToken = NULL")
            End Try
        End Using
    End Sub

    ' Export to TSheets, Service Items ticked: the account's custom fields are imported, and an activity type and two service products become Service Item items.
    <Fact>
    Public Sub Export_to_TSheets_from_the_ribbon_makes_service_items_of_the_activity_types_and_service_products()
        Using api = New TSheets.StandIn.TSheetsServer(18247)
            Dim main = StartWithToken(api)
            Try
                api.List("customfields")(4601) = JObject.Parse("{'id':4601,'name':'Service Item','short_code':'si','active':true,'last_modified':'2024-01-02T03:04:05+00:00','created':'2024-01-01T00:00:00+00:00'}")
                api.List("customfields")(4602) = JObject.Parse("{'id':4602,'name':'Billable','short_code':'b','active':true,'last_modified':'2024-01-02T03:04:05+00:00','created':'2024-01-01T00:00:00+00:00'}")
                Desk.Sql("DELETE FROM Lookup_ActivityTypes WHERE Code = 'H46CALL'")
                Desk.Sql("INSERT INTO Lookup_ActivityTypes (Code) VALUES ('H46CALL')")
                Desk.Sql("DELETE FROM Results_Products WHERE ProductCode IN ('H46SVC1', 'H46SVC2')")
                Desk.Sql("INSERT INTO Results_Products (ProductCode, ProductDescription, Service, Discontinued) VALUES ('H46SVC1', 'Setup', 'Y', 'N'), ('H46SVC2', 'Training', 'Y', 'N')")
                Ribbon(main, "Export to TSheets", Function(l) l.lvwPickTSSynch, Sub(l)
                    l.chkTSExportServiceItems.Checked = True
                    l.cmdTSExportData.PerformClick()
                End Sub)
                Assert.Contains(Desk.Seen, Function(x) x.Contains("Export completed"))
                Assert.Equal(4601, Convert.ToInt32(DatabaseHelper.ReadScalar("SELECT Customfield_id FROM Lookup_TSheetsCustomFields WHERE Name = 'Service Item'", Nothing)))
                Dim items = api.List("customfielditems").Values.Where(Function(i) CStr(i("customfield_id")) = "4601").ToList()
                Assert.Contains(items, Function(i) CStr(i("name")) = "H46CALL")
                For Each code In {"H46SVC1", "H46SVC2"}
                    Dim ts = Convert.ToInt32(DatabaseHelper.ReadScalar("SELECT TSheetsID FROM Results_Products WHERE ProductCode = '" & code & "'", Nothing))
                    Assert.Equal(code, CStr(items.Single(Function(i) CInt(i("id")) = ts)("name")))
                Next
            Finally
                DataCentreTests.Close(main)
                Desk.Sql("UPDATE Results_SystemConfiguration SET TSheetsToken = NULL")
                Desk.Sql("DELETE FROM Results_Products WHERE ProductCode IN ('H46SVC1', 'H46SVC2')")
                Desk.Sql("DELETE FROM Lookup_ActivityTypes WHERE Code = 'H46CALL'")
            End Try
        End Using
    End Sub

    ' Notify Staff from the ribbon: the users in TSheets are listed; nobody ticked is refused, then the one ticked is notified.
    <Fact>
    Public Sub Notify_Staff_from_the_ribbon_lists_the_TSheets_users_and_notifies_the_one_chosen()
        Using api = New TSheets.StandIn.TSheetsServer(18233)
            Dim main = StartWithToken(api)
            Try
                Desk.Sql("DELETE FROM SecUsers WHERE UserID IN ('TS43A', 'TS43B')")
                Desk.Sql("INSERT INTO SecUsers (UserID, Field2, Field3, TSheetsID) VALUES ('TS43A', @a2, @a3, 4301), ('TS43B', @b2, @b3, 4302)",
                    "@a2", SWUtilities.xx_crypt("Ann"), "@a3", SWUtilities.xx_crypt("Ash"), "@b2", SWUtilities.xx_crypt("Ben"), "@b3", SWUtilities.xx_crypt("Birch"))
                Dim users = Ribbon(main, "Notify Staff", Function(l) l.lvwPickTSNotify, Sub(l)
                    l.txtTSNText.Text = "Staff meeting at ten"
                    l.cmdTSNGo.PerformClick()   ' nobody ticked
                    l.lvwPickTSNotify.Items.Cast(Of System.Windows.Forms.ListViewItem)().First(Function(i) i.SubItems(1).Text = "TS43B").Checked = True
                    l.cmdTSNGo.PerformClick()
                End Sub)
                Assert.Equal({"TS43A Ann Ash", "TS43B Ben Birch"}, users)
                Assert.Contains(Desk.Seen, Function(x) x.Contains("Please check at least one user to receive the notification"))
                Assert.Contains(Desk.Seen, Function(x) x.Contains("Notification processing has finished"))
                Dim sent = api.List("notifications").Values.Single()
                Assert.Equal("4302", CStr(sent("user_id")))
                Assert.Equal("Staff meeting at ten", CStr(sent("message")))
            Finally
                DataCentreTests.Close(main)
                Desk.Sql("UPDATE Results_SystemConfiguration SET TSheetsToken = NULL")
                Desk.Sql("DELETE FROM SecUsers WHERE UserID IN ('TS43A', 'TS43B')")
            End Try
        End Using
    End Sub

    ' The program at the TSheets stand-in with a token saved, shown (the TSheets ribbon group shows with a token saved).
    Private Shared Function StartWithToken(api As TSheets.StandIn.TSheetsServer) As MainForm
        Dim main = Desk.Start()
        Program.Sys.Configuration.TSheetsBaseUri = api.BaseUri
        api.List("current_user")(7) = JObject.Parse("{'id':7,'client_url':'acme','permissions':{'admin':true}}")
        Desk.Sql("UPDATE Results_SystemConfiguration SET TSheetsToken = @t", "@t", SWUtilities.xx_cryptHigh("token-43"))
        Desk.Run(Sub() main.Show())
        Return main
    End Function

    ' Clicks a button on the main form's Time & Expenses ribbon tab, as the user does; in the list window it opens, takes the
    ' users listed (ID and names), runs the steps and closes the window. Answers the users listed.
    Private Shared Function Ribbon(main As MainForm, button As String, list As Func(Of ListViewForm, System.Windows.Forms.ListView), steps As Action(Of ListViewForm)) As List(Of String)
        Dim ribbonStrip = main.Controls.Cast(Of System.Windows.Forms.Control)().SelectMany(Function(c) c.Controls.OfType(Of System.Windows.Forms.MenuStrip)()).Single()
        Dim tab = ribbonStrip.Items.OfType(Of System.Windows.Forms.ToolStripMenuItem)().Single(Function(t) t.Text = "Time & Expenses")
        Dim item = tab.DropDownItems.Cast(Of System.Windows.Forms.ToolStripItem)().Single(Function(i) i.Text = button)
        Dim users = New List(Of String)()
        Desk.Seen.Clear()
        Desk.Run(AddressOf item.PerformClick, Function(f)
            Dim l = TryCast(f, ListViewForm)
            If l Is Nothing OrElse users.Count > 0 Then Return l IsNot Nothing
            users.AddRange(list(l).Items.Cast(Of System.Windows.Forms.ListViewItem)().Select(Function(i) i.SubItems(1).Text & " " & i.SubItems(2).Text & " " & i.SubItems(3).Text))
            l.BeginInvoke(New Action(Sub()
                Try
                    steps(l)
                Finally
                    l.Close()
                End Try
            End Sub))
            Return True
        End Function)
        Return users
    End Function
End Class
