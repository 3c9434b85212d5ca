/*
 * Runs an Azure Relay hybrid-connection hub. One listener per hybrid connection resource accepts
 * clients, and a background thread polls every accepted connection, reading and writing frames and
 * handing complete packets to thread-pool tasks. Each client must first send a Transport.Ack.
 * After that, messages addressed to the service are answered or passed to registered handlers, and
 * all other messages are relayed to acknowledged clients whose type matches. The sync lock guards
 * the started flag and the connection list, which the poll thread, the accept callbacks and the
 * packet tasks all touch. Initialize must run before Listen. Relay events can trigger a
 * Stop-then-Listen restart, throttled by a 30-second retry delay.
 */
using Microsoft.Azure.Relay;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Threading;
using System.Threading.Tasks;
using Common.Logging;
using Microsoft.ServiceBus;
using AlneBex.Common.ServiceModel.Transport;
using AlneBex.Common.ServiceModel.Transport.ToService;
using AlneBex.Core.Client.Azure;
using AlneBex.Core.Client.Extensions;
using AlneBex.Core.Client.Threading;
using AlneBex.Core.Client.Tcp;
using AlneBex.Common.ServiceModel.Transport.ToClient;

namespace AlneBex.Core.Client.Transport {
	public class TransportListener : ITransportListener, ITransportQueue {
		readonly Func<ICancellationTokenSource> cancellationTokenSourceFactory;
		readonly ILog logger;
		readonly Func<ITransportConnection> transportConnectionFactory;

		/// <summary>
		/// The binder limits which types deserialization may create to transport types.
		/// </summary>
		readonly BinaryFormatter formatter = new BinaryFormatter { Binder = new TransportMessageBinder() };
		readonly Stopwatch initializeTime = new Stopwatch();
		/// <summary>
		/// The listener thread holds this mutex while it runs. A new thread that cannot take it
		/// within 10 ms exits, so it does not run alongside a thread that still holds it.
		/// </summary>
		readonly Mutex listenerLock = new Mutex();
		/// <summary>
		/// Minimum gap in milliseconds between listener-thread starts, enforced by
		/// EnforceRetryTimeout.
		/// </summary>
		readonly int retryTimeout = 30000;

		readonly object sync = new object();
		bool isStarted = false;

		IAzureResources azureResources;
		ICancellationTokenSource cancellationTokenSource;
		DateTime? lastStartDate = null;
		Thread listenerThread;

		List<ITransportConnection> transportConnections = new List<ITransportConnection> ();
		List<ITransportMessageHandler> transportMessageHandlers = new List<ITransportMessageHandler> ();

		public TransportListener(Func<ICancellationTokenSource> cancellationTokenSourceFactory,
				Func<ITransportConnection> transportConnectionFactory, ILoggerFactoryAdapter loggerFactory) {
			this.cancellationTokenSourceFactory = cancellationTokenSourceFactory;

			this.transportConnectionFactory = transportConnectionFactory;

			logger = loggerFactory.GetLogger(GetType());
		}

		#region ITransportListener Members
		public bool IsRunning {
			get {
				lock (sync) {
					return isStarted;
				}
			}
		}

		/// <summary>
		/// A message whose To is All reaches every connected, acknowledged client. Otherwise a
		/// client receives it when every bit of its ClientType is set in To. The sender is not
		/// excluded.
		/// </summary>
		public void EnqueueMessage(TransportMessage message) {
			lock (sync) {
				foreach (ITransportConnection conn in transportConnections.Where(x => x.Connected && x.Acknowledged).ToList()) {
					if (message.To == TransportClientType.All)
						conn.Enqueue(message);
					else if ((message.To & conn.Acknowledgement.ClientType) == conn.Acknowledgement.ClientType)
						conn.Enqueue(message);
				}
			}
		}

		public void Initialize(IAzureResources azureResources) {
			this.azureResources = azureResources;
		}

		/// <summary>
		/// Does nothing if the listener is already started. It closes and drops connections left
		/// from an earlier run, then starts a thread that may wait out the retry delay, takes the
		/// mutex, opens the listeners and polls until cancelled or stopped. Whatever ends the loop,
		/// including an exception (which is only logged at debug level), the finally block clears
		/// isStarted and closes any listeners that were returned.
		/// </summary>
		public void Listen() {
			lock (sync) {
				if (isStarted)
					return;

				isStarted = true;
				cancellationTokenSource = cancellationTokenSourceFactory.Invoke();
				ClearAllTransportConnections();
				listenerThread = new Thread(() => {
					EnforceRetryTimeout();
					HybridConnectionListener[] listeners = null;
					var lockAcquired = false;

					try {
						lockAcquired = listenerLock.WaitOne(10);
						if (!lockAcquired)
							return;

						listeners = InitializeListeners();
						ListenerThread_DoWork();
					} catch (Exception e) {
						if (logger.IsDebugEnabled)
							logger.Debug("Unexpected Exception", e);
					} finally {
						isStarted = false;

						if (listeners != null) {
							foreach (var listener in listeners) {
								CloseAndUnsubscribeFromListener(listener);
							}
						}

						if (lockAcquired)
							listenerLock.ReleaseMutex();
					}
				});

				listenerThread.Start();
			}
		}

		/// <summary>
		/// RelayException from closing is ignored. The event handlers are detached even if closing
		/// throws anything else.
		/// </summary>
		void CloseAndUnsubscribeFromListener(HybridConnectionListener listener) {
			try {
				try {
					listener.CloseAsync().GetAwaiter().GetResult();
				} catch (RelayException) { }
			} finally {
				listener.Connecting -= Listener_Connecting;
				listener.Offline -= Listener_Offline;
				listener.Online -= Listener_Online;
			}
		}

		void ClearAllTransportConnections() {
			foreach (var connection in transportConnections)
				CloseAndDisposeConnection(connection);

			transportConnections.Clear();
		}

		/// <summary>
		/// Any exception from Close is swallowed so that Dispose always runs.
		/// </summary>
		static void CloseAndDisposeConnection(ITransportConnection connection) {
			try {
				try {
					connection.Close();
				} catch (Exception) { }
			} finally {
				connection.Dispose();
			}
		}

		/// <summary>
		/// Handlers are tried in registration order. Registering takes no lock.
		/// </summary>
		public void Register(ITransportMessageHandler handler) {
			transportMessageHandlers.Add(handler);
		}

		public void Register(IEnumerable<ITransportMessageHandler> handlers) {
			transportMessageHandlers.AddRange(handlers);
		}

		/// <summary>
		/// Cancelling and joining happen outside the lock. The poll loop takes sync on every pass,
		/// so joining while holding sync could block forever.
		/// </summary>
		public void Stop() {
			var isStarted = false;

			lock (sync) {
				isStarted = this.isStarted;
			}

			if (isStarted) {
				cancellationTokenSource?.Cancel();
				listenerThread?.Join();

				if (logger.IsTraceEnabled)
					logger.Trace("Transport Listener: Stopped");
			}
		}

		#endregion

		#region Event Handling

		public event EventHandler<TransportMessageReceivedEventArgs> MessageReceived;

		#endregion

		/// <summary>
		/// Tells conn that connectedClient has joined by sending it the newcomer's acknowledgement.
		/// </summary>
		static void NotifyClientConnected(ITransportConnection connectedClient, ITransportConnection conn) {
			conn.Enqueue(new TransportMessage<TransportClientConnected> {
				Message = new TransportClientConnected { ClientAck = connectedClient.Acknowledgement }
			});
		}

		/// <summary>
		/// Each completed accept wraps the relay connection in a new transport connection and adds
		/// it under the lock. Unless the listener is cancelled or stopped, it then starts the next
		/// accept, so each listener keeps one accept pending at a time.
		/// </summary>
		void BeginAccept(HybridConnectionListener listener) {
			var awaiter = listener.AcceptConnectionAsync();

			awaiter.OnCompleted(task => {
				lock (sync) {
					var conn = transportConnectionFactory.Invoke();
					conn.Initialize(task.Result);
					transportConnections.Add(conn);

					if (logger.IsTraceEnabled)
						logger.Trace("Transport-Listener: Client connected.");

					if(cancellationTokenSource.IsCancellationRequested)
						return;

					lock(sync) {
						if (isStarted)
							BeginAccept(listener);
					}
				}
			});

			awaiter.OnFaulted(task => {
				if (logger.IsDebugEnabled)
					logger.Debug("Transport-Listener: Unexpected Exception", task.Exception);
			});
		}

		/// <summary>
		/// Runs under sync from the poll loop. Packets go to thread-pool tasks, so they are handled
		/// concurrently and outside the lock. A dropped connection is removed and, if it had
		/// acknowledged, announced to the other clients.
		/// </summary>
		void DoTransport(ITransportConnection conn) {
			if (conn.Connected) {
				conn.Read();
				conn.Write();

				while (conn.HasUnreadPackets) {
					var packet = conn.Dequeue();
					Task.Run(() => HandlePacket(conn, packet));
				}
			} else {
				transportConnections.Remove(conn);
				NotifyDisconnect(conn);
			}
		}

		/// <summary>
		/// For example, if the previous start was 5 s ago, then 5000 &lt; 30000 and the thread
		/// sleeps the full 30 s, not the remaining 25 s. The first start never waits.
		/// </summary>
		void EnforceRetryTimeout() {
			if (lastStartDate.HasValue && (DateTime.Now.Subtract(lastStartDate.Value).TotalMilliseconds ) < retryTimeout) {
				if (logger.IsTraceEnabled) {
					logger.Trace("Too many reconnection attempts...");
					logger.Trace($"Will try to connect again in {retryTimeout/1000} seconds...");
				}

				Thread.Sleep(retryTimeout);
			}

			lastStartDate = DateTime.Now;
		}

		/// <summary>
		/// PING is answered with PONG on the same connection. Any other label goes to the handlers
		/// in registration order until one returns true; if none does, the message is dropped.
		/// </summary>
		void HandleIXTEVEXMessage(TransportMessage message, ITransportConnection conn) {
			switch (message.MessageLabel) {
			case "PING":
				conn.Enqueue(new TransportMessage {
					MessageLabel = "PONG"
				});

				break;
			default:
				foreach (ITransportMessageHandler handler in transportMessageHandlers) {
					if (handler.Handle(message, this)) break;
				}

				break;
			}
		}

		void HandlePacket(ITransportConnection conn, IPacket packet) {
			// The payload starts after the 8-byte header.
			using (MemoryStream stream = new MemoryStream (packet.Bytes.Skip(8).ToArray ())) {
				var message = formatter.Deserialize(stream) as TransportMessage;

				// Anything that is not a TransportMessage, or a first message other than
				// Transport.Ack, causes the connection to be removed and closed.
				if (message == null || (!conn.Acknowledged && message.MessageLabel != "Transport.Ack")) {
					if (logger.IsDebugEnabled)
						logger.Debug("Transport-Listener: Received Erroneous Transport Message - " + (message?.MessageLabel ?? "(nil)"));

					lock (sync)
						transportConnections.Remove(conn);
					conn.Close();
				} else {
					if (logger.IsTraceEnabled && message.MessageLabel != "PING")
						logger.Trace("Transport-Listener: Message Received - " + message.MessageLabel);

					// A non-ack message raises MessageReceived on the task's thread. It then goes
					// to the service handlers when To is exactly Service, and otherwise is relayed
					// through EnqueueMessage.
					if (message.MessageLabel != "Transport.Ack") {
						MessageReceived?.Invoke(this, new TransportMessageReceivedEventArgs(message));

						if (message.To == TransportClientType.Service)
							HandleIXTEVEXMessage(message, conn);
						else 
							EnqueueMessage(message);
					} else {
						// On an ack, the client first receives the list of acknowledged clients,
						// then its acknowledgement is stored, and then every other acknowledged
						// client is told that it has joined.
						lock (sync) {
							ListTransportClients(conn);
							conn.Acknowledgement = (message as TransportMessage<TransportAck>).Message;
							transportConnections.Where(acknowledged => acknowledged != conn && acknowledged.Connected && acknowledged.Acknowledged).ToList().ForEach(acknowledged => NotifyClientConnected(conn, acknowledged));
						}
					}
				}
			}
		}

		HybridConnectionListener[] InitializeListeners() {
			initializeTime.Reset();
			initializeTime.Start();

			azureResources.AuthenticateAsync().GetAwaiter().GetResult();

			var listenerCount = azureResources.HybridConnectionResources.Count;
			var i = 0;
			var listeners = new HybridConnectionListener[listenerCount];

			foreach (var resource in azureResources.HybridConnectionResources) {
				var tokenProvider = Microsoft.Azure.Relay.TokenProvider.CreateSharedAccessSignatureTokenProvider(resource.Token.TokenString);
				var listener = new HybridConnectionListener(ServiceBusEnvironment.CreateServiceUri("sb", azureResources.RelayNamespace, resource.ResourceName), tokenProvider);

				listener.Connecting += Listener_Connecting;
				listener.Offline += Listener_Offline;
				listener.Online += Listener_Online;

				listener.OpenAsync().GetAwaiter().GetResult();

				if (logger.IsTraceEnabled)
					logger.Trace ($"Transport-Listener {resource.ResourceName}: Listening for clients...");
				
				BeginAccept(listener);
				listeners[i++] = listener;
			}

			initializeTime.Stop();

			if (logger.IsTraceEnabled)
				logger.Trace($"Transport-Listener Initialize Time: {initializeTime.ElapsedMilliseconds}ms");

			return listeners;
		}

		void Listener_Connecting(object sender, EventArgs e) {
			if (logger.IsTraceEnabled)
				logger.Trace ("Transport-Listener: Listener connecting...");

			// Restarts only when not cancelled and when the resources report that they are no
			// longer authenticated.
			if (!cancellationTokenSource.IsCancellationRequested && !azureResources.IsAuthenticated)
				BeginRestart();
		}

		/// <summary>
		/// Runs on the thread pool so that the relay event callback does not block while Stop joins
		/// the listener thread.
		/// </summary>
		void BeginRestart() {
			Task.Run(() => {
				Stop();
				Listen();
			});
		}

		void Listener_Offline(object sender, EventArgs e) {
			if (logger.IsTraceEnabled)
				logger.Trace ("Transport-Listener: Listener offline...");

			if (!cancellationTokenSource.IsCancellationRequested && !azureResources.IsAuthenticated)
				BeginRestart();
		}

		void Listener_Online(object sender, EventArgs e) {
			if (logger.IsTraceEnabled)
				logger.Trace ("Transport-Listener: Listener online...");
		}

		/// <summary>
		/// Polls all connections about once per millisecond. The list is copied because DoTransport
		/// may remove entries.
		/// </summary>
		void ListenerThread_DoWork() {
			while (true) {
				if (cancellationTokenSource.IsCancellationRequested)
					return;

				lock (sync) {
					if (!isStarted)
						return;
				
					foreach (ITransportConnection conn in transportConnections.ToList()) {
						DoTransport(conn);
					}
				}

				Thread.Sleep(1);
			}
		}

		/// <summary>
		/// Sends conn a snapshot of the acknowledgements of all connected, acknowledged clients.
		/// </summary>
		void ListTransportClients(ITransportConnection conn) {
			var clients = transportConnections.Where(c => c.Connected && c.Acknowledged).Select(c => c.Acknowledgement).ToArray();

			conn.Enqueue(new TransportMessage<TransportConnectedClients> {
				Message = new TransportConnectedClients { Clients = clients }
			});
		}

		/// <summary>
		/// Only a client that had acknowledged is announced as disconnected. The notice goes to
		/// every connected, acknowledged client still in the list.
		/// </summary>
		void NotifyDisconnect(ITransportConnection conn) {
			if (conn.Acknowledged) {
				transportConnections.Where(acknowledged => acknowledged.Connected && acknowledged.Acknowledged).ToList().ForEach(acknowledged =>
					acknowledged.Enqueue(new TransportMessage<TransportClientDisconnected> {
						Message = new TransportClientDisconnected { ClientAck = conn.Acknowledgement }
					}));
			}
		}
	}

	public class TransportMessageReceivedEventArgs : EventArgs {
		public TransportMessage Message { get; set; }

		public TransportMessageReceivedEventArgs (TransportMessage message) {
			Message = message;
		}
	}

	/// <summary>
	/// Reads only the types a transport packet carries: the message, its payloads and the client type,
	/// all in the transport namespace of AlneBex.Common.ServiceModel. A packet naming any other type is
	/// refused before that type is made.
	/// </summary>
	class TransportMessageBinder : SerializationBinder {
		/// <summary>
		/// Matches the assembly by simple name only, so differences in version or key are accepted.
		/// It then looks the type up in the transport assembly.
		/// </summary>
		public override Type BindToType(string assemblyName, string typeName) {
			var transport = typeof(TransportMessage);
			var type = new System.Reflection.AssemblyName(assemblyName).Name == transport.Assembly.GetName().Name ? transport.Assembly.GetType(typeName) : null;

			if (type == null || !IsTransportType(type))
				throw new SerializationException("Transport-Listener: " + typeName + " is not a transport message type.");

			return type;
		}

		/// <summary>
		/// Arrays are checked by their element type, and generic types by every type argument. For
		/// example, TransportMessage&lt;TransportAck&gt; passes only if TransportAck also lies in a
		/// namespace that begins with TransportMessage's namespace.
		/// </summary>
		static bool IsTransportType(Type type) {
			if (type.IsArray)
				return IsTransportType(type.GetElementType());

			return type.Assembly == typeof(TransportMessage).Assembly && (type.Namespace ?? "").StartsWith(typeof(TransportMessage).Namespace)
				&& type.GetGenericArguments().All(IsTransportType);
		}
	}
}
