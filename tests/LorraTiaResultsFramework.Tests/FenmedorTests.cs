using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using LorraTia.Results.Framework;
using LorraTia.Results.Framework.Integrations.FENMEDORMaster;
using QuickBaseStandIn;
using Xunit;

namespace LorraTiaResultsFramework.Tests
{
    public class FenmedorTests
    {
        [Fact]
        public void ASyncPullsSalesAndLicensesMatchesThemToContactsAndReportsProgress()
        {
            ApiFixture.As("ADMIN", "ADMINPASS");
            DatabaseHelper.Command("DELETE FROM results_fenmedor_productsordereddetail");
            DatabaseHelper.Command("DELETE FROM results_fenmedor_productsordered");
            DatabaseHelper.Command("DELETE FROM Results_Contacts WHERE ContactID IN (90001, 90002)");
            DatabaseHelper.Command("INSERT INTO Results_Contacts (ContactID, IRPCAN, CompanyName) VALUES (90001, 777001, 'Acme Widgets'), (90002, NULL, 'Bolt Brothers Inc')");

            // QuickBaseClient's address setting points at the stand-in on this machine.
            Environment.SetEnvironmentVariable("QuickBaseURL", "http://127.0.0.1:18089/db/");
            using (var quickBase = new QuickBaseServer(Environment.GetEnvironmentVariable("QuickBaseURL"), "sync@example.com", "qb-secret"))
            {
                DateTime yesterday = DateTime.Now.AddDays(-1);
                quickBase.AddRecord("PRODUCTION_SALES_DB_ID", yesterday, ("order_number", "SO-10442"), ("end_user_can", "777001"), ("company_name", "Acme Inc"));
                quickBase.AddRecord("PRODUCTION_SALES_DB_ID", yesterday, ("order_number", "SO-10443"), ("end_user_can", ""), ("company_name", "Bolt Brother Inc"));
                quickBase.AddRecord("PRODUCTION_SALES_DB_ID", yesterday, ("order_number", "SO-10444"), ("end_user_can", ""), ("company_name", "Nobody Known"));
                quickBase.AddRecord("PRODUCTION_SALES_DB_ID", DateTime.Now.AddYears(-2), ("order_number", "SO-00001"), ("end_user_can", ""), ("company_name", "Old Sale"));
                quickBase.AddRecord("PRODUCTION_ORDERS_DB_ID", yesterday, ("order_number", "SO-10442"), ("license_number", "LIC-1"));
                quickBase.AddRecord("PRODUCTION_ORDERS_DB_ID", yesterday, ("order_number", "SO-10443"), ("license_number", "LIC-2"));

                // As the desktop program: "login" after the embedded login, then the settings form
                // saves the account and asks for a sync.
                IntegrationMeta.raiseCustomEvent("login", "FENMEDORMaster", null);
                IntegrationMeta.setGlobalConfiguration("FENMEDORMaster", new FENMEDORGlobalConfiguration
                {
                    username = "sync@example.com", password = "qb-secret", enabled = true, refreshInterval = 240,
                    lastUpdate = DateTime.Now.AddDays(-30), notifyOfOrphans = true, useWindowsNotifications = true
                });
                var progress = new List<FENMEDORProgressMadeArgs>();
                IntegrationMeta.IntegrationSubscriptionEvent onProgress = args => { lock (progress) progress.Add((FENMEDORProgressMadeArgs)args); };
                IntegrationMeta.subscribeToEvent("SyncProgressUpdate", "FENMEDORMaster", onProgress);
                var finished = new ManualResetEvent(false);
                IntegrationMeta.raiseAsyncEvent("updaterecords", "FENMEDORMaster", null, args => finished.Set());
                Assert.True(finished.WaitOne(60000));
                IntegrationMeta.unsubscribeFromEvent("SyncProgressUpdate", "FENMEDORMaster", onProgress);

                var sales = DatabaseHelper.Read("SELECT originalordernumber, contactid, commited FROM results_fenmedor_productsordered ORDER BY originalordernumber");
                Assert.Equal(new[] { "SO-10442", "SO-10443", "SO-10444" }, sales.Select(r => (string)r["originalordernumber"]));
                Assert.Equal(new object[] { 90001, 90002, null }, sales.Select(r => r["contactid"]));
                Assert.All(sales, r => Assert.Equal(true, r["commited"]));
                var licenses = DatabaseHelper.Read("SELECT D.licensenumber, O.originalordernumber FROM results_fenmedor_productsordereddetail D INNER JOIN results_fenmedor_productsordered O ON O.productsorderedid = D.productsorderedid ORDER BY D.licensenumber");
                Assert.Equal(new[] { "LIC-1:SO-10442", "LIC-2:SO-10443" }, licenses.Select(r => r["licensenumber"] + ":" + r["originalordernumber"]));
                lock (progress) Assert.Contains(progress, p => p.IsSteppedProgress && p.Message.StartsWith("Linking order"));
                Assert.True(FENMEDORIntegration.isStable());
                Assert.Equal("sync@example.com", ((FENMEDORGlobalConfiguration)IntegrationMeta.getGlobalConfiguration("FENMEDORMaster")).username);
            }
        }

        [Fact]
        public void ASyncThatCannotReachQuickBaseReleasesItsLock()
        {
            ApiFixture.As("ADMIN", "ADMINPASS");
            Environment.SetEnvironmentVariable("QuickBaseURL", "http://127.0.0.1:18089/db/");
            using (new QuickBaseServer(Environment.GetEnvironmentVariable("QuickBaseURL"), "sync@example.com", "qb-secret"))
            {
                IntegrationMeta.raiseCustomEvent("login", "FENMEDORMaster", null);
                IntegrationMeta.setGlobalConfiguration("FENMEDORMaster", new FENMEDORGlobalConfiguration
                {
                    username = "sync@example.com", password = "qb-secret", enabled = true, refreshInterval = 240,
                    lastUpdate = DateTime.Now.AddDays(-30), notifyOfOrphans = true, useWindowsNotifications = true
                });
            }

            // The stand-in has stopped, so every request of the sync fails and the sync gives up.
            var finished = new ManualResetEvent(false);
            IntegrationMeta.raiseAsyncEvent("updaterecords", "FENMEDORMaster", null, args => finished.Set());
            Assert.True(finished.WaitOne(60000));

            Assert.Equal("", FENMEDORIntegration.getCurrentSyncOwner());
            Assert.True(FENMEDORIntegration.isStable());
        }
    }
}
