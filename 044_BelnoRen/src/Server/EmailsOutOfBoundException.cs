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
	/// 	The email address count exceeded the maximum.
	///  </summary> 
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed class EmailsOutOfBoundException : BelnoRenException
	{		internal EmailsOutOfBoundException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		internal static new Exception Create(int hResult, string message)
		{ return new EmailsOutOfBoundException(null, hResult, message); }
		private EmailsOutOfBoundException(Exception innerException, int hResult, string message) : base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}		///  <summary> 
		/// 	The email address count exceeded the maximum.
		///  </summary> 
		public EmailsOutOfBoundException()
			: this(null, -0x1EFDFFF6, ExceptionStrings.EmailsOutOfBoundException)
		{ WriteEvent(); }
		///  <summary> 
		/// 	The email address count exceeded the maximum.
		///  </summary> 
		///  <param name="innerException"> 
		/// 		The underlying exception, or null if there is none.
		///  </param> 
		public EmailsOutOfBoundException(System.Exception innerException)
			: this(innerException, -0x1EFDFFF6, ExceptionStrings.EmailsOutOfBoundException)
		{ WriteEvent(); }
		private void WriteEvent()
		{
			string[] _params = new string[0];
			Server.WriteEvent(
				Server.EventLogName,
				Server.EventSourceName,
				Server.EventCategoryId,
				EventLogEntryType.Error,
				0xC102000AL,
				_params,
				this);
		}
		///  <summary> 
		/// 	Asserts that the condition is true.
		/// 	See <see cref="EmailsOutOfBoundException()"/> for more information.
		///  </summary> 
		[DebuggerNonUserCode, DebuggerStepThrough]
		public static void Assert(bool condition)
		{		// Some developers might call Assert(false)
			if (!condition)
			
				throw new EmailsOutOfBoundException();
			
		}	}
}
