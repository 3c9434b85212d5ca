using System;
using System.Runtime.Serialization;
using System.CodeDom.Compiler;
using System.Diagnostics;

namespace BelnoRen.Server
{
	[Serializable]
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode, DebuggerStepThrough]
	public sealed class CannotDowngradeWithBonusPlansException : BelnoRenException
	{
		internal CannotDowngradeWithBonusPlansException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		internal static Exception Create(int hResult, string message) { return new CannotDowngradeWithBonusPlansException(null, hResult, message); }
		private CannotDowngradeWithBonusPlansException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		/// <summary>
		/// Creates a new CannotDowngradeWithBonusPlansException 
		/// </summary>
		public CannotDowngradeWithBonusPlansException()
			: this(
				null
				, -519962569
				, Server.ExceptionStrings.CannotDowngradeWithBonusPlansException
			)
		{
			WriteEvent();
		}

		/// <summary>
		/// Creates a new CannotDowngradeWithBonusPlansException 
		/// </summary>
		public CannotDowngradeWithBonusPlansException(Exception innerException)
			: this(
				innerException
				, -519962569
				, Server.ExceptionStrings.CannotDowngradeWithBonusPlansException
			)
		{
			WriteEvent();
		}

		private void WriteEvent()
		{
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133815L, new string[] { }, this);
		}

		/// <summary>
		/// Asserts the condition specified and throws CannotDowngradeWithBonusPlansException if false
		/// </summary>
		public static void Assert(bool condition) { if (!condition) throw new CannotDowngradeWithBonusPlansException(); }

	}
}
