using System;
using System.Diagnostics;
using System.Globalization;

namespace BelnoRen.AppServer
{
	[DebuggerNonUserCode]
	[System.CodeDom.Compiler.GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
	internal class AppServer
	{
		private static System.Resources.ResourceManager resourceMan;
		private static CultureInfo resourceCulture;

		internal AppServer()
		{
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)]
		internal static System.Resources.ResourceManager ResourceManager
		{
			get
			{
				if (ReferenceEquals(resourceMan, null))
					resourceMan = new System.Resources.ResourceManager("BelnoRen.AppServer", typeof(AppServer).Assembly);
				return resourceMan;
			}
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)]
		internal static CultureInfo Culture
		{
			get { return resourceCulture; }
			set { resourceCulture = value; }
		}

		internal static readonly int EventFacilityId = 261;
		internal static readonly int EventCategoryId = 0x5;
		internal static readonly string EventLogName = @"BelnoRen";
		internal static readonly string EventSourceName = @"BelnoRenAppServer";

		public static string AppServerStartAttempted()
		{
			WriteEvent(EventLogName, EventSourceName, EventCategoryId, EventLogEntryType.Information, (long)1090846721L, new string[0], null);
			return string.Format(resourceCulture, FormatStrings.AppServerStartAttempted);
		}

		public static string AppServerStarted()
		{
			WriteEvent(EventLogName, EventSourceName, EventCategoryId, EventLogEntryType.Information, (long)1090846722L, new string[0], null);
			return string.Format(resourceCulture, FormatStrings.AppServerStarted);
		}

		public static string AppServerStopped()
		{
			WriteEvent(EventLogName, EventSourceName, EventCategoryId, EventLogEntryType.Information, (long)1090846723L, new string[0], null);
			return string.Format(resourceCulture, FormatStrings.AppServerStopped);
		}

		/// <summary>
		/// Static method to map an integer HRESULT value to a .NET exception type
		/// </summary>
		public static bool TryCreateException(int hResult, string message, out Exception exception)
		{
			exception = null;
			return false;
		}

		internal static void WriteEvent(string eventLog, string eventSource, int category, EventLogEntryType eventType, long eventId, object[] arguments, Exception error)
		{
			try { BelnoRen.Messages.EventLogging.WriteEvent(eventLog, eventSource, category, eventType, eventId, arguments, error); }
			catch { }
		}

		[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
		[DebuggerNonUserCode]
		[DebuggerStepThrough]
		public static class FormatStrings
		{
			public static string AppServerStartAttempted
			{
				get { return AppServer.ResourceManager.GetString(@"AppServerStartAttempted", AppServer.resourceCulture); }
			}

			public static string AppServerStarted
			{
				get { return AppServer.ResourceManager.GetString(@"AppServerStarted", AppServer.resourceCulture); }
			}

			public static string AppServerStopped
			{
				get { return AppServer.ResourceManager.GetString(@"AppServerStopped", AppServer.resourceCulture); }
			}
		}
	}
}
