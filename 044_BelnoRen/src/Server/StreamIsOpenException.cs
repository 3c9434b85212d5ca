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
	/// 	Stream still open.
	///  </summary> 
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed class StreamIsOpenException : BelnoRenException
	{		internal StreamIsOpenException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		internal static new Exception Create(int hResult, string message)
		{ return new StreamIsOpenException(null, hResult, message); }
		private StreamIsOpenException(Exception innerException, int hResult, string message) : base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}		///  <summary> 
		/// 	Stream still open.
		///  </summary> 
		public StreamIsOpenException()
			: this(null, -0x1EFDFFEF, ExceptionStrings.StreamIsOpenException)
		{ WriteEvent(); }
		///  <summary> 
		/// 	Stream still open.
		///  </summary> 
		///  <param name="innerException"> 
		/// 		The underlying exception, or null if there is none.
		///  </param> 
		public StreamIsOpenException(System.Exception innerException)
			: this(innerException, -0x1EFDFFEF, ExceptionStrings.StreamIsOpenException)
		{ WriteEvent(); }
		private void WriteEvent()
		{
			string[] _params = new string[0];
			Server.WriteEvent(
				Server.EventLogName,
				Server.EventSourceName,
				Server.EventCategoryId,
				EventLogEntryType.Error,
				0xC1020011L,
				_params,
				this);
		}
		///  <summary> 
		/// 	Asserts that the condition is true.
		/// 	See <see cref="StreamIsOpenException()"/> for more information.
		///  </summary> 
		[DebuggerNonUserCode, DebuggerStepThrough]
		public static void Assert(bool condition)
		{		// Some developers might call Assert(false)
			if (!condition)
			
				throw new StreamIsOpenException();
			
		}	}
}
