/*
 * Hosts a Nancy WCF service behind an Azure relay HTTPS endpoint on a dedicated listener thread.
 * Listen marks the listener started and creates a token source. It then spawns a thread that
 * throttles quick restarts, takes a mutex, authenticates, opens a WebServiceHost with a shared
 * access signature token and a connection-status behavior, and posts kill requests. After that the
 * thread spins in a keep-alive loop until cancellation or until isStarted is cleared. Host close,
 * host fault and going offline all clear isStarted and, unless cancelled, queue a Stop-then-Listen
 * restart on the thread pool.
 */
using System;
using Common.Logging;
using AlneBex.Client.Relay.KillSwitch;
using Nancy.Hosting.Wcf;
using AlneBex.Core.Client.Authentication.Cache;
using AlneBex.Core.Client.Azure;
using AlneBex.Core.Client.Threading;
using AlneBex.ServiceModel.Http.Requests;
using System.Diagnostics;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Microsoft.ServiceBus;
using AlneBex.Core.Client.Http;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.ServiceModel.Web;

namespace AlneBex.Core.Client.Relay
{
    public class HttpRelayListener : IHttpRelayListener
    {
        private readonly Func<ICancellationTokenSource> cancellationTokenSourceFactory;
        private readonly ILog logger;
        private readonly NancyWcfGenericService service;
        private readonly IHttpRelayClient client;
        private readonly IHttpKillSwitch killSwitch;

        public bool IsRunning
        {
            get
            {
                lock (sync)
                {
                    return isStarted;
                }
            }
        }

        private IAzureResources azureResources;
        private ICancellationTokenSource cancellationTokenSource;
        private readonly Stopwatch initializeTime = new Stopwatch();
        /// <summary>
        /// Belongs to the listener thread that acquires it, so only that thread may release it;
        /// lockTaken records whether it did.
        /// </summary>
        private readonly Mutex listenerLock = new System.Threading.Mutex();
        private readonly int retryTimeout = 30000;

        private readonly object sync = new object();
        private bool isStarted = false;
        private DateTime? lastStartDate = null;
        private System.Threading.Thread listenerThread;


        public HttpRelayListener(Func<ICancellationTokenSource> cancellationTokenSourceFactory, NancyWcfGenericService service, ILoggerFactoryAdapter loggerFactory, IHttpRelayClient client, IHttpKillSwitch killSwitch)
        {
            this.cancellationTokenSourceFactory = cancellationTokenSourceFactory;
            this.service = service;
            this.client = client;
            this.killSwitch = killSwitch;
            logger = loggerFactory.GetLogger(GetType());
        }


        public void Initialize(IAzureResources azureResources)
        {
            this.azureResources = azureResources;
        }

        public void Listen()
        {
            lock (sync)
            {
                if (isStarted)
                    return;

                // Set before the thread starts, so a second Listen call returns at once while this
                // one is still connecting.
                isStarted = true;
                cancellationTokenSource = cancellationTokenSourceFactory();

                listenerThread = new Thread(() =>
                {
                    WebServiceHost host = null;
                    ConnectionStatusBehavior connectionStatusBehavior = null;
                    bool lockTaken = false;

                    // Runs before the mutex and the try, so a quick restart sleeps here with
                    // isStarted already true.
                    EnforceRetryTimeout();

                    try
                    {
                        // If the mutex is not free within 10 ms, the finally block still runs: it
                        // clears isStarted but neither releases the mutex nor restarts.
                        if (!listenerLock.WaitOne(10))
                            return;
                        lockTaken = true;

                        InitializeListener(out host, out connectionStatusBehavior);
                        // Blocks until cancellation, or until a host or connection event clears
                        // isStarted.
                        ListenerThread_KeepAlive();
                    }
                    catch (Exception ex)
                    {
                        if (logger.IsDebugEnabled)
                            logger.Debug("Unexpected Exception", ex);
                    }
                    finally
                    {
                        isStarted = false;
                        ListenerThread_Cleanup(host, connectionStatusBehavior);
                        if (lockTaken)
                            listenerLock.ReleaseMutex();
                    }
                });
                listenerThread.Start();
            }
        }

        /// <summary>
        /// Cancelling first lets the keep-alive loop end so the join can return; the join is
        /// skipped if the thread has already finished.
        /// </summary>
        public void Stop()
        {
            cancellationTokenSource?.Cancel();

            if (listenerThread != null && listenerThread.IsAlive)
                listenerThread.Join();

            if (logger.IsTraceEnabled)
                logger.Trace("HTTP-Relay: Stopped.");
        }

        /// <summary>
        /// Going offline is handled the same way as a host close or fault.
        /// </summary>
        private void ConnectionStatusBehavior_Offline(object sender, EventArgs e)
        {
            if (logger.IsTraceEnabled)
                logger.Trace("HTTP-Relay Status: Offline");

            OnClosedFaultedOrOffline();
        }

        private void ConnectionStatusBehavior_Online(object sender, EventArgs e)
        {
            if (logger.IsTraceEnabled)
                logger.Trace("HTTP-Relay Status: Online");
        }

        private void EnforceRetryTimeout()
        {
            // Example: 10 s after the last start, 10000 < 30000 ms, so the thread sleeps the full
            // 30 s before taking a new stamp.
            if (lastStartDate != null && DateTime.Now.Subtract(lastStartDate.Value).TotalMilliseconds < retryTimeout)
            {
                if (logger.IsTraceEnabled)
                {
                    logger.Trace("Too many reconnection attempts...");
                    logger.Trace(string.Format("Will try to connect again in {0} seconds...", retryTimeout / 1000));
                }

                Thread.Sleep(retryTimeout);
            }

            lastStartDate = DateTime.Now;
        }

        private void Host_Closed(object sender, EventArgs e)
        {
            if (logger.IsTraceEnabled)
                logger.Trace("HTTP-Relay: Host closed");

            OnClosedFaultedOrOffline();
        }

        private void Host_Faulted(object sender, EventArgs e)
        {
            if (logger.IsDebugEnabled)
                logger.Debug("HTTP-Relay: Host faulted");

            OnClosedFaultedOrOffline();
        }

        private void InitializeListener(out WebServiceHost host, out ConnectionStatusBehavior connectionStatusBehavior)
        {
            initializeTime.Reset();
            initializeTime.Start();

            // Authentication blocks this thread; its failure, like any failure below, reaches the
            // thread's catch and then cleanup.
            azureResources.AuthenticateAsync().GetAwaiter().GetResult();

            host = new WebServiceHost(service);
            // The endpoint URI uses the https scheme, the relay namespace and the first relay
            // resource's name; First throws if there are no relay resources.
            var endpoint = host.AddServiceEndpoint(typeof(NancyWcfGenericService), new WebHttpRelayBinding
            {
                TransferMode = TransferMode.Streamed,
            }, ServiceBusEnvironment.CreateServiceUri("https", azureResources.RelayNamespace, azureResources.RelayResources.First().ResourceName)
            );

            endpoint.EndpointBehaviors.Add(new TransportClientEndpointBehavior(
                TokenProvider.CreateSharedAccessSignatureTokenProvider(azureResources.RelayResources.First().Token.TokenString)
            ));

            connectionStatusBehavior = new ConnectionStatusBehavior();
            connectionStatusBehavior.Online += ConnectionStatusBehavior_Online;
            connectionStatusBehavior.Offline += ConnectionStatusBehavior_Offline;

            // Hooked before Open, so a close or fault at any time after the host opens starts the
            // restart path.
            host.Faulted += Host_Faulted;
            host.Closed += Host_Closed;
            endpoint.EndpointBehaviors.Add(connectionStatusBehavior);
            host.Open();

            client.Initialize(azureResources);
            // The bound is inclusive, so a ListenerCount of 2 posts 3 kill requests. The returned
            // tasks are not awaited, so initialization does not wait for any reply.
            for (int x = 0; x <= azureResources.RelayResources.First().ListenerCount; ++x)
                client.PostAsync<string>(new KillRequest { Initiator = killSwitch.Me });

            initializeTime.Stop();

            if (logger.IsTraceEnabled)
                logger.Trace(string.Format("Relay Initialized: [{0}ms]", initializeTime.ElapsedMilliseconds));
        }

        /// <summary>
        /// Close runs before the handlers are removed, so a Closed event raised by it still reaches
        /// Host_Closed.
        /// </summary>
        private void ListenerThread_Cleanup(WebServiceHost host, ConnectionStatusBehavior connectionStatusBehavior)
        {
            if (host != null)
            {
                CloseHost(host);
                host.Closed -= Host_Closed;
                host.Faulted -= Host_Faulted;
                host = null;
            }

            if (connectionStatusBehavior != null)
            {
                connectionStatusBehavior.Online -= ConnectionStatusBehavior_Online;
                connectionStatusBehavior.Offline -= ConnectionStatusBehavior_Offline;
                connectionStatusBehavior = null;
            }
        }
        /// <summary>
        /// Errors while closing are discarded so that cleanup can go on to unhook the events.
        /// </summary>
        private static void CloseHost(WebServiceHost host)
        {
            try
            {
                host.Close();
            }
            catch (Exception)
            {
            }
        }
        /// <summary>
        /// Polls about once a millisecond; return and break both end the method.
        /// </summary>
        private void ListenerThread_KeepAlive()
        {
            while (true)
            {
                if (cancellationTokenSource.IsCancellationRequested)
                    return;

                lock (sync)
                {
                    if (!isStarted)
                        break;
                }

                Thread.Sleep(1);
                Thread.Yield();
            }
        }

        private void OnClosedFaultedOrOffline()
        {
            lock (sync)
            {
                isStarted = false;
            }

            // With no token source, the null is turned into true by ?? and a restart is queued;
            // with a cancelled source, nothing is queued.
            if (!cancellationTokenSource?.IsCancellationRequested ?? true)
                BeginRestart();
        }
        /// <summary>
        /// Queued to the thread pool because Host_Closed can fire during cleanup on the listener
        /// thread itself, and Stop joins that thread.
        /// </summary>
        private void BeginRestart()
        {
            Task.Run(() =>
            {
                Stop();
                Listen();
            });
        }
    }
}
