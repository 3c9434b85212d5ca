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
	/// 	Email address is in a incorrect format.
	///  </summary> 
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed partial class MalformedEmailException : BelnoRenException
	{		internal MalformedEmailException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		internal static new Exception Create(int hResult, string message)
		{ return new MalformedEmailException(null, hResult, message); }
		private MalformedEmailException(Exception innerException, int hResult, string message) : base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}		///  <summary> 
		/// 	Email address is in a incorrect format.
		///  </summary> 
		///  <param name="_0"> 
		/// 		{0}
		///  </param> 
		///  <param name="innerException"> 
		/// 		The underlying exception, or null if there is none.
		///  </param> 
		public MalformedEmailException(System.Object _0, System.Exception innerException = null)
			: this(innerException, -0x1EFDFFF5, ExceptionStrings.SafeFormat(ExceptionStrings.MalformedEmailException, _0))
		{ WriteEvent(_0); }
		private void WriteEvent(System.Object _0)
		{
			string[] _params = new string[1];
			_params[0] = ExceptionStrings.SafeFormat("{0}", _0);
			Server.WriteEvent(
				Server.EventLogName,
				Server.EventSourceName,
				Server.EventCategoryId,
				EventLogEntryType.Error,
				0xC102000BL,
				_params,
				this);
		}
		///  <summary> 
		/// 	Asserts that the condition is true.
		/// 	See <see cref="MalformedEmailException(object, Exception)"/> for more information.
		///  </summary> 
		[DebuggerNonUserCode, DebuggerStepThrough]
		public static void Assert(bool condition, System.Object _0)
		{		// Some developers might call Assert(false)
			if (!condition)
			
				throw new MalformedEmailException(_0);
			
		}	}
}
