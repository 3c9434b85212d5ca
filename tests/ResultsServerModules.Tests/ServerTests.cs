using AlneBex.Client.Relay.KillSwitch;
using AlneBex.Common.ServiceModel;
using AlneBex.Common.ServiceModel.Transport;
using AlneBex.Common.ServiceModel.Transport.ToClient;
using AlneBex.Core.Client.Azure;
using AlneBex.Core.Client.Relay;
using AlneBex.Core.Client.Transport;
using AlneBex.ServiceModel.Http.Requests;
using IXTEVEX;
using LorraTia.Results.Framework;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using Ninject;
using ResultsIXTEVEXCommon;
using ResultsServer;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net.Http;
using System.ServiceModel;
using System.Text;
using System.Threading;
using Xunit;

namespace ResultsServerModules.Tests
{
    /// <summary>Receives the messages clients address to the service.</summary>
    public class ServiceMessageHandler : ITransportMessageHandler
    {
        public static readonly List<TransportMessage> Received = new List<TransportMessage>();
        public bool Handle(TransportMessage message, ITransportQueue transportQueue)
        {
            lock (Received) Received.Add(message);
            return true;
        }
    }

    [Collection("server")]
    public class ServerTests
    {
        readonly ServerFixture fixture;
        public ServerTests(ServerFixture fixture) { this.fixture = fixture; }

        static void WaitFor(Func<bool> condition)
        {
            for (int i = 0; i < 200 && !condition(); i++) Thread.Sleep(50);
            Assert.True(condition());
        }

        [Fact]
        public void ServiceAnswersTheDesktopFromTheDatabaseAndTheLicenceServerRefuses()
        {
            var factory = new ChannelFactory<IService>(new NetTcpBinding(SecurityMode.None), new EndpointAddress("net.tcp://localhost:49391/Service"));
            var client = factory.CreateChannel();
            try
            {
                ServerFixture.Sql("UPDATE Results_SystemConfiguration SET CustomerID = NULL");
                client.ReadResponse("StartService");
                Assert.Equal("Stopped: no CustomerID in Results_SystemConfiguration", client.GetServiceStatus());

                ServerFixture.Sql("UPDATE Results_SystemConfiguration SET CustomerID = '1042'");
                client.ReadResponse("StartService");
                var status = client.GetServiceStatus();
                Assert.StartsWith("Stopped: Could not start IXTEVEX Service", status);
                Assert.Contains("IXTEVEX Authentication Failed", status);
            }
            finally
            {
                ((IClientChannel)client).Abort();
            }
        }

        [Fact]
        public void AStartAfterTheCustomerIDIsSetSendsTheNewOne()
        {
            var client = new ChannelFactory<IService>(new NetTcpBinding(SecurityMode.None), new EndpointAddress("net.tcp://localhost:49391/Service")).CreateChannel();
            try
            {
                ServerFixture.Sql("UPDATE Results_SystemConfiguration SET CustomerID = ' '");
                client.ReadResponse("StartService");
                Assert.Contains("whitespace", client.GetServiceStatus());

                ServerFixture.Sql("UPDATE Results_SystemConfiguration SET CustomerID = '2077'");
                client.ReadResponse("StartService");
                var status = client.GetServiceStatus();
                Assert.True(status.Contains("IXTEVEX Authentication Failed"), status);
            }
            finally
            {
                ((IClientChannel)client).Abort();
                ServerFixture.Sql("UPDATE Results_SystemConfiguration SET CustomerID = '1042'");
            }
        }

        [Fact]
        public void StartRefusesAuthRequestsWithoutKeyVersionOrLicenceEntries()
        {
            fixture.Service.ReadResponse("StartService");
            var cases = new Dictionary<IXTEVEXLicense, string>
            {
                { new IXTEVEXLicense { modelVersion = 2, license = new License { { "CustomerID1", "1" } } }, "application specific key" },
                { new IXTEVEXLicense { applicationKey = "ResultsAnywhere", license = new License { { "CustomerID1", "1" } } }, "modelVersion" },
                { new IXTEVEXLicense { applicationKey = "ResultsAnywhere", modelVersion = 2, license = new License() }, "must provide license identifiers" },
                { new IXTEVEXLicense { applicationKey = "ResultsAnywhere", modelVersion = 2, license = new License { { "CustomerID1", " " } } }, "whitespace" },
            };
            try
            {
                foreach (var c in cases)
                {
                    App.RegisterAuthRequest(ctx => c.Key);
                    Assert.Contains(c.Value, Assert.Throws<NotImplementedException>(() => App.StartIXTEVEX()).Message);
                }
            }
            finally
            {
                App.RegisterAuthRequest(ctx => IXTEVEXLicense.CreateLicense("1042"));
            }
        }

        /// <summary>SECUSERS keeps the desktop password and group in the program's r4w field encoding.</summary>
        static string Crypt(string value) => LorraTia.Results.BusinessLogic.ResultsDesktopAuthProvider.r4w_crypt(value);

        static string Post(HttpClient http, string route, object body)
        {
            var response = http.PostAsync(ServerFixture.Relay + route, new StringContent(JsonConvert.SerializeObject(body), Encoding.UTF8, "application/json")).Result;
            return ((int)response.StatusCode) + " " + response.Content.ReadAsStringAsync().Result;
        }

        static JObject Json(string response)
        {
            Assert.StartsWith("200 ", response);
            return JObject.Parse(response.Substring(4));
        }

        [Fact]
        public void RelayServesTheModuleRoutesOverHttp()
        {
            fixture.EnsureRunning();
            ServerFixture.Sql("DELETE FROM SecUsers WHERE UserID = 'ANN'");
            ServerFixture.Sql("INSERT INTO SecUsers (UserID, uniqueemail, Field1, Field6, Field8, Field9, LoginAllowed) VALUES ('ANN', 'ann@example.com', '', '" + Crypt("secret") + "', 'Y', '" + Crypt("0") + "', 'Y')");
            using (var http = new HttpClient())
            {
                var token = (string)Json(Post(http, "Authentication/Authenticate", new { grant_type = "password", userName = "ann@example.com", password = "secret" }))["access_token"];
                Assert.False(string.IsNullOrEmpty(token));
                Assert.Equal("ANN", (string)Json(Post(http, "Authentication/CheckLogin", new { Authorization = token }))["userName"]);
                Assert.False((bool)Json(Post(http, "APIProcessing/Process", new { URL = "nosuchentity", UserToken = token, QueryCommand = QueryCommand.READ }))["success"]);
                Assert.False((bool)Json(Post(http, "Document/Download", new { UserToken = "none", Identifier = "x", PacketNumber = 1 }))["IsValidRequest"]);
                Assert.StartsWith("404 ", Post(http, "Nothing/Here", new { }));
            }
        }

        [Fact]
        public void DocumentsTravelInNumberedPackets()
        {
            fixture.EnsureRunning();
            ServerFixture.Sql("DELETE FROM SecUsers WHERE UserID = 'BEN'");
            ServerFixture.Sql("INSERT INTO SecUsers (UserID, Field1, Field6, Field8, Field9, LoginAllowed) VALUES ('BEN', '', '" + Crypt("pw") + "', 'Y', '" + Crypt("0") + "', 'Y')");
            using (var http = new HttpClient())
            {
                var token = (string)Json(Post(http, "Authentication/Authenticate", new { grant_type = "password", userName = "BEN", password = "pw" }))["access_token"];
                string Packet(int number, string text) => Post(http, "Document/Upload", new
                {
                    UserToken = token, Base64Content = Convert.ToBase64String(Encoding.UTF8.GetBytes(text)),
                    PacketInfo = new { Number = number, TotalPackets = 2, Identifier = "up1" }
                });
                Assert.True((bool)Json(Packet(1, "Hello, "))["WasSuccessful"]);
                Assert.True((bool)Json(Packet(2, "world"))["WasSuccessful"]);
                Assert.Equal("Hello, world", File.ReadAllText(Path.Combine(fixture.DataPath, "Uploads", "up1.tmp")));
                Assert.False((bool)Json(Post(http, "Document/Upload", new { UserToken = token, Base64Content = "", PacketInfo = new { Number = 1, TotalPackets = 1, Identifier = "../x" } }))["WasSuccessful"]);

                File.WriteAllText(Path.Combine(fixture.DataPath, "Attachments", "d1.txt"), "0123456789");
                ServerFixture.Sql("DELETE FROM results_documents WHERE documentid = 901");
                ServerFixture.Sql("INSERT INTO results_documents (documentid, location) VALUES (901, 'd1.txt')");
                var meta = Json(Post(http, "Document/GetDownloadMetadata", new { UserToken = token, Id = "901", Info = new { PacketSize = 4 } }));
                Assert.Equal(10, (int)meta["FileSize"]);
                Assert.Equal(3, (int)meta["PacketizationInfo"]["TotalPackets"]);
                var id = (string)meta["PacketizationInfo"]["Identifier"];
                var text = "";
                for (int n = 1; n <= 3; n++)
                {
                    var packet = Json(Post(http, "Document/Download", new { UserToken = token, Identifier = id, PacketNumber = n }));
                    Assert.Equal(n == 3, (bool)packet["IsEOF"]);
                    text += Encoding.UTF8.GetString(Convert.FromBase64String((string)packet["Base64Content"]));
                }
                Assert.Equal("0123456789", text);
                Assert.False((bool)Json(Post(http, "Document/Download", new { UserToken = token, Identifier = id, PacketNumber = 4 }))["IsValidRequest"]);
            }
        }

        [Fact]
        public void KillRequestThroughTheRelayFiresTheKillSwitchOfOthersOnly()
        {
            fixture.EnsureRunning();
            var kernel = ResultsServerService.Kernel;
            var killSwitch = kernel.Get<IHttpKillSwitch>();
            var fired = new List<Guid>();
            KillEventHandler handler = g => { lock (fired) fired.Add(g); };
            killSwitch.KillEvent += handler;
            try
            {
                var resources = kernel.Get<IAzureResources>();
                resources.Initialize(new LocalAuthClient());
                var client = kernel.Get<IHttpRelayClient>();
                client.Initialize(resources);
                var other = Guid.NewGuid();
                client.PostAsync<string>(new KillRequest { Initiator = killSwitch.Me }).Wait();
                Assert.Equal("true", client.PostAsync<string>(new KillRequest { Initiator = other }).Result);
                Assert.Equal(new[] { other }, fired);
            }
            finally
            {
                killSwitch.KillEvent -= handler;
            }
        }

        [Fact]
        public void TransportMessagesPassBetweenClientsAndService()
        {
            fixture.EnsureRunning();
            var kernel = ResultsServerService.Kernel;
            var first = new List<TransportMessage>();
            var second = new List<TransportMessage>();
            ITransportClient Connect(string name, List<TransportMessage> inbox)
            {
                var resources = kernel.Get<IAzureResources>();
                resources.Initialize(new LocalAuthClient());
                var client = kernel.Get<ITransportClient>();
                client.OnMessageReceived += (s, e) => { lock (inbox) inbox.Add(e.Message); };
                client.Initialize(resources, TransportClientType.IXTEVEX, name, "1.0");
                return client;
            }
            T Find<T>(List<TransportMessage> inbox) where T : class
            {
                lock (inbox) return inbox.OfType<TransportMessage<T>>().Select(m => m.Message).LastOrDefault();
            }

            using (var a = Connect("A", first))
            {
                WaitFor(() => Find<TransportConnectedClients>(first) != null);
                using (var b = Connect("B", second))
                {
                    WaitFor(() => Find<TransportClientConnected>(first)?.ClientAck.ApplicationName == "B");
                    WaitFor(() => Find<TransportConnectedClients>(second)?.Clients.Any(c => c.ApplicationName == "A") == true);

                    a.EnqueueMessage(new TransportMessage<IXTEVEXErrorMessage> { To = TransportClientType.Service, Message = new IXTEVEXErrorMessage { Message = "to service" } });
                    WaitFor(() => { lock (ServiceMessageHandler.Received) return ServiceMessageHandler.Received.OfType<TransportMessage<IXTEVEXErrorMessage>>().Any(m => m.Message.Message == "to service"); });

                    kernel.Get<ITransportListener>().EnqueueMessage(new TransportMessage<IXTEVEXErrorMessage> { Message = new IXTEVEXErrorMessage { Message = "database offline" } });
                    WaitFor(() => Find<IXTEVEXErrorMessage>(first)?.Message == "database offline" && Find<IXTEVEXErrorMessage>(second)?.Message == "database offline");
                }
                WaitFor(() => Find<TransportClientDisconnected>(first)?.ClientAck.ApplicationName == "B");
            }
        }

        [Fact]
        public void APacketOfATypeTheTransportDoesNotCarryIsNotRead()
        {
            fixture.EnsureRunning();
            var kernel = ResultsServerService.Kernel;
            var resources = kernel.Get<IAzureResources>();
            resources.Initialize(new LocalAuthClient());
            using (var client = kernel.Get<ITransportClient>())
            {
                client.Initialize(resources, TransportClientType.IXTEVEX, "C", "1.0");
                WaitFor(() => client.Connected);
                client.EnqueueMessage(new TransportMessage<Version> { To = TransportClientType.Service, MessageLabel = "Version", Message = new Version(1, 0) });
                client.EnqueueMessage(new TransportMessage<IXTEVEXErrorMessage> { To = TransportClientType.Service, Message = new IXTEVEXErrorMessage { Message = "after the version" } });
                WaitFor(() => { lock (ServiceMessageHandler.Received) return ServiceMessageHandler.Received.OfType<TransportMessage<IXTEVEXErrorMessage>>().Any(m => m.Message.Message == "after the version"); });
                Thread.Sleep(500);
                lock (ServiceMessageHandler.Received) Assert.Empty(ServiceMessageHandler.Received.OfType<TransportMessage<Version>>());
            }
        }
    }

    public class LicenceTests
    {
        [Fact]
        public void LicenceRequestCarriesOneEntryPerCustomer()
        {
            var request = IXTEVEXLicense.CreateLicense("7");
            Assert.Equal("ResultsAnywhere", request.applicationKey);
            Assert.Equal(2, request.modelVersion);
            Assert.Equal("7", request.license["CustomerID7"]);
            Assert.Throws<ArgumentException>(() => IXTEVEXLicense.AddLicense("7", request.license));
        }
    }
}
