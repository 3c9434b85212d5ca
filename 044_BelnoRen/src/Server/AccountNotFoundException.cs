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
	/// 	The account specified could not be found.
	///  </summary> 
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed class AccountNotFoundException : BelnoRenException
	{		internal AccountNotFoundException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		internal static new Exception Create(int hResult, string message)
		{ return new AccountNotFoundException(null, hResult, message); }
		private AccountNotFoundException(Exception innerException, int hResult, string message) : base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}		///  <summary> 
		/// 	The account specified could not be found.
		///  </summary> 
		public AccountNotFoundException()
			: this(null, -0x1EFDFFF9, ExceptionStrings.AccountNotFoundException)
		{ WriteEvent(); }
		///  <summary> 
		/// 	The account specified could not be found.
		///  </summary> 
		///  <param name="innerException"> 
		/// 		The underlying exception, or null if there is none.
		///  </param> 
		public AccountNotFoundException(System.Exception innerException)
			: this(innerException, -0x1EFDFFF9, ExceptionStrings.AccountNotFoundException)
		{ WriteEvent(); }
		private void WriteEvent()
		{
			string[] _params = new string[0];
			Server.WriteEvent(
				Server.EventLogName,
				Server.EventSourceName,
				Server.EventCategoryId,
				EventLogEntryType.Error,
				0xC1020007L,
				_params,
				this);
		}
		///  <summary> 
		/// 	Asserts that the condition is true.
		/// 	See <see cref="AccountNotFoundException()"/> for more information.
		///  </summary> 
		[DebuggerNonUserCode, DebuggerStepThrough]
		public static void Assert(bool condition)
		{		// Some developers might call Assert(false)
			if (!condition)
			
				throw new AccountNotFoundException();
			
		}	}
}
