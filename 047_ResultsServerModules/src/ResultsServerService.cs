using IXTEVEX;
using LorraTia.Results.Framework;
using Ninject;
using ResultsIXTEVEXCommon;
using ResultsServer.Modules;
using System;
using System.ServiceModel;
using System.Threading;

namespace ResultsServer
{
    /// <summary>
    /// The "ResultsService" host (ResultsServerService.exe): makes the framework API from config.json beside it,
    /// serves IService on net.tcp://localhost:{client_port}/Service for the desktop program and starts IXTEVEX
    /// (relay with the modules, transport listener) under the CustomerID licence of Results_SystemConfiguration.
    /// </summary>
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single)]
    public class ResultsServerService : IService
    {
        public static IKernel Kernel { get; private set; }
        private string status = "Stopped";

        public static void Main(string[] args)
        {
            if (args.Length > 0 && args[0] == "/i")
                return; // installing a Windows service has no counterpart here; the program is started directly
            ResultsAnywhereServer.Initialize(AppDomain.CurrentDomain.BaseDirectory);
            var service = new ResultsServerService();
            service.Open();
            service.ReadResponse("StartService");
            Console.WriteLine(service.GetServiceStatus());
            Thread.Sleep(Timeout.Infinite);
        }

        public ServiceHost Open()
        {
            var port = DatabaseHelper.ReadScalar("SELECT client_port FROM Results_SystemConfiguration") as int? ?? 49275;
            var host = new ServiceHost(this);
            host.AddServiceEndpoint(typeof(IService), new NetTcpBinding(SecurityMode.None), "net.tcp://localhost:" + port + "/Service");
            host.Open();
            return host;
        }

        public void ReadResponse(string msg)
        {
            if (msg == "StartService")
                StartService();
        }

        private void StartService()
        {
            try
            {
                var customerID = DatabaseHelper.ReadScalar("SELECT CustomerID FROM Results_SystemConfiguration")?.ToString();
                if (string.IsNullOrEmpty(customerID))
                {
                    status = "Stopped: no CustomerID in Results_SystemConfiguration";
                    return;
                }
                if (Kernel == null)
                {
                    Kernel = App.RegisterIXTEVEX(new ServiceConfig { UsesRelay = true, UsesTransportListener = true }, ctx => IXTEVEXLicense.CreateLicense(DatabaseHelper.ReadScalar("SELECT CustomerID FROM Results_SystemConfiguration")?.ToString()));
                    Kernel.Bind<IAuthenticationProvider<UserModel>>().ToMethod(ctx => ResultsAnywhereServer.AuthenticationProvider);
                }
                App.StartIXTEVEX();
                App.RegisterAllTransportMessageHandlers();
                status = "Running for CustomerID " + customerID;
            }
            catch (Exception e)
            {
                status = "Stopped: " + e.Message + (e.InnerException == null ? "" : " " + e.InnerException.Message);
            }
        }

        public void LogIXTEVEXDiagnostics()
        {
            Log("Authentication", ResultsAuthenticationModule.AuthenticationModule);
            Log("APIProcessing", ResultsAPIProcessingModule.APIProcessingModule);
            Log("Document", ResultsDocumentModule.DocumentProcessingModule);
        }

        private static void Log(string name, ResultsBaseModule module)
        {
            Console.WriteLine("{0}: {1} calls, last {2:u}, last attempt {3:u}", name, module.GetNumMethodInvocations(),
                module.GetLastMethodInvocationTime(), module.GetLastMethodInvocationAttemptTime());
        }

        public string GetServiceStatus()
        {
            return status;
        }
    }
}
