/*
 * Talks to a remote XML-over-HTTP database API. It authenticates to obtain a ticket, then
 * downloads sale or order records in 180-day date windows and streams each response body to a
 * caller's callback in chunks. Every request is a UTF-8 XML POST to the base address plus a
 * database id, with the API method named in a header. Authenticate must succeed before either
 * retrieve method, because the query XML carries the stored ticket. The request loop blocks on a
 * wait handle while asynchronous read callbacks fill per-response instance fields.
 */
using System;
using System.Net;
using System.Text;
using System.Xml;
using System.IO;
using System.Threading;
using System.Web;
using System.Security;

namespace LorraTia.Results.Framework.Integrations.FENMEDORMaster
{
	public enum QuickBaseTable
	{
		Sales, Orders
	}
	
	public class QuickBaseClient
	{
		/// <summary>
		/// Database ids appended to the base address; chosen by the constructor and replaced by
		/// SwitchToDemoServer.
		/// </summary>
		private String ORDERS_DB;
		private String SALES_DB;		
		
		private const String PRODUCTION_ORDERS_DB_CODE = "PRODUCTION_ORDERS_DB_ID";
		private const String PRODUCTION_SALES_DB_CODE = "PRODUCTION_SALES_DB_ID";
		
		private const String TESTING_ORDERS_DB_CODE = "TESTING_ORDERS_DB_ID";
		private const String TESTING_SALES_DB_CODE = "TESTING_SALES_DB_ID";
		
		private const int TOKEN_EXPIRATION_HOURS = 24; //change in case of 'ticket timed out' error
		private const String AUTH_TEMPLATE = "<qdbapi><username>{0}</username><password>{1}</password><hours>{2}</hours></qdbapi>";

		private String _baseAddress;
		private String _username;
		private String _password;

		/// <summary>
		/// Ticket from the last successful Authenticate; while it is blank, every record download
		/// throws.
		/// </summary>
		private String _authToken;
		
		public FENMEDORIntegration Parent;
		
		public String CurrentPrefix = "";
		
		/// <summary>
		/// The base address comes from the QuickBaseURL environment variable when it is set,
		/// otherwise from a built-in default; productionServer picks the production or testing
		/// database ids.
		/// </summary>
		public QuickBaseClient(FENMEDORIntegration parent, bool productionServer = true)
		{
			this._baseAddress = Environment.GetEnvironmentVariable("QuickBaseURL") ?? "https://corp-realm.example/db/";
			Parent = parent;
			
			if (productionServer)
			{
				ORDERS_DB = PRODUCTION_ORDERS_DB_CODE;
				SALES_DB = PRODUCTION_SALES_DB_CODE;
			}
			else
			{
				ORDERS_DB = TESTING_ORDERS_DB_CODE;
				SALES_DB = TESTING_SALES_DB_CODE;
			}
		}
		
		/// <summary>
		/// Only the database ids change; the base address and any ticket stay as they are.
		/// </summary>
		public void SwitchToDemoServer()
		{
			ORDERS_DB = TESTING_ORDERS_DB_CODE;
			SALES_DB = TESTING_SALES_DB_CODE;
		}

		public bool IsAuthenticated()
		{
			return !String.IsNullOrWhiteSpace(_authToken);
		}

		/// <summary>
		/// Escapes both credentials for XML and keeps the text of the first ticket element as the
		/// token; if the element is missing it throws and the previous token is left in place.
		/// </summary>
		public void Authenticate(String username, String password)
		{
			_username = username;
			_password = password;

			var strData = String.Format(AUTH_TEMPLATE, SecurityElement.Escape(username), SecurityElement.Escape(password), TOKEN_EXPIRATION_HOURS);
			String strResponse = _getSimpleResponse(_createRequest(strData, "API_Authenticate", "main"));

			//parse the auth token out
			XmlDocument doc = new XmlDocument();
			doc.LoadXml(strResponse);

			XmlNode elt = doc.GetElementsByTagName("ticket").Item(0);
			if (elt == null)
				throw new Exception(String.Format("Authentication with {0} failed. Ticket element was not present in response.", _baseAddress));

			_authToken = elt.InnerText;
		}
		
		/// <summary>
		/// Makes the same call as Authenticate but stores nothing and reports whether a ticket came
		/// back; transport and XML parse failures still throw.
		/// </summary>
		public static bool CheckCredentials(String username, String password)
		{
			String x;

			x = _getSimpleResponse(_createRequestStatic(String.Format(AUTH_TEMPLATE, SecurityElement.Escape(username), SecurityElement.Escape(password), TOKEN_EXPIRATION_HOURS), "API_Authenticate", "main"));

			XmlDocument doc = new XmlDocument();
			doc.LoadXml(x);
			if (doc.GetElementsByTagName("ticket").Item(0) == null) {
				return false;
			} else {
				return true;
			}
		}

		/// <summary>
		/// length is the full response length, not the chunk's; done marks the empty final chunk of
		/// a response, and last marks responses from the final date window.
		/// </summary>
		public delegate void PacketTransferredCallback(byte[] buffer, int length, bool done, bool last);
		private delegate void DataLoadedCallback(byte[] buffer, bool done);


		public void RetrieveSaleRecords(DateTime earliest, PacketTransferredCallback callback)
		{
			_retrieveRecords(earliest, SALES_DB, callback);
		}

		public void RetrieveOrderRecords(DateTime earliest, PacketTransferredCallback callback)
		{
			_retrieveRecords(earliest, ORDERS_DB, callback);
		}

		/// <summary>
		/// Walks forward from earliest in 180-day windows until a window's start passes the current
		/// time: with earliest at day 0, the windows are day 0 to day 180, then day 180 plus one
		/// second to day 360, and so on.
		/// </summary>
		private void _retrieveRecords(DateTime earliest, String database, PacketTransferredCallback callback)
		{
			if (String.IsNullOrWhiteSpace(_authToken))
				throw new InvalidOperationException("The authentication token has not been set.");

			if (String.IsNullOrWhiteSpace(database))
				throw new ArgumentNullException("database");

			if (callback == null)
				throw new ArgumentNullException("callback");

			if (earliest > DateTime.Now)
				throw new InvalidOperationException("Cannot request records that where entered after today.");

			// The count resets after each successful window and adds one second of delay per
			// failure; a sixth consecutive failure aborts.
			int consecutiveFailures = 0;
			_currentOperationCallback = callback;
			_isLastRequest = false;

			DateTime epoch = earliest;
			DateTime limit = earliest + new TimeSpan(180, 0, 0, 0);

			while (true)
			{
				if (consecutiveFailures > 5) {
					FENMEDORIntegration.AuditEvent("consecutive request failures exceeded 5, giving up");
					throw new IOException("System repeatedly failed to read data from FENMEDOR master.");
				}
				
				System.Threading.Thread.Sleep(consecutiveFailures*1000); //wait a second longer for each failure
				
				string dates = "from " + epoch.ToString("dd-MM-yyyy")+" to "+limit.ToString("dd-MM-yyyy");
			
				FENMEDORIntegration.AuditEvent(dates);
				// Set before the end check, so the final pass also names the window that lies past
				// the present.
				this.CurrentPrefix = Parent.CurrentPrefix + dates;
				
				if (epoch > DateTime.Now)
					break;

				DateTime nextEpoch = limit + new TimeSpan(0, 0, 0, 1);
				String xmlForRange = _constructXMLForRange(epoch, limit);

				HttpWebResponse response; 
				try
				{
					// Errors reaching the server, including error statuses that GetResponse raises
					// as WebException, retry the same window.
					response = _createRequest(xmlForRange, "API_DoQuery", database);
				}
				catch (System.Net.WebException ex)
				{
					FENMEDORIntegration.AuditEvent("request failed at initial contact stage, retrying");
					Errors.log(ex);
					consecutiveFailures++;
					continue;
				}

				// Manual-reset handle that the read callback sets once the body is fully read or a
				// read fails.
				EventWaitHandle handle = new EventWaitHandle(false, EventResetMode.ManualReset);

				// When the following window would start in the future, every chunk of this
				// response is flagged last.
				if (nextEpoch > DateTime.Now) _isLastRequest = true;

				try
				{
					// Only errors thrown while starting the first read are caught here; later read
					// errors surface through _currentReadError after the wait.
					_getResponseAysnc(response, handle, _transferCallback);
				}
				catch (System.IO.IOException ex)
				{
					FENMEDORIntegration.AuditEvent("request failed at data retrieval stage, retrying");
					Errors.log(ex);
					consecutiveFailures++;
					continue;
				}

				handle.WaitOne();

				// Chunks of this window may already have reached the callback, so a retry would add
				// a second response to them; the download ends here instead.
				if (_currentReadError != null)
				{
					FENMEDORIntegration.AuditEvent("request failed at data retrieval stage, giving up");
					throw new IOException("System failed to read data from FENMEDOR master.", _currentReadError);
				}

				consecutiveFailures = 0;
				epoch = nextEpoch;
				limit += new TimeSpan(180, 0, 0, 0);
			}
		}

		private bool _isLastRequest;

		/// <summary>
		/// Adds the full response length and the last-window flag to each internal chunk before
		/// passing it to the caller's callback.
		/// </summary>
		private void _transferCallback(Byte[] buffer, bool done)
		{
			_currentOperationCallback.Invoke(buffer, _currentPacketLength, done, _isLastRequest);
		}

		/// <summary>
		/// Both bounds are converted to UTC before formatting; element text is escaped by
		/// XmlDocument.
		/// </summary>
		private string _constructXMLForRange(DateTime start, DateTime end)
		{
			string startStr = start.ToUniversalTime().ToString("MM-dd-yyyy HH:mm tt");
			string endStr = end.ToUniversalTime().ToString("MM-dd-yyyy HH:mm tt");

			string fra = "{1.OAF.'" + startStr + "'}AND{1.OBF.'" + endStr + "'}";

			XmlDocument doc = new XmlDocument();

			XmlElement qdbapi = doc.CreateElement("qdbapi");
			XmlElement ticket = doc.CreateElement("ticket");
			ticket.InnerText = _authToken;
			XmlElement query = doc.CreateElement("query");
			query.InnerText = fra;
			XmlElement clist = doc.CreateElement("clist");
			clist.InnerText = "a";
			
			qdbapi.AppendChild(ticket);
			qdbapi.AppendChild(query);
			qdbapi.AppendChild(clist);
			
			doc.AppendChild(qdbapi);
			
			return doc.InnerXml;
		}

		/// <summary>
		/// Writes the whole body and closes the request stream before GetResponse; the response is
		/// returned unread.
		/// </summary>
		private HttpWebResponse _createRequest(String content, String apiMethod, String database = "main")
		{
			var encodedData = Encoding.UTF8.GetBytes(content);

			HttpWebRequest request = (HttpWebRequest)HttpWebRequest.Create(_baseAddress + database);
			request.ContentType = "application/xml; charset=utf-8";
			request.Method = "POST";
			request.ContentLength = encodedData.Length;
			request.Headers.Add("QUICKBASE-ACTION", apiMethod);

			var dataStream = request.GetRequestStream();
			dataStream.Write(encodedData, 0, encodedData.Length);
			dataStream.Close();

			return (HttpWebResponse)request.GetResponse();
		}

		/// <summary>
		/// Same as _createRequest for static callers, reading the base address from the environment
		/// on every call.
		/// </summary>
		private static HttpWebResponse _createRequestStatic(String content, String apiMethod, String database = "main")
		{
			var encodedData = Encoding.UTF8.GetBytes(content);

			string _baseAddress = Environment.GetEnvironmentVariable("QuickBaseURL") ?? "https://corp-realm.example/db/";


			HttpWebRequest request = (HttpWebRequest)HttpWebRequest.Create(_baseAddress + database);
			request.ContentType = "application/xml; charset=utf-8";
			request.Method = "POST";
			request.ContentLength = encodedData.Length;
			request.Headers.Add("QUICKBASE-ACTION", apiMethod);

			var dataStream = request.GetRequestStream();
			dataStream.Write(encodedData, 0, encodedData.Length);
			dataStream.Close();

			return (HttpWebResponse)request.GetResponse();
		}

		/// <summary>
		/// An OK status yields the whole body as UTF-8 text; any other status becomes an
		/// HttpException.
		/// </summary>
		private static String _getSimpleResponse(HttpWebResponse response)
		{
			if (response.StatusCode == HttpStatusCode.OK)
			{
				using (var data = response.GetResponseStream())
				{
					if (data.CanRead)
					{
						using (StreamReader reader = new StreamReader(data, UTF8Encoding.UTF8))
						{
							return reader.ReadToEnd();
						}
					}
					else
					{
						throw new Exception(String.Format("Response stream is unreadable for request against {0}.", response.Server));
					}
				}
			}
			else
			{
				throw new HttpException((Int32)response.StatusCode, response.StatusDescription);
			}
		}

		private byte[] _responseBuffer;

		private PacketTransferredCallback _currentOperationCallback;

		/// <summary>
		/// Cleared at the start of each response and set by a failing read; the request loop checks
		/// it after the wait.
		/// </summary>
		private Exception _currentReadError;

		private EventWaitHandle _currentCompletionHandle;	// These things are not thread-safe, but they don't need to be. They are only called on
		private DataLoadedCallback _currentCallback;		// the completion of a fully processed async call and the internal logic of a request
		private Stream _currentResponseStream;				// is thread safe. However, if this behaviour changes in the future (if some way of
		private int _currentOffset;							// loading multiple databases asynchronously at once were implemented) this could cause
		private int _currentPacketLength;					// problems.

		/// <summary>
		/// Sizes the buffer to ContentLength and starts the first read; _asyncDataCallback chains
		/// the rest.
		/// </summary>
		private void _getResponseAysnc(HttpWebResponse response, EventWaitHandle completionHandle, DataLoadedCallback callback)
		{
			_currentReadError = null;
			_currentPacketLength = (Int32)response.ContentLength;
			_currentCompletionHandle = completionHandle;
			_currentOffset = 0;
			_currentCallback = callback;
			_currentResponseStream = response.GetResponseStream();
			_responseBuffer = new Byte[_currentPacketLength];
			_currentResponseStream.BeginRead(_responseBuffer, 0, _currentPacketLength, new AsyncCallback(_asyncDataCallback), null);
		}

		/// <summary>
		/// Each completion copies the new bytes from the current offset, advances the offset and
		/// passes the copy on; a zero-byte read, which also occurs once the buffer is full, is
		/// reported as done and sets the handle. A 1000-byte body read as 600 then 400 yields
		/// chunks of 600, 400, then 0 with done.
		/// </summary>
		private void _asyncDataCallback(IAsyncResult data)
		{
			// Data acquired, let the user handle it via callback
			int bytesRead;
			try
			{
				bytesRead = _currentResponseStream.EndRead(data);
			}
			catch (Exception ex)
			{
				// Stops the read chain and wakes the waiting loop, which then throws with this
				// error.
				_currentReadError = ex;
				_currentCompletionHandle.Set();
				return;
			}
			var newData = new Byte[bytesRead];

			for (int x = 0; x < bytesRead; x++)
				newData[x] = _responseBuffer[x + _currentOffset];

			_currentOffset += bytesRead;

			bool reachedEnd = bytesRead == 0;
			_currentCallback(newData, reachedEnd);

			if (reachedEnd)
			{
				// We've finished here
				_currentCompletionHandle.Set();
			}
			else
			{
				// More buffer to come, better read it too
				_currentResponseStream.BeginRead(_responseBuffer, _currentOffset, _currentPacketLength - _currentOffset, new AsyncCallback(_asyncDataCallback), null);
			}
		}
	}
}
