using System;
using System.Runtime.Serialization;
using System.CodeDom.Compiler;
using System.Diagnostics;

namespace BelnoRen.Server
{
	[Serializable]
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode, DebuggerStepThrough]
	public sealed class DatabaseException : BelnoRenException
	{
		internal DatabaseException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		internal static Exception Create(int hResult, string message) { return new DatabaseException(null, hResult, message); }
		private DatabaseException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		/// <summary>
		/// Creates a new DatabaseException 
		/// </summary>
		public DatabaseException()
			: this(
				null
				, -519962582
				, Server.ExceptionStrings.DatabaseException
			)
		{
			WriteEvent();
		}

		/// <summary>
		/// Creates a new DatabaseException 
		/// </summary>
		public DatabaseException(Exception innerException)
			: this(
				innerException
				, -519962582
				, Server.ExceptionStrings.DatabaseException
			)
		{
			WriteEvent();
		}

		private void WriteEvent()
		{
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133802L, new string[] { }, this);
		}

		/// <summary>
		/// Asserts the condition specified and throws DatabaseException if false
		/// </summary>
		public static void Assert(bool condition) { if (!condition) throw new DatabaseException(); }

	}
}
