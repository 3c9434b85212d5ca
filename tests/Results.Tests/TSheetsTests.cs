using LorraTia.Results.Framework;
using Newtonsoft.Json.Linq;
using Results;
using Xunit;

// TSheets integration (clsTSheets) against the TSheets API stand-in, pointed at by INI TSHEETS_BASEURI.
public class TSheetsTests
{
    [Fact]
    public void The_permission_slip_is_checked_with_the_current_TSheets_user()
    {
        Desk.Begin();
        Program.Security = new ResultsSecurity();
        using (var api = new TSheets.StandIn.TSheetsServer(18221))
        {
            Program.Sys.Configuration.TSheetsBaseUri = api.BaseUri;
            api.List("current_user")[7] = JObject.Parse("{'id':7,'client_url':'acme','permissions':{'admin':true}}");
            DatabaseHelper.Command("DELETE FROM Results_SystemConfiguration", null);
            DatabaseHelper.Command("INSERT INTO Results_SystemConfiguration (TSheetsClientID, TSheetsToken) VALUES (@c, @t)", Desk.P("@c", "client", "@t", SWUtilities.xx_cryptHigh("token-1")));
            var ts = new clsTSheets();
            Assert.True(ts.isEnabled);
            string url = "";
            System.Windows.Forms.Form none = null;
            Assert.Equal(clsTSheets.TSHeetsPermissionType.ValidAdmin, ts.VerfiyPermissionSlip(false, ref none, ref url));
            Assert.Equal("acme", url);
            Assert.Contains("GET current_user", api.Requests);

            // Without a token the integration stays off.
            DatabaseHelper.Command("UPDATE Results_SystemConfiguration SET TSheetsToken = ''", null);
            Assert.False(new clsTSheets().isEnabled);
            DatabaseHelper.Command("DELETE FROM Results_SystemConfiguration", null);
        }
    }
}
