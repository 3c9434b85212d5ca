using AlneBex.Common.ServiceModel.Authentication;
using AlneBex.Common.ServiceModel.Azure;
using AlneBex.Core.Client.Authentication;
using IXTEVEX;
using LorraTia.Results.Framework;
using Ninject;
using ResultsServer;
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Http;
using System.ServiceModel;
using System.Threading;
using System.Threading.Tasks;
using Xunit;

namespace ResultsServerModules.Tests
{
    /// <summary>
    /// The licence server's answer, for tests that begin behind the licence check: relay, hybrid connection
    /// and queue resources on this machine.
    /// </summary>
    public class LocalAuthClient : IAuthClient
    {
        public bool IsAuthenticated => true;
        public void Initialize(IAuthRequest authRequest) { }
        public void Dispose() { }

        public Task<AzureResourceResponse> AuthenticateAsync()
        {
            var token = new AuthToken { ExpiresAtUtc = DateTime.UtcNow.AddHours(1), TokenString = "SharedAccessSignature sr=test" };
            return Task.FromResult(new AzureResourceResponse
            {
                RelayNamespace = "results",
                ServiceBusNamespace = "results",
                RelayResources = { new AzureRelayResource { ResourceName = "relay", Token = token } },
                HybridConnectionResources = { new AzureRelayResource { ResourceName = "transport", Token = token } },
                ServiceBusResources = { new AzureServiceBusResource { ResourceName = "queue", Token = token } }
            });
        }
    }

    /// <summary>
    /// The host as ResultsServerService.Main makes it: API from config.json, IService on the client_port.
    /// </summary>
    public class ServerFixture : IDisposable
    {
        public const string Relay = "http://127.0.0.1:9351/results/relay/";
        public readonly ResultsServerService Service = new ResultsServerService();
        public readonly string DataPath = Path.Combine(Path.GetTempPath(), "ResultsServerTests" + Guid.NewGuid().ToString("N"));
        readonly ServiceHost host;
        bool running;

        public ServerFixture()
        {
            Directory.CreateDirectory(DataPath);
            File.WriteAllText(Path.Combine(DataPath, "config.json"),
                "{\"connection\":{\"server\":\"127.0.0.1\",\"database\":\"results\",\"userid\":\"results\",\"password\":\"results\",\"windows_authentication\":false,\"encryption\":false}}");
            Sql("DELETE FROM SecUsers WHERE UserID IS NULL"); // a row without a user stops the provider's start (updateUsers)
            ResultsAnywhereServer.Initialize(DataPath);
            Sql("DELETE FROM Results_SystemConfiguration");
            Sql("INSERT INTO Results_SystemConfiguration (CustomerID, client_port) VALUES ('1042', 49391)");
            host = Service.Open();
        }

        public static void Sql(string sql)
        {
            using (var connection = new MySqlConnector.MySqlConnection("Server=127.0.0.1;Database=results;User ID=results;Password=results;AutoEnlist=false"))
            {
                connection.Open();
                new MySqlConnector.MySqlCommand("SET sql_mode='MSSQL'; " + sql, connection).ExecuteNonQuery();
            }
        }

        /// <summary>Starts IXTEVEX once with the licence server's answer given by LocalAuthClient.</summary>
        public void EnsureRunning()
        {
            if (running) return;
            Service.ReadResponse("StartService");
            ResultsServerService.Kernel.Rebind<IAuthClient>().ToMethod(ctx => new LocalAuthClient());
            try { Service.ReadResponse("StartService"); }
            finally { ResultsServerService.Kernel.Rebind<IAuthClient>().To<AuthClient>(); }
            Assert.Equal("Running for CustomerID 1042", Service.GetServiceStatus());
            running = true;
            using (var http = new HttpClient())
                for (int i = 0; i < 100; i++)
                {
                    try { http.GetAsync(Relay).Wait(); return; } catch (AggregateException) { Thread.Sleep(100); }
                }
        }

        public void Dispose()
        {
            App.StopIXTEVEX();
            host.Close();
        }
    }

    [CollectionDefinition("server")]
    public class ServerCollection : ICollectionFixture<ServerFixture> { }
}
