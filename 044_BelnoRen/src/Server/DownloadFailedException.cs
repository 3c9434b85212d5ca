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
	/// 	Signable Document Download Failed.
	///  </summary> 
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed partial class DownloadFailedException : BelnoRenException
	{		internal DownloadFailedException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		internal static new Exception Create(int hResult, string message)
		{ return new DownloadFailedException(null, hResult, message); }
		private DownloadFailedException(Exception innerException, int hResult, string message) : base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}		///  <summary> 
		/// 	Signable Document Download Failed.
		///  </summary> 
		///  <param name="_0"> 
		/// 		{0}
		///  </param> 
		///  <param name="innerException"> 
		/// 		The underlying exception, or null if there is none.
		///  </param> 
		public DownloadFailedException(System.Object _0, System.Exception innerException = null)
			: this(innerException, -0x1EFDFFF0, ExceptionStrings.SafeFormat(ExceptionStrings.DownloadFailedException, _0))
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
				0xC1020010L,
				_params,
				this);
		}
		///  <summary> 
		/// 	Asserts that the condition is true.
		/// 	See <see cref="DownloadFailedException(object, Exception)"/> for more information.
		///  </summary> 
		[DebuggerNonUserCode, DebuggerStepThrough]
		public static void Assert(bool condition, System.Object _0)
		{		// Some developers might call Assert(false)
			if (!condition)
			
				throw new DownloadFailedException(_0);
			
		}	}
}
