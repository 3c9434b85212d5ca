using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.Serialization;
using SM = BelnoRen.Messages;

namespace BelnoRen {
	/// <summary>
	/// A base class for all BelnoRen Exceptions. 
	/// </summary>
	/// <remarks>
	/// Exceptions have recieved a bad reputation throughout the years and have become synonymous with 
	/// slow, bulky and tedious. A careful evaluation of the .Net framework and exceptions will reveal
	/// quite the contrary. Limiting the number of 'catch blocks' to a level above a 'user action' and 
	/// simply allowing an exception to be thrown can dramatically simplify code and maintenance. For
	/// example, an unhandled exception, while almost never meaningful to the user, will catch bugs
	/// that might otherwise occur silently in other scenarios.
	/// </remarks>
	[Serializable]
	public abstract class BelnoRenException : System.ApplicationException {
		static readonly Dictionary<int, FnTryCreate> FacilityLookup;

		/// <summary>
		/// Maps each EventFacilityId found in this assembly to that type's static
		/// TryCreateException. Types without a matching method are skipped. A repeated facility id
		/// makes Add throw, which fails the type initializer.
		/// </summary>
		static BelnoRenException() {
			FacilityLookup = new Dictionary<int, FnTryCreate>();
			foreach (Type ex in typeof(BelnoRenException).Assembly.GetTypes()) {
				FieldInfo fi = ex.GetField("EventFacilityId", BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.GetField);
				if (fi == null)
					continue;
				Delegate mi = Delegate.CreateDelegate(typeof(FnTryCreate), ex, "TryCreateException", false, false);
				if (mi != null)
					FacilityLookup.Add((int)fi.GetValue(null), (FnTryCreate)mi);
			}
		}

		/// <summary>
		/// This constructor sets no InstanceGuid, so the property stays null unless it is assigned.
		/// </summary>
		protected BelnoRenException(string message) : base(message) { }

		/// <summary>
		/// A base construtor for all BelnoRenExceptions.
		/// </summary>
		/// <param name="message">The error message that explains the reason for the exception.</param>
		protected BelnoRenException(string message, Exception innerException) : base(message, innerException) {
			string instanceGuid = null;
			// Walk the inner chain so that the nearest existing InstanceGuid is reused, and the
			// whole chain reports one instance.
			while (innerException != null)
			{
				if (innerException.Data.Contains("InstanceGuid"))
				{
					instanceGuid = innerException.Data["InstanceGuid"] as string;
					break;
				}
				innerException = innerException.InnerException;	
			}
			
			Data["InstanceGuid"] = instanceGuid ?? Guid.NewGuid().ToString();
		}

		protected BelnoRenException(SerializationInfo info, StreamingContext context) : base(info, context) { }

		public string InstanceGuid {
			get { return Data["InstanceGuid"] as string; }
			set { Data["InstanceGuid"] = value; }
		}

		public void LogToEventLog(string source, System.Diagnostics.EventLogEntryType entryType) {
			SM.EventLogging.WriteEvent(source, this, entryType);
		}

		public string CorrectiveLink {
			get { return Data["CorrectiveLink"] as string; }
			set { Data["CorrectiveLink"] = value; }
		}

		public int ErrorCode {
			get { return this.HResult; }
		}

		/// <summary>
		/// Defaults to 500; subclasses override it to report other statuses.
		/// </summary>
		public virtual int HttpStatusCode {
			get { return 500; }
		}

		/// <summary>
		/// Use this method at your own peril.
		/// </summary>
		public override string ToString() {
			// The x8 format prints a negative HResult as unsigned hex, so 0xE0040001 shows as
			// e0040001.
			return string.Format("{0}\r\nError Code = 0x{1:x8}\r\nInstance = {2}", 
				base.ToString(),
                HResult,
                InstanceGuid
                );
		}

		delegate bool FnTryCreate(int hr, string msg, out Exception ex);

		/// <summary>
		/// Creates an instance of a .NET exception from the HRESULT value provided.
		/// </summary>
		public static BelnoRenException CreateFromHResult(int hResult, string message) {
			Exception ex;
			FnTryCreate mi;
			// The facility is bits 16 to 26 of the code; 0xE0040001 >> 16 is 0xE004, and masking
			// with 0x7FF gives 4. If no creator is found, the creator declines, or it returns a
			// non-BelnoRen exception, the result is an UnknownException.
			if (FacilityLookup.TryGetValue((hResult >> 16) & ((1 << 11) - 1), out mi) && mi(hResult, message, out ex) && ex is BelnoRenException)
				return (BelnoRenException)ex;
			return (BelnoRenException)UnknownException.Create(hResult, message);
		}
	}
}
