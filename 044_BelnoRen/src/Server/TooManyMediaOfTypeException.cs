/*
 * Reports too many media of one type, with one value filling the message template. The public
 * constructor fixes the HResult and builds the HelpLink from it. It then logs an Error event whose
 * single insertion string is that value. Assert throws only on a false condition, and Create skips
 * the log.
 */
using System;
using System.Runtime.Serialization;
using System.Runtime.Versioning;
using System.Security;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;

namespace BelnoRen.Server
{
	#pragma warning disable 1591

	[Serializable, DebuggerStepThrough, DebuggerNonUserCode, System.CodeDom.Compiler.GeneratedCodeAttribute("CSharpTest.Net.Generators", "1.10.1124.358")]
	public sealed partial class TooManyMediaOfTypeException : BelnoRenException
	{
		internal TooManyMediaOfTypeException(SerializationInfo info, StreamingContext context) : base(info, context) {}
		
		internal static Exception Create(int hResult, string message)
		{
			return new TooManyMediaOfTypeException(null, hResult, message);
		}

		TooManyMediaOfTypeException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		/// <summary>
		/// The message is formatted before the body runs, so WriteEvent sees the finished Message
		/// along with the HResult and HelpLink.
		/// </summary>
		public TooManyMediaOfTypeException(object _0, Exception innerException = null)
			: this(innerException, -519962516, Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.TooManyMediaOfTypeException, _0)) { WriteEvent(_0); }
		private void WriteEvent(object _0)
		{
			string[] strings = new string[] { Server.ExceptionStrings.SafeFormat("{0}", _0) };
			
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133868L, strings, this);
		}
		
		public static void Assert(bool condition, object _0) { if (!condition) throw new TooManyMediaOfTypeException(_0); }
	}
} // BelnoRen.Server
