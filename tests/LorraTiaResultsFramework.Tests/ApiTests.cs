using System.Linq;
using LorraTia.Results.Framework;
using Newtonsoft.Json.Linq;
using Xunit;

namespace LorraTiaResultsFramework.Tests
{
    /// <summary>
    /// Requests as the desktop program's JavaScriptInterop sends them to EmbeddedAPI.ProcessApiRequest.
    /// </summary>
    public class ApiTests
    {
        private static JObject Send(EmbeddedAPI api, string url, QueryCommand cmd, string body = null, string formData = null)
        {
            return JObject.Parse(api.ProcessApiRequest(url, cmd, body, formData));
        }

        /// <summary>A column of a returned record; the name's case is the database's.</summary>
        private static string Column(JToken record, string name)
        {
            return (string)((JObject)record).GetValue(name, System.StringComparison.OrdinalIgnoreCase);
        }

        [Fact]
        public void ActivitiesAreCreatedListedReadUpdatedAndDeleted()
        {
            var api = ApiFixture.As("ADMIN", "ADMINPASS");
            DatabaseHelper.Command("DELETE FROM Results_Activities WHERE Description LIKE 'fw-test %'");
            var keys = new[] { "fw-test b", "fw-test a", "fw-test c" }
                .Select(d => (string)Send(api, "activities", QueryCommand.CREATE, "{\"description\":\"" + d + "\",\"assignedto\":\"ADMIN\"}")["primaryKey"])
                .ToArray();

            string filter = "{\"where\":{\"description\":{\"like\":\"fw-test %\"}},\"order\":[{\"field\":\"description\",\"isAsc\":false}],\"skip\":1,\"limit\":1}";
            var page = Send(api, "get/activities", QueryCommand.READ, null, new JObject { ["filter"] = filter }.ToString());
            Assert.True((bool)page["success"], page.ToString());
            Assert.Equal("fw-test b", Column(page["records"].Single(), "description"));

            Assert.Single(Send(api, "get/activities", QueryCommand.READ, null, new JObject { ["filter"] = "{\"limit\":1}" }.ToString())["records"]);
            Assert.Equal(3, (int)Send(api, "count/activities", QueryCommand.READ, null, new JObject { ["filter"] = "{\"where\":{\"description\":{\"like\":\"fw-test %\"}}}" }.ToString())["count"]);

            Assert.True((bool)Send(api, "activities/" + keys[0], QueryCommand.UPDATE, "{\"description\":\"fw-test renamed\"}")["success"]);
            Assert.Equal("fw-test renamed", Column(Send(api, "get/activities/" + keys[0], QueryCommand.READ)["records"].Single(), "description"));

            Assert.True((bool)Send(api, "activities/" + keys[0], QueryCommand.DELETE)["success"]);
            Assert.Empty(Send(api, "get/activities/" + keys[0], QueryCommand.READ)["records"]);
        }

        [Fact]
        public void AnExpenseIsUpdatedOnlyWhereItsContactIsVisibleToTheUser()
        {
            var api = ApiFixture.As("ADMIN", "ADMINPASS");
            DatabaseHelper.Command("DELETE FROM Results_Contacts WHERE ContactID = 990001");
            DatabaseHelper.Command("DELETE FROM Results_Expenses WHERE ExpenseID = 990001");
            DatabaseHelper.Command("INSERT INTO Results_Contacts (ContactID, AssignedTo, Private) VALUES (990001, 'OTHER', 'Y')");
            DatabaseHelper.Command("INSERT INTO Results_Expenses (ExpenseID, ContactID, ExpenseDescription) VALUES (990001, 990001, 'fw-test kept')");

            Assert.False((bool)Send(api, "expenses/990001", QueryCommand.UPDATE, "{\"expensedescription\":\"fw-test changed\"}")["success"]);
            Assert.Equal("fw-test kept", DatabaseHelper.ReadScalar("SELECT ExpenseDescription FROM Results_Expenses WHERE ExpenseID = 990001"));

            DatabaseHelper.Command("UPDATE Results_Contacts SET Private = 'N' WHERE ContactID = 990001");
            Assert.True((bool)Send(api, "expenses/990001", QueryCommand.UPDATE, "{\"expensedescription\":\"fw-test changed\"}")["success"]);
            Assert.Equal("fw-test changed", DatabaseHelper.ReadScalar("SELECT ExpenseDescription FROM Results_Expenses WHERE ExpenseID = 990001"));
        }

        [Fact]
        public void ADocumentIsCreatedWithPlainTextInternalNotes()
        {
            var api = ApiFixture.As("ADMIN", "ADMINPASS");
            var reply = Send(api, "documents", QueryCommand.CREATE, "{\"description\":\"fw-test doc\",\"internalnotes\":\"Call back on Monday\"}");
            Assert.True((bool)reply["success"], reply.ToString());
            Assert.Equal("Call back on Monday", DatabaseHelper.ReadScalar("SELECT InternalNotes FROM Results_Documents WHERE DocumentID = " + (string)reply["primaryKey"]));
        }

        [Fact]
        public void AnInvoiceLineWithoutTaxAddsItsPriceToTheContactsTotals()
        {
            var api = ApiFixture.As("ADMIN", "ADMINPASS");
            DatabaseHelper.Command("DELETE FROM Results_Contacts WHERE ContactID = 990002");
            DatabaseHelper.Command("DELETE FROM Results_Orders WHERE InvoiceID = 990002");
            DatabaseHelper.Command("DELETE FROM Results_Products WHERE ProductCode = 'fw-test product'");
            DatabaseHelper.Command("INSERT INTO Results_Contacts (RowID, ContactID, InvHTDBilled, InvYTDBilled, InvBalanceDue) VALUES (990002, 990002, 100, 100, 100)");
            DatabaseHelper.Command("INSERT INTO Results_Orders (InvoiceID, ContactID) VALUES (990002, 990002)");
            DatabaseHelper.Command("INSERT INTO Results_Products (ProductCode, SoldQtyToDate) VALUES ('fw-test product', 0)");

            var reply = Send(api, "ordersdetail", QueryCommand.CREATE, "{\"invoiceid\":990002,\"contactid\":990002,\"productcode\":\"fw-test product\",\"qtyordered\":1,\"totalprice\":50}");
            Assert.True((bool)reply["success"], reply.ToString());
            Assert.Equal(150.0, System.Convert.ToDouble(DatabaseHelper.ReadScalar("SELECT InvBalanceDue FROM Results_Contacts WHERE ContactID = 990002")));
        }

        [Fact]
        public void APaymentThatGainsAnInvoiceIsTakenFromTheBalanceDue()
        {
            var api = ApiFixture.As("ADMIN", "ADMINPASS");
            DatabaseHelper.Command("DELETE FROM Results_Contacts WHERE ContactID = 990003");
            DatabaseHelper.Command("DELETE FROM Results_Orders WHERE InvoiceID = 990003");
            DatabaseHelper.Command("DELETE FROM Results_Payments WHERE PaymentID = 990003");
            DatabaseHelper.Command("INSERT INTO Results_Contacts (RowID, ContactID, InvHTDPaid, InvYTDPaid, InvBalanceDue) VALUES (990003, 990003, 40, 40, 100)");
            DatabaseHelper.Command("INSERT INTO Results_Orders (InvoiceID, ContactID, PaymentAmount, BalanceDueAmount) VALUES (990003, 990003, 0, 100)");
            DatabaseHelper.Command("INSERT INTO Results_Payments (PaymentID, ContactID, PaymentAmount) VALUES (990003, 990003, 40)");

            var reply = Send(api, "payments/990003", QueryCommand.UPDATE, "{\"invoiceid\":990003}");
            Assert.True((bool)reply["success"], reply.ToString());
            Assert.Equal(60.0, System.Convert.ToDouble(DatabaseHelper.ReadScalar("SELECT InvBalanceDue FROM Results_Contacts WHERE ContactID = 990003")));
        }

        [Fact]
        public void AnOpportunityIsCreatedOnceWithoutTheProjectsMargins()
        {
            var api = ApiFixture.As("ADMIN", "ADMINPASS");
            DatabaseHelper.Command("DELETE FROM Results_Projects WHERE Code = 'fw-test opp'");
            int before = System.Convert.ToInt32(DatabaseHelper.ReadScalar("SELECT Count(*) FROM Results_Projects"));
            Assert.True((bool)Send(api, "projects", QueryCommand.CREATE, "{\"code\":\"fw-test opp\",\"projectid\":990001,\"isopportunity\":\"Y\"}")["success"]);
            Assert.Equal(before + 1, System.Convert.ToInt32(DatabaseHelper.ReadScalar("SELECT Count(*) FROM Results_Projects")));
            Assert.Equal(System.DBNull.Value, DatabaseHelper.ReadScalar("SELECT ContractAmount FROM Results_Projects WHERE Code = 'fw-test opp'"));
        }

        [Fact]
        public void AFilterAfterAnotherParameterStillFilters()
        {
            var api = ApiFixture.As("ADMIN", "ADMINPASS");
            DatabaseHelper.Command("DELETE FROM Results_Activities WHERE Description LIKE 'fw-test %' OR Description = 'fw-other'");
            foreach (var d in new[] { "fw-test later", "fw-other" })
                Send(api, "activities", QueryCommand.CREATE, "{\"description\":\"" + d + "\",\"assignedto\":\"ADMIN\"}");
            var form = new JObject { ["page"] = "1", ["filter"] = "{\"where\":{\"description\":{\"like\":\"fw-test %\"}}}" };
            Assert.Equal("fw-test later", Column(Send(api, "get/activities", QueryCommand.READ, null, form.ToString())["records"].Single(), "description"));
        }

        [Fact]
        public void AnEmptyInListMatchesNoRecords()
        {
            var api = ApiFixture.As("ADMIN", "ADMINPASS");
            var page = Send(api, "get/activities", QueryCommand.READ, null, new JObject { ["filter"] = "{\"where\":{\"activityid\":{\"in\":[]}}}" }.ToString());
            Assert.True((bool)page["success"], page.ToString());
            Assert.Empty(page["records"]);
        }

        [Fact]
        public void AValueSetInTheKeyValueStoreIsReadBack()
        {
            var api = ApiFixture.As("ADMIN", "ADMINPASS");
            DatabaseHelper.Command("DELETE FROM keyvaluestore WHERE store_key = 'fw-test colour'");
            var set = Send(api, "keyvaluestore/set/fw-test colour", QueryCommand.UPDATE, null, "{\"value\":\"blue\"}");
            Assert.True((bool)set["success"], set.ToString());
            Assert.Equal("blue", Column(Send(api, "get/keyvaluestore/get/fw-test colour", QueryCommand.READ)["records"].Single(), "store_value"));
        }

        [Fact]
        public void RecordsKeyedByTextAnswerTheirOwnKeys()
        {
            var api = ApiFixture.As("ADMIN", "ADMINPASS");
            DatabaseHelper.Command("DELETE FROM Lookup_ActivityDurations WHERE TimeDisplay LIKE 'fw-test %'");
            foreach (var d in new[] { "fw-test short", "fw-test long" })
            {
                string key = (string)Send(api, "activitydurations", QueryCommand.CREATE, "{\"timedisplay\":\"" + d + "\",\"timeduration\":" + d.Length + "}")["primaryKey"];
                Assert.Equal(d, key);
                Assert.Equal(d.Length.ToString(), Column(Send(api, "get/activitydurations/" + System.Uri.EscapeDataString(key), QueryCommand.READ)["records"].Single(), "timeduration"));
            }
        }

        [Fact]
        public void AnUnknownEntityAnswersUnknownError()
        {
            var reply = Send(ApiFixture.As("ADMIN", "ADMINPASS"), "nosuchthing", QueryCommand.CREATE, "{}");
            Assert.False((bool)reply["success"]);
            Assert.Equal((int)ApiError.UNKNOWN, (int)reply["errorCode"]);
        }

        [Fact]
        public void AUserWithoutActivitiesAccessIsRefused()
        {
            var reply = Send(ApiFixture.As("CLERK", "CLERKPASS"), "get/activities", QueryCommand.READ);
            Assert.False((bool)reply["success"]);
            Assert.Equal((int)ApiError.ACCESS_DENIED, (int)reply["errorCode"]);
        }

        [Fact]
        public void TheSettingsAreSavedOnlyByAUserWithConfigurationRights()
        {
            ApiFixture.As("ADMIN", "ADMINPASS");
            DatabaseHelper.Command("DELETE FROM keyvaluestore WHERE store_key = 'settings' AND username IS NULL");
            DatabaseHelper.Command("INSERT INTO keyvaluestore (store_key, store_value) VALUES ('settings', '{}')");

            var refused = Send(ApiFixture.As("CLERK", "CLERKPASS"), "settings/set", QueryCommand.UPDATE, null, "{\"colour\":\"red\"}");
            Assert.Equal((int)ApiError.ACCESS_DENIED, (int)refused["errorCode"]);
            Assert.Equal("{}", DatabaseHelper.ReadScalar("SELECT store_value FROM keyvaluestore WHERE store_key = 'settings' AND username IS NULL"));

            Assert.True((bool)Send(ApiFixture.As("ADMIN", "ADMINPASS"), "settings/set", QueryCommand.UPDATE, null, "{\"colour\":\"blue\"}")["success"]);
            Assert.Equal("{\"COLOUR\":\"blue\"}", DatabaseHelper.ReadScalar("SELECT store_value FROM keyvaluestore WHERE store_key = 'settings' AND username IS NULL"));
        }

        [Fact]
        public void ADeleteWithoutAKeyIsRefused()
        {
            var api = ApiFixture.As("ADMIN", "ADMINPASS");
            string key = (string)Send(api, "activities", QueryCommand.CREATE, "{\"description\":\"fw-test keep\",\"assignedto\":\"ADMIN\"}")["primaryKey"];
            var reply = Send(api, "activities", QueryCommand.DELETE);
            Assert.False((bool)reply["success"]);
            Assert.Single(Send(api, "get/activities/" + key, QueryCommand.READ)["records"]);
        }

        [Fact]
        public void ReadRequestSqlShowsTheFilterWithItsValues()
        {
            var api = ApiFixture.As("ADMIN", "ADMINPASS");
            var form = new System.Collections.Specialized.NameValueCollection { { "filter", "{\"where\":{\"description\":{\"eq\":\"O'Neil\"}}}" } };
            Assert.Contains("description = 'O''Neil'", api.GetReadRequestSQL("activities", form));
        }

        [Fact]
        public void ANamedSearchWithAnOrShowsALimitedUserOnlyTheirOwnRows()
        {
            ApiFixture.As("ADMIN", "ADMINPASS");
            var values = new System.Collections.Generic.Dictionary<string, object> { { "num", LorraTia.Results.BusinessLogic.ResultsDesktopAuthProvider.r4w_crypt("3") }, { "pwd", LorraTia.Results.BusinessLogic.ResultsDesktopAuthProvider.r4w_crypt("LIMITEDPASS") } };
            DatabaseHelper.Command("DELETE FROM SECUSERS WHERE USERID = 'LIMITED'");
            DatabaseHelper.Command("INSERT INTO SECUSERS (USERID, FIELD1, FIELD6, FIELD8, LoginAllowed, LimitToAssigned, OverRidePrivateFlag) VALUES ('LIMITED', @num, @pwd, 'Y', 'Y', 'Y', 'N')", values);
            DatabaseHelper.Command("DELETE FROM Results_Activities WHERE ActivityID IN (990011, 990012)");
            DatabaseHelper.Command("INSERT INTO Results_Activities (ActivityID, Description, AssignedTo) VALUES (990011, 'fw-search mine', 'LIMITED'), (990012, 'fw-search other', 'OTHER')");
            DatabaseHelper.Command("DELETE FROM Lookup_DataCenters WHERE DataCenterID = 990001");
            DatabaseHelper.Command("INSERT INTO Lookup_DataCenters (DataCenterID, DCMainTable) VALUES (990001, 'Results_Activities')");
            DatabaseHelper.Command("DELETE FROM Results_HomePages WHERE HomePageID = 990001");
            DatabaseHelper.Command("INSERT INTO Results_HomePages (HomePageID, HPDataCenterID, HPNamedSearchID, SQLStatement) VALUES (990001, 990001, 990001, 'SELECT * FROM Results_Activities WHERE Description = ''fw-search other'' OR Description = ''fw-search mine''')");

            var reply = Send(ApiFixture.As("LIMITED", "LIMITEDPASS"), "get/dashboard/getresults/990001", QueryCommand.READ);
            Assert.Equal("fw-search mine", Column(reply["records"].Single(), "description"));
        }

        [MappingClass("Properties"), Revision("1.0.0.0")]
        public class MixedCaseProperties : RelationalMapping
        {
            [Field("PropertyOrder"), SqlType("int")]
            public int? propertyorder;

            public MixedCaseProperties(System.Collections.Generic.Dictionary<string, object> data) : base(data) { }
            public override void computeAdd() { }
            public override void computeEdit() { }
            public override void validate() { }
        }

        [Fact]
        public void AMappingClassWhoseTableNameHasCapitalsIsRead()
        {
            ApiFixture.As("ADMIN", "ADMINPASS");
            MappingMeta.loadORMClass(typeof(MixedCaseProperties));
            var row = new MixedCaseProperties(new System.Collections.Generic.Dictionary<string, object> { { "PropertyOrder", 3 } });
            Assert.Equal(3, row.propertyorder);
            Assert.Equal("SELECT propertyorder FROM properties", MappingMeta.getReadQuery(row));
            Assert.NotNull(MappingMeta.getDeserializer(row));
        }
    }
}
