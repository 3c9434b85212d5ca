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
            DatabaseHelper.Command("DELETE FROM Results_SystemConfiguration", Nothing)
            DatabaseHelper.Command("INSERT INTO Results_SystemConfiguration (TSheetsClientID, TSheetsToken) VALUES (@c, @t)", Desk.P("@c", "client", "@t", SWUtilities.xx_cryptHigh("token-1")))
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
            DatabaseHelper.Command("DELETE FROM Results_SystemConfiguration", Nothing)
        End Using
    End Sub
End Class
