using System;
using System.Runtime.Serialization;
using System.CodeDom.Compiler;
using System.Diagnostics;

namespace BelnoRen.Server
{
	[Serializable]
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode, DebuggerStepThrough]
	public sealed class BonusPackNotFoundException : BelnoRenException
	{
		internal BonusPackNotFoundException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		internal static Exception Create(int hResult, string message) { return new BonusPackNotFoundException(null, hResult, message); }
		private BonusPackNotFoundException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		/// <summary>
		/// Creates a new BonusPackNotFoundException 
		/// </summary>
		public BonusPackNotFoundException()
			: this(
				null
				, -519962572
				, Server.ExceptionStrings.BonusPackNotFoundException
			)
		{
			WriteEvent();
		}

		/// <summary>
		/// Creates a new BonusPackNotFoundException 
		/// </summary>
		public BonusPackNotFoundException(Exception innerException)
			: this(
				innerException
				, -519962572
				, Server.ExceptionStrings.BonusPackNotFoundException
			)
		{
			WriteEvent();
		}

		private void WriteEvent()
		{
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133812L, new string[] { }, this);
		}

		/// <summary>
		/// Asserts the condition specified and throws BonusPackNotFoundException if false
		/// </summary>
		public static void Assert(bool condition) { if (!condition) throw new BonusPackNotFoundException(); }

	}
}
