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
	/// 	Wrong data format.
	///  </summary> 
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed partial class DataFormatException : BelnoRenException
	{		internal DataFormatException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		internal static new Exception Create(int hResult, string message)
		{ return new DataFormatException(null, hResult, message); }
		private DataFormatException(Exception innerException, int hResult, string message) : base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}		///  <summary> 
		/// 	Wrong data format.
		///  </summary> 
		///  <param name="_0"> 
		/// 		{0}
		///  </param> 
		///  <param name="_1"> 
		/// 		{1}
		///  </param> 
		///  <param name="innerException"> 
		/// 		The underlying exception, or null if there is none.
		///  </param> 
		public DataFormatException(System.Object _0, System.Object _1, System.Exception innerException = null)
			: this(innerException, -0x1EFDFFF3, ExceptionStrings.SafeFormat(ExceptionStrings.DataFormatException, _0, _1))
		{ WriteEvent(_0, _1); }
		private void WriteEvent(System.Object _0, System.Object _1)
		{
			string[] _params = new string[2];
			_params[0] = ExceptionStrings.SafeFormat("{0}", _0);
			_params[1] = ExceptionStrings.SafeFormat("{0}", _1);
			Server.WriteEvent(
				Server.EventLogName,
				Server.EventSourceName,
				Server.EventCategoryId,
				EventLogEntryType.Error,
				0xC102000DL,
				_params,
				this);
		}
		///  <summary> 
		/// 	Asserts that the condition is true.
		/// 	See <see cref="DataFormatException(object, object, Exception)"/> for more information.
		///  </summary> 
		[DebuggerNonUserCode, DebuggerStepThrough]
		public static void Assert(bool condition, System.Object _0, System.Object _1)
		{		// Some developers might call Assert(false)
			if (!condition)
			
				throw new DataFormatException(_0, _1);
			
		}	}
}
