#pragma warning disable 1591
using System;
using System.CodeDom.Compiler;
using System.Runtime.Serialization;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Diagnostics.Contracts;

namespace BelnoRen.Server
{
	///  <summary> 
	/// 	Document Summary Information could not be retrieved.
	///  </summary> 
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed class SummaryInfoNotAvailable : BelnoRenException
	{		internal SummaryInfoNotAvailable(SerializationInfo info, StreamingContext context) : base(info, context) { }
		internal static new Exception Create(int hResult, string message)
		{ return new SummaryInfoNotAvailable(null, hResult, message); }
		private SummaryInfoNotAvailable(Exception innerException, int hResult, string message) : base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}		///  <summary> 
		/// 	Document Summary Information could not be retrieved.
		///  </summary> 
		public SummaryInfoNotAvailable()
			: this(null, -0x1EFDFFFA, ExceptionStrings.SummaryInfoNotAvailable)
		{ WriteEvent(); }
		///  <summary> 
		/// 	Document Summary Information could not be retrieved.
		///  </summary> 
		///  <param name="innerException"> 
		/// 		The underlying exception, or null if there is none.
		///  </param> 
		public SummaryInfoNotAvailable(System.Exception innerException)
			: this(innerException, -0x1EFDFFFA, ExceptionStrings.SummaryInfoNotAvailable)
		{ WriteEvent(); }
		private void WriteEvent()
		{
			string[] _params = new string[0];
			Server.WriteEvent(
				Server.EventLogName,
				Server.EventSourceName,
				Server.EventCategoryId,
				EventLogEntryType.Error,
				0xC1020006L,
				_params,
				this);
		}
		///  <summary> 
		/// 	Asserts that the condition is true.
		/// 	See <see cref="SummaryInfoNotAvailable()"/> for more information.
		///  </summary> 
		[DebuggerNonUserCode, DebuggerStepThrough]
		public static void Assert(bool condition)
		{		// Some developers might call Assert(false)
			if (!condition)
			
				throw new SummaryInfoNotAvailable();
			
		}	}
}
