#pragma warning disable 1591
using System;
using System.CodeDom.Compiler;
using System.Runtime.Serialization;
using System.ComponentModel;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Diagnostics.Contracts;

namespace BelnoRen.Server
{
	///  <summary> 
	/// 	Exception was returned from an XmlHttp/WinHttp call
	///  </summary> 
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed partial class HttpResponseException : BelnoRenException
	{		internal HttpResponseException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		internal static new Exception Create(int hResult, string message)
		{ return new HttpResponseException(null, hResult, message); }
		private HttpResponseException(Exception innerException, int hResult, string message) : base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}		/// <summary>
		/// Default accessor for the value associated with the Data key 'ErrorNumber'
		/// </summary>
		public Int32 ErrorNumber { get { return Data["ErrorNumber"] is Int32  ? (Int32)Data["ErrorNumber"] : 0; } }
		/// <summary>
		/// Default accessor for the value associated with the Data key 'Description'
		/// </summary>
		public String Description { get { return Data["Description"] is String ? (String)Data["Description"] : null; } }
		///  <summary> 
		/// 	The http request succeeded, but some sort of server error occured.
		/// 	<para>
		/// 		ErrorNumber contains the error code returned from the service.
		/// 	</para>
		///  </summary> 
		///  <param name="errorNumber"> 
		/// 		A service-specific error number.
		///  </param> 
		///  <param name="description"> 
		/// 		A service-specific description or null.
		///  </param> 
		///  <param name="innerException"> 
		/// 		The underlying exception, or null if there is none.
		///  </param> 
		public HttpResponseException(System.Int32 errorNumber, System.String description, System.Exception innerException = null)
		: this(innerException, -0x1EFDFFFF, ExceptionStrings.SafeFormat(ExceptionStrings.HttpResponseException_int_ErrorNumber__string_Description_, errorNumber, description))
		{
			Data["ErrorNumber"] = errorNumber;
			Data["Description"] = description;
			WriteEvent(errorNumber, description); 
		}
		private void WriteEvent(System.Int32 errorNumber, System.String description)
		{
			string[] _params = new string[2];
			_params[0] = ExceptionStrings.SafeFormat("{0}", errorNumber);
			_params[1] = ExceptionStrings.SafeFormat("{0}", description);
			Server.WriteEvent(
				Server.EventLogName,
				Server.EventSourceName,
				Server.EventCategoryId,
				EventLogEntryType.Error,
				0xC1020001L,
				_params,
				this);
		}
		///  <summary> 
		/// 	Asserts that the condition is true.
		/// 	See <see cref="HttpResponseException(int, string, Exception)"/> for more information.
		///  </summary> 
		[DebuggerNonUserCode, DebuggerStepThrough]
		public static void Assert(bool condition, System.Int32 errorNumber, System.String description)
		{		// Some developers might call Assert(false)
			if (!condition)
			
				throw new HttpResponseException(errorNumber, description);
			
		}	}
}
