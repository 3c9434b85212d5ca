using System;
using System.Runtime.Serialization;
using System.CodeDom.Compiler;
using System.Diagnostics;

namespace BelnoRen.Server
{
	[Serializable]
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode, DebuggerStepThrough]
	public sealed class BillingPlanIsNotActiveException : BelnoRenException
	{
		internal BillingPlanIsNotActiveException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		internal static Exception Create(int hResult, string message) { return new BillingPlanIsNotActiveException(null, hResult, message); }
		private BillingPlanIsNotActiveException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		/// <summary>
		/// Creates a new BillingPlanIsNotActiveException 
		/// </summary>
		public BillingPlanIsNotActiveException()
			: this(
				null
				, -519962573
				, Server.ExceptionStrings.BillingPlanIsNotActiveException
			)
		{
			WriteEvent();
		}

		/// <summary>
		/// Creates a new BillingPlanIsNotActiveException 
		/// </summary>
		public BillingPlanIsNotActiveException(Exception innerException)
			: this(
				innerException
				, -519962573
				, Server.ExceptionStrings.BillingPlanIsNotActiveException
			)
		{
			WriteEvent();
		}

		private void WriteEvent()
		{
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133811L, new string[] { }, this);
		}

		/// <summary>
		/// Asserts the condition specified and throws BillingPlanIsNotActiveException if false
		/// </summary>
		public static void Assert(bool condition) { if (!condition) throw new BillingPlanIsNotActiveException(); }

	}
}
