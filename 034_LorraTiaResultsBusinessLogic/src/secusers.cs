/*
 * Maps a user row, with its login, timesheet, email and registration columns, and on validation
 * makes SOAP calls to a remote service based on the row's uniqueEmail, RAEnable and raregister
 * values. validate decides which calls run: it unregisters an explicitly disabled user, asks
 * whether the email is already taken, and for an enabled but unregistered user requests enablement
 * and sends the reply back as a token. Every call builds its envelope with CreateSoapEnvelope and
 * posts it with CreateWebRequest to the endpoint found by GetValue. getCID and getCompanyName
 * supply parameters from the system configuration table. SendEmail and UnregisterUser change
 * raregister, which validate reads to choose its steps.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Xml;

using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
	[MappingClass("secusers", "users")]
	[Revision("1.0.0.0")]
	public class secusers : RelationalMapping
	{

		[Field("rowid")]
		[SqlType("int", -1)]
		[NotNull]
		public int? rowid = null;

		[Field("userid")]
		[SqlType("varchar", 20)]
		public string userid = null;

		[Field("lastcontactid")]
		[SqlType("int", -1)]
		public int? lastcontactid = null;

		[Field("field1")]
		[SqlType("varchar", 60)]
		public string field1 = null;

		[Field("field2")]
		[SqlType("varchar", 60)]
		public string field2 = null;

		[Field("field3")]
		[SqlType("varchar", 60)]
		public string field3 = null;

		/// <summary>
		/// field4 is the one field marked PrimaryKey here, while rowid is required but not part of
		/// the key.
		/// </summary>
		[Field("field4")]
		[SqlType("varchar", 60)]
		[NotNull]
		[PrimaryKey]
		public string field4 = null;

		[Field("field5")]
		[SqlType("varchar", 60)]
		[NotNull]
		public string field5 = null;

		[Field("field6")]
		[SqlType("varchar", 60)]
		public string field6 = null;

		[Field("field7")]
		[SqlType("varchar", 60)]
		public string field7 = null;

		[Field("field8")]
		[SqlType("varchar", 60)]
		public string field8 = null;

		[Field("field9")]
		[SqlType("varchar", 60)]
		public string field9 = null;

		[Field("fullname")]
		[SqlType("varchar", 100)]
		public string fullname = null;

		[Field("accesslevel")]
		[SqlType("smallint", -1)]
		public int? accesslevel = null;

		[Field("limittoassigned")]
		[SqlType("varchar", 1)]
		public string limittoassigned = null;

		[Field("loginallowed")]
		[SqlType("varchar", 1)]
		public string loginallowed = null;

		[Field("includeinlookuplist")]
		[SqlType("varchar", 1)]
		public string includeinlookuplist = null;

		[Field("overrideprivateflag")]
		[SqlType("varchar", 1)]
		public string overrideprivateflag = null;

		[Field("wam")]
		[SqlType("bit", -1)]
		public bool? wam = null;

		[Field("qbi")]
		[SqlType("bit", -1)]
		public bool? qbi = null;

		[Field("valrorix")]
		[SqlType("bit", -1)]
		public bool? valrorix = null;

		[Field("employeecontactid")]
		[SqlType("int", -1)]
		public int? employeecontactid = null;

		[Field("userlicensetype")]
		[SqlType("smallint", -1)]
		public int? userlicensetype = null;

		[Field("department")]
		[SqlType("varchar", 50)]
		public string department = null;

		[Field("hireddate")]
		[SqlType("datetime", -1)]
		public DateTime? hireddate = null;

		[Field("departeddate")]
		[SqlType("datetime", -1)]
		public DateTime? departeddate = null;

		[Field("dob")]
		[SqlType("datetime", -1)]
		public DateTime? dob = null;

		[Field("commissionrate")]
		[SqlType("float", -1)]
		public double? commissionrate = null;

		[Field("yearlysalesquota")]
		[SqlType("money", -1)]
		public double? yearlysalesquota = null;

		[Field("hourlyrate")]
		[SqlType("money", -1)]
		public double? hourlyrate = null;

		[Field("ssn")]
		[SqlType("varchar", 11)]
		public string ssn = null;

		[Field("emailaddress")]
		[SqlType("varchar", 100)]
		public string emailaddress = null;

		[Field("emailuser")]
		[SqlType("varchar", 100)]
		public string emailuser = null;

		[Field("emailpassword")]
		[SqlType("varchar", 50)]
		public string emailpassword = null;

		[Field("emailserver")]
		[SqlType("varchar", 100)]
		public string emailserver = null;

		[Field("emailtype")]
		[SqlType("varchar", 5)]
		public string emailtype = null;

		[Field("emailsmtp")]
		[SqlType("varchar", 100)]
		public string emailsmtp = null;

		[Field("emaildefaultfolder")]
		[SqlType("varchar", 100)]
		public string emaildefaultfolder = null;

		[Field("tslastperiodstartingdate")]
		[SqlType("datetime", -1)]
		public DateTime? tslastperiodstartingdate = null;

		[Field("tsperiodduration")]
		[SqlType("varchar", 20)]
		public string tsperiodduration = null;

		[Field("tsdefaultstarttime")]
		[SqlType("varchar", 8)]
		public string tsdefaultstarttime = null;

		[Field("tsdefaultactivitytype")]
		[SqlType("varchar", 20)]
		public string tsdefaultactivitytype = null;

		[Field("qbi_wagetype")]
		[SqlType("varchar", 31)]
		public string qbi_wagetype = null;

		[Field("qbi_qbsalesreplistid")]
		[SqlType("varchar", 36)]
		public string qbi_qbsalesreplistid = null;

		[Field("notes")]
		[SqlType("text", 2147483647)]
		public string notes = null;

		[Field("addedby")]
		[SqlType("varchar", 20)]
		public string addedby = null;

		[Field("addedon")]
		[SqlType("datetime", -1)]
		public DateTime? addedon = null;

		[Field("updatedby")]
		[SqlType("varchar", 20)]
		public string updatedby = null;

		[Field("updatedon")]
		[SqlType("datetime", -1)]
		public DateTime? updatedon = null;

		[Field("ts_loadresourceinfo")]
		[SqlType("varchar", 1)]
		public string ts_loadresourceinfo = null;

		[Field("ts_canaddtslines")]
		[SqlType("varchar", 1)]
		public string ts_canaddtslines = null;

		[Field("ts_canedittslines")]
		[SqlType("varchar", 1)]
		public string ts_canedittslines = null;

		[Field("ts_canselectusers")]
		[SqlType("varchar", 1)]
		public string ts_canselectusers = null;

		[Field("ts_canapprovetimesheets")]
		[SqlType("varchar", 1)]
		public string ts_canapprovetimesheets = null;

		[Field("tsdefaultalldayhours")]
		[SqlType("int", -1)]
		public int? tsdefaultalldayhours = null;

		[Field("tsdefaultproductcode")]
		[SqlType("varchar", 30)]
		public string tsdefaultproductcode = null;

		[Field("ts_cannotaddtslines")]
		[SqlType("varchar", 1)]
		public string ts_cannotaddtslines = null;

		[Field("ts_cannotedittslines")]
		[SqlType("varchar", 1)]
		public string ts_cannotedittslines = null;

		[Field("lastlogin")]
		[SqlType("datetime", -1)]
		public DateTime? lastlogin = null;

		[Field("lastlogout")]
		[SqlType("datetime", -1)]
		public DateTime? lastlogout = null;

		[Field("userconfiguration")]
		[SqlType("text", 2147483647)]
		public string userconfiguration = null;

		[Field("disabledelete")]
		[SqlType("varchar", 1)]
		public string disabledelete = null;

		[Field("allowmassupdate")]
		[SqlType("varchar", 1)]
		public string allowmassupdate = null;

		[Field("allowcombinecontacts")]
		[SqlType("varchar", 1)]
		public string allowcombinecontacts = null;

		[Field("allowexport")]
		[SqlType("varchar", 1)]
		public string allowexport = null;

		[Field("tsheetsid")]
		[SqlType("int", -1)]
		public int? tsheetsid = null;

		[Field("tsheetslastexportedon")]
		[SqlType("datetime", -1)]
		public DateTime? tsheetslastexportedon = null;

		[Field("tsheetslastexportedby")]
		[SqlType("varchar", 20)]
		public string tsheetslastexportedby = null;

		[Field("passwordhash")]
		[SqlType("varchar", 128)]
		public string passwordhash = null;

		[Field("hashsalt")]
		[SqlType("varchar", 1024)]
		public string hashsalt = null;

		[Field("lasttoken")]
		[SqlType("varchar", 512)]
		public string lasttoken = null;

		[Field("tokenexpiration")]
		[SqlType("datetime", -1)]
		public DateTime? tokenexpiration = null;

		[Field("hashsaltbcrypt")]
		[SqlType("varchar", 1024)]
		public string hashsaltbcrypt = null;

		[Field("passwordhashbcrypt")]
		[SqlType("varchar", 1024)]
		public string passwordhashbcrypt = null;

		[Field("displaysequence")]
		[SqlType("smallint", -1)]
		public int? displaysequence = null;

		/// <summary>
		/// uniqueEmail is the identifier sent to the remote service; each call lowercases and trims
		/// it first, so values that differ only in case or outer spaces are sent the same.
		/// </summary>
		[Field("uniqueEmail")]
		[SqlType("varchar", 128)]
		public string uniqueEmail = null;

		/// <summary>
		/// The C# name RAEnable differs in case from its column raenable; as a nullable bool, a
		/// null value matches neither == true nor == false in validate.
		/// </summary>
		[Field("raenable")]
		[SqlType("bit", -1)]
		public bool? RAEnable = null;

		/// <summary>
		/// SendEmail sets this to 1 and UnregisterUser to 0; validate treats 1 and 2 alike when
		/// skipping the lookup, and null like 0 when deciding to request enablement.
		/// </summary>
		[Field("raregister")]
		[SqlType("smallint", -1)]
		public int? raregister = null;

		/// <summary>
		/// Fallback endpoint that GetValue returns when the settings key below is missing, empty or
		/// unreadable.
		/// </summary>
		private const string DEFAULT_URL = "https://internal-service.example/Services/InternalService.asmx";
		/// <summary>
		/// App settings key whose value, if present, replaces the fallback endpoint for every
		/// service call in this class.
		/// </summary>
		private const string RA_INTERNALSERVICE = "RAInternalServiceURL";

		public override void computeAdd()
		{
		}

		public override void computeEdit()
		{
		}

		/// <summary>
		/// The remote steps run in a fixed order: unregister, then the uniqueness lookup, then
		/// enablement. Any exception from a service call, or either thrown validation error, stops
		/// the remaining steps.
		/// </summary>
		public override void validate()
		{
			// A null RAEnable fails == false, so only an explicit false unregisters. Because
			// UnregisterUser sets raregister to 0, the lookup below then runs: RAEnable false,
			// raregister 2 and a non-empty email send UnregisterUser and then GetUser.
			if (RAEnable == false && (raregister == 1 || raregister == 2) && !String.IsNullOrEmpty(this.uniqueEmail))
				UnregisterUser();

			// SOAPManual sets this, so the enablement branch can tell that a lookup already ran
			// during this call.
			bool userChecked = false;

			if (!String.IsNullOrEmpty(this.uniqueEmail))
			{
				// A null raregister passes both != tests, so unregistered or unknown rows are
				// looked up while rows at 1 or 2 skip it. A reply whose text is false is taken to
				// mean that the email is already in use.
				if (raregister != 1 && raregister != 2)
				{
					if (SOAPManual(out userChecked) == "false")
						throw new ValidationException("uniqueEmail", "There already exists a user with this email address in Results Anywhere. Please provide a unique email address.");
				}
				if (RAEnable == true)
				{
					// Only rows not yet registered (null or 0) get an enablement request.
					// Afterwards raregister is 1, so a later validate of the same object skips
					// both this branch and the lookup above.
					if (!raregister.HasValue || raregister == 0)
					{
						if (!userChecked)
						{
							if (SOAPManual(out userChecked) == "false")
								throw new ApiException("There already exists a user with this email address in Results Anywhere. Please provide a unique email address.", "nonuniqueemail");
						}

						// The text of the enablement reply is passed on to AddToken as the
						// validation token for the same email.
						string validationtoken = this.SendEmail();
						if (validationtoken != null)
							AddToken(validationtoken);
					}
				}
			}
		}

		public secusers(QueryParams q) : base(q)
		{
		}

		/// <summary>
		/// Sends the current email, the customer ID and the company name to GetUser and returns the
		/// reply text, which validate compares with false. userChecked is set to true before the
		/// request, so it stays true even if the call throws. uniqueEmail must be non-null because
		/// it is lowercased before sending.
		/// </summary>
		public string SOAPManual(out bool userChecked)
		{
			userChecked = true;
			// The |= adds TLS 1.2 to the process-wide protocol set without removing any, and it
			// affects every later HttpWebRequest in the process, including those from the other
			// methods here.
			ServicePointManager.SecurityProtocol |= SecurityProtocolType.Tls12;
			String url = GetValue(RA_INTERNALSERVICE, DEFAULT_URL);

			var paramsList = new List<KeyValuePair<string, string>>();
			paramsList.Add(new KeyValuePair<string, string>("useremail", this.uniqueEmail.ToLower().Trim()));
			paramsList.Add(new KeyValuePair<string, string>("customerID", getCID()));
			paramsList.Add(new KeyValuePair<string, string>("companyName", getCompanyName()));

			string soapEnvelope = CreateSoapEnvelope("GetUser", paramsList);
			return CreateWebRequest(url, "GetUser", soapEnvelope);
		}

		/// <summary>
		/// Requests GetRAEnablementUrl with the customer ID, the normalised email and fullname as
		/// firstName, then sets raregister to 1. If the request throws, raregister keeps its old
		/// value.
		/// </summary>
		public string SendEmail()
		{
			String url = GetValue(RA_INTERNALSERVICE, DEFAULT_URL);

			var paramsList = new List<KeyValuePair<string, string>>();
			paramsList.Add(new KeyValuePair<string, string>("customerID", getCID()));
			paramsList.Add(new KeyValuePair<string, string>("emailAddress", this.uniqueEmail.ToLower().Trim()));
			paramsList.Add(new KeyValuePair<string, string>("firstName", this.fullname));

			string soapEnvelope = CreateSoapEnvelope("GetRAEnablementUrl", paramsList);
			string ret = CreateWebRequest(url, "GetRAEnablementUrl", soapEnvelope);
			raregister = 1;

			return ret;
		}

		/// <summary>
		/// Sends the normalised email and the token returned by SendEmail to GetValidationToken and
		/// returns the reply text, which validate does not use.
		/// </summary>
		public string AddToken(string validationToken)
		{
			String url = GetValue(RA_INTERNALSERVICE, DEFAULT_URL);
			var paramsList = new List<KeyValuePair<string, string>>();
			paramsList.Add(new KeyValuePair<string, string>("email", this.uniqueEmail.ToLower().Trim()));
			paramsList.Add(new KeyValuePair<string, string>("token", validationToken));
			string soapEnvelope = CreateSoapEnvelope("GetValidationToken", paramsList);
			return CreateWebRequest(url, "GetValidationToken", soapEnvelope);
		}

		/// <summary>
		/// Sends the normalised email as userid and resets raregister to 0 only after the call
		/// returns without throwing.
		/// </summary>
		public string UnregisterUser()
		{
			String url = GetValue(RA_INTERNALSERVICE, DEFAULT_URL);
			var paramsList = new List<KeyValuePair<string, string>>();
			paramsList.Add(new KeyValuePair<string, string>("userid", this.uniqueEmail.ToLower().Trim()));
			string soapEnvelope = CreateSoapEnvelope("UnregisterUser", paramsList);
			string ret = CreateWebRequest(url, "UnregisterUser", soapEnvelope);
			raregister = 0;

			return ret;
		}

		/// <summary>
		/// Posts the envelope and returns the concatenated text of the whole response document, so
		/// a reply holding one result element yields just its value, such as false from GetUser. A
		/// failing HTTP status or malformed XML comes out as an exception from GetResponse or
		/// LoadXml.
		/// </summary>
		private static string CreateWebRequest(string url, string action, string soapEnvelope)
		{
			HttpWebRequest httpWebRequest = (HttpWebRequest)WebRequest.Create(url);
			// The SOAPAction header and the body element built by CreateSoapEnvelope share one
			// namespace and operation name, so callers pass the same action string to both.
			httpWebRequest.Headers.Add("SOAPAction", $"http://tempuri.org/{action}");
			httpWebRequest.ContentType = "text/xml;charset=\"utf-8\"";
			httpWebRequest.Accept = "text/xml";
			httpWebRequest.Method = "POST";

			string responsemessage = "";

			// Disposing the writer flushes and closes the request stream, and this must happen
			// before GetResponse sends the request.
			using (Stream stream = httpWebRequest.GetRequestStream())
			using (StreamWriter writer = new StreamWriter(stream))
				writer.Write(soapEnvelope);

			using (WebResponse response = httpWebRequest.GetResponse())
			using (Stream stream = response.GetResponseStream())
			using (StreamReader reader = new StreamReader(stream))
			{
				string soapResponse = reader.ReadToEnd();
				XmlDocument document = new XmlDocument();
				// With no resolver, LoadXml does not fetch DTDs or external entities referenced by
				// the reply.
				document.XmlResolver = null;
				document.LoadXml(soapResponse);
				responsemessage = document.DocumentElement.InnerText;
			}

			return responsemessage;
		}

		/// <summary>
		/// Builds the envelope in two passes: first empty elements named after the keys, then each
		/// element's InnerText is set from its value. This way characters such as &lt; or &amp; in
		/// a value are escaped rather than parsed as markup. Keys must be valid XML element names,
		/// or LoadXml throws.
		/// </summary>
		private static string CreateSoapEnvelope(string functionName, List<KeyValuePair<string, string>> paramVals)
		{
			StringBuilder paramStr = new StringBuilder();
			foreach (var val in paramVals)
				paramStr.Append($"<{val.Key}></{val.Key}>");

			XmlDocument soapEnvelop = new XmlDocument();
			string soapStr = $@"<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/"" ><soap:Body>
                    <{functionName} xmlns=""http://tempuri.org/"">{paramStr.ToString()}</{functionName}></soap:Body></soap:Envelope>";
			soapEnvelop.LoadXml(soapStr);

			// Children are matched by position. DocumentElement is the Envelope, its first child
			// is Body and Body's first child is the operation element, because LoadXml drops the
			// whitespace-only text before it by default. For [(email, e), (token, t)], child 0
			// gets e and child 1 gets t.
			int i = -1;
			foreach (var val in paramVals)
			{
				i++;
				soapEnvelop.DocumentElement.ChildNodes[0].ChildNodes[0].ChildNodes[i].InnerText = val.Value;
			}
			soapStr = soapEnvelop.OuterXml;
			return soapStr;
		}

		/// <summary>
		/// Takes the first column of the first row of the configuration query; an empty result
		/// makes First throw, and unlike getCompanyName there is no branch for a null value.
		/// </summary>
		public static string getCID()
		{
			return DatabaseHelper.Read("SELECT CustomerID FROM Results_SystemConfiguration").First().First().Value.ToString();

		}

		/// <summary>
		/// Same query shape as getCID, but a null CompanyName yields an empty string, which still
		/// fills the companyName element sent to GetUser.
		/// </summary>
		public static string getCompanyName()
		{
			var nextCompanyName = DatabaseHelper.Read("SELECT CompanyName FROM Results_SystemConfiguration").First().First();

			if (nextCompanyName.Value != null)
			{
				  return nextCompanyName.Value.ToString();
			}

			return "";
		}

		/// <summary>
		/// Returns the app setting for key, and falls back to defaultValue when the setting is
		/// empty or reading it throws, as AppSettingsReader does for a missing key. With the
		/// constant fallback, callers here always receive a non-empty URL.
		/// </summary>
		public static string GetValue(string key, string defaultValue)
		{
			try
			{
				AppSettingsReader settingsReader = new AppSettingsReader();
				string url = (settingsReader.GetValue(key, typeof(String)) as String);
				if (String.IsNullOrEmpty(url))
					return defaultValue;
				else
					return url;
			}
			catch
			{
				return defaultValue;
			}
		}
	}
}
