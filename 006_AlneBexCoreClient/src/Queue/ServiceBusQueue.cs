/*
 * Receives messages from a Service Bus queue on a dedicated pump thread and offers each one to the
 * registered handlers; it also sends messages, building a client on demand. Start spawns the pump,
 * which takes a mutex, waits out a 30-second throttle when restarted too soon, authenticates,
 * builds a client and then loops on Receive until cancellation or an error. On exit the pump
 * closes the client, clears isStarted, releases the mutex and, unless cancelled, queues a restart.
 * Initialize must run before Start or SendAsync, because client creation reads azureResources.
 */
using Common.Logging;
using Microsoft.Practices.EnterpriseLibrary.WindowsAzure.TransientFaultHandling.ServiceBus;
using Microsoft.Practices.TransientFaultHandling;
using Microsoft.ServiceBus;
using Microsoft.ServiceBus.Messaging;
using AlneBex.Core.Client.Azure;
using AlneBex.Core.Client.Threading;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;

namespace AlneBex.Core.Client.Queue
{
    public class ServiceBusQueue : IServiceBusQueue
    {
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

        /// <summary>
        /// The pump thread reads these in registration order; List is not synchronized, so handlers
        /// should be registered before Start.
        /// </summary>
        readonly List<IBrokeredMessageHandler> handlers = new List<IBrokeredMessageHandler>();
        readonly Func<ICancellationTokenSource> cancellationTokenSourceFactory;
        readonly ILog logger;

        IAzureResources azureResources;
        ICancellationTokenSource cancellationTokenSource;
        readonly Stopwatch initializeTime = new Stopwatch();
        Thread messagePump;
        QueueClient queueClient;
        /// <summary>
        /// Minimum gap, in milliseconds, between two pump starts (30000 ms is 30 s).
        /// </summary>
        readonly int retryTimeout = 30000;

        readonly object sync = new object();
        bool isStarted = false;
        DateTime? lastStartDate = null;
        /// <summary>
        /// A Mutex belongs to the thread that acquired it, so the pump thread both waits on it and
        /// releases it.
        /// </summary>
        System.Threading.Mutex queueLock = new Mutex();


        public ServiceBusQueue(Func<ICancellationTokenSource> cancellationTokenSourceFactory, ILoggerFactoryAdapter loggerFactory)
        {
            this.cancellationTokenSourceFactory = cancellationTokenSourceFactory;
            logger = loggerFactory.GetLogger(GetType());
        }


        public void Initialize(IAzureResources azureResources)
        {
            this.azureResources = azureResources;
        }

        public IServiceBusQueue Register(IBrokeredMessageHandler handler)
        {
            handlers.Add(handler);

            if (logger.IsTraceEnabled)
                logger.Trace("ServiceBus Queue - Handler Added: " + handler.GetType().ToString());

            return this;
        }

        public async Task SendAsync(BrokeredMessage message)
        {
            // Builds a client when none exists or the current one is closed: with a null client
            // the ?. gives null and ?? true forces creation. The field is shared with the pump
            // thread.
            if (queueClient?.IsClosed ?? true)
                await CreateNewQueueClientAsync();

            await queueClient.SendAsync(message);

            if (logger.IsTraceEnabled)
                logger.Trace("ServiceBus Queue - Message Sent: " + message.Label);
        }

        public void Start()
        {
            lock (sync)
            {
                if (isStarted)
                    return;

                // A fresh source for each start, because the previous one may already be
                // cancelled.
                cancellationTokenSource = cancellationTokenSourceFactory();
                messagePump = new Thread(() =>
                {
                    // If a previous pump still holds the mutex after 10 ms, this thread ends
                    // before the try, so its finally block, including the restart, does not run.
                    if (!queueLock.WaitOne(10))
                        return;

                    EnforceRetryTimeout();
                    try
                    {
                        initializeTime.Reset();
                        initializeTime.Start();

                        // A failed connect returns into the finally block, which schedules another
                        // attempt unless cancellation was requested.
                        if (!TryCreateNewQueueClient())
                            return;

                        initializeTime.Stop();

                        if (logger.IsTraceEnabled)
                            logger.Trace(string.Format("ServiceBus Queue: Initialized [{0}ms]", initializeTime.ElapsedMilliseconds));

                        MessageLoop();
                    }
                    catch (Exception ex)
                    {
                        if (logger.IsDebugEnabled)
                            logger.Debug("ServiceBus Queue - Error: Unexpected Exception", ex);
                    }
                    finally
                    {
                        CloseQueueClient();
                        lock (sync)
                        {
                            isStarted = false;
                        }
                        queueLock.ReleaseMutex();

                        // Stop cancels before joining, so a deliberate stop ends here without a
                        // restart. Because isStarted is already false, the queued Stop does
                        // nothing and Start spawns a new pump.
                        if (!cancellationTokenSource.IsCancellationRequested)
                            BeginRestart();
                    }
                });

                messagePump.Start();
                // Set under the same lock that the pump's finally block takes, so the pump cannot
                // clear the flag before it is set.
                isStarted = true;
            }
        }

        private void CloseQueueClient()
        {
            try
            {
                // With a null client, !null gives null and ?? false skips the close; authorization
                // failures raised while closing are ignored.
                if (!queueClient?.IsClosed ?? false)
                    queueClient?.Close();
                if (!queueClient?.MessagingFactory.IsClosed ?? false)
                    queueClient?.MessagingFactory.Close();
            }
            catch(UnauthorizedAccessException) { }
        }
        /// <summary>
        /// Runs on the thread pool because it is called from the pump thread, and Stop joins that
        /// thread, which it cannot do from inside it.
        /// </summary>
        private void BeginRestart()
        {
            System.Threading.Tasks.Task.Run(() =>
            {
                Stop();
                Start();
            });
        }
        public void Stop()
        {
            var isStarted = false;
            // Only the flag is read under the lock; joining while holding it would deadlock,
            // because the exiting pump takes the same lock in its finally block.
            lock (sync)
            {
                isStarted = this.isStarted;
            }
            if (isStarted)
            {
                cancellationTokenSource?.Cancel();
                messagePump?.Join();
                messagePump = null;

                if (logger.IsTraceEnabled)
                    logger.Trace("ServiceBus Queue: Stopped");
            }
        }

        /// <summary>
        /// Authenticates on demand, takes the first queue-type resource and builds a factory on the
        /// sb scheme from that resource's shared access signature token. With no queue resource,
        /// queueResource is null and the token lookup throws.
        /// </summary>
        private async Task CreateNewQueueClientAsync()
        {
            if (!azureResources.IsAuthenticated)
                await azureResources.AuthenticateAsync();

            var queueResource = azureResources.ServiceBusResources.FirstOrDefault(x => x.Type == Common.ServiceModel.Azure.ResourceType.Queue);

            var factory = MessagingFactory.Create(ServiceBusEnvironment.CreateServiceUri("sb", azureResources.ServiceBusNamespace, string.Empty), TokenProvider.CreateSharedAccessSignatureTokenProvider(queueResource.Token.TokenString));
            queueClient = factory.CreateQueueClient(queueResource.ResourceName);
        }

        private void EnforceRetryTimeout()
        {
            // Example: a restart 10 s after the last start has 10000 < 30000 ms elapsed, so it
            // sleeps the full 30 s rather than the remaining 20 s; the new stamp is taken after
            // the sleep.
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

        private void MessageLoop()
        {
            logger.Trace("ServiceBus Queue: Started");
            // Transient Service Bus errors are retried with exponential backoff. Receive returns
            // null after its one-second wait, so an idle loop rechecks cancellation about once a
            // second.
            var retryPolicy = new RetryPolicy<ServiceBusTransientErrorDetectionStrategy>(RetryStrategy.DefaultExponential);

            while (!cancellationTokenSource.IsCancellationRequested)
            {
                try
                {
                    BrokeredMessage message = null;
                    retryPolicy.ExecuteAction(() => { message = queueClient.Receive(TimeSpan.FromSeconds(1)); });
                    if (message != null)
                    {
                        var brokered = new BrokeredWrapper(message);
                        if (logger.IsTraceEnabled)
                            logger.Trace("ServiceBus Queue - Message Received: " + brokered.Label);

                        // The first handler that returns true gets the message completed and ends
                        // the search; if no handler does, the message is left uncompleted.
                        foreach (var item in handlers)
                        {
                            if (item.Handle(brokered))
                            {
                                if (logger.IsTraceEnabled)
                                    logger.Trace("ServiceBus Queue - Message Handled: " + brokered.Label);

                                message.Complete();
                                break;
                            }
                        }
                    }
                }
                catch (UnauthorizedAccessException ex)
                {
                    // To keep from spamming these exceptions, we will break out of the messageloop here, causing us to tear down
                    // the client and reconnect.
                    if (logger.IsDebugEnabled)
                        logger.Debug("ServiceBus Queue - Error: Unauthorized Access", ex);

                    return;
                }
                catch (Exception ex)
                {
                    if (logger.IsDebugEnabled)
                        logger.Debug("ServiceBus Queue - Error: Unexpected Exception", ex);

                    // Any error ends the loop, and the pump's finally block then closes the client
                    // and schedules a reconnect.
                    return;
                }
            }
        }

        private bool TryCreateNewQueueClient()
        {
            try
            {
                // GetResult blocks the pump thread and rethrows the original exception rather than
                // an AggregateException.
                CreateNewQueueClientAsync().GetAwaiter().GetResult();
            }
            catch (Exception ex)
            {
                if (logger.IsDebugEnabled)
                    logger.Debug("ServiceBus Queue - Error: Unexpected Exception", ex);

                return false;
            }

            if (logger.IsTraceEnabled)
                logger.Trace("ServiceBus Queue: Queue Client Created!");

            return true;
        }
    }
}
