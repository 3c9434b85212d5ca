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
	/// 	The WcfUtilities.SendMail TreatErrorsAsExceptions flag cannot be true if FromAddress is not specified.
	///  </summary> 
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed class NoEmailSpecifiedException : BelnoRenException
	{		internal NoEmailSpecifiedException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		internal static new Exception Create(int hResult, string message)
		{ return new NoEmailSpecifiedException(null, hResult, message); }
		private NoEmailSpecifiedException(Exception innerException, int hResult, string message) : base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}		///  <summary> 
		/// 	The WcfUtilities.SendMail TreatErrorsAsExceptions flag cannot be true if FromAddress is not specified.
		///  </summary> 
		public NoEmailSpecifiedException()
			: this(null, -0x1EFDFFF4, ExceptionStrings.NoEmailSpecifiedException)
		{ WriteEvent(); }
		///  <summary> 
		/// 	The WcfUtilities.SendMail TreatErrorsAsExceptions flag cannot be true if FromAddress is not specified.
		///  </summary> 
		///  <param name="innerException"> 
		/// 		The underlying exception, or null if there is none.
		///  </param> 
		public NoEmailSpecifiedException(System.Exception innerException)
			: this(innerException, -0x1EFDFFF4, ExceptionStrings.NoEmailSpecifiedException)
		{ WriteEvent(); }
		private void WriteEvent()
		{
			string[] _params = new string[0];
			Server.WriteEvent(
				Server.EventLogName,
				Server.EventSourceName,
				Server.EventCategoryId,
				EventLogEntryType.Error,
				0xC102000CL,
				_params,
				this);
		}
		///  <summary> 
		/// 	Asserts that the condition is true.
		/// 	See <see cref="NoEmailSpecifiedException()"/> for more information.
		///  </summary> 
		[DebuggerNonUserCode, DebuggerStepThrough]
		public static void Assert(bool condition)
		{		// Some developers might call Assert(false)
			if (!condition)
			
				throw new NoEmailSpecifiedException();
			
		}	}
}
