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
End Class
