namespace BelnoRen.Server {
	using Draritia.Security.Util;
	using BelnoRen.Messages;
	using System;
	using System.Diagnostics;

	[DebuggerNonUserCode()]
	[DebuggerStepThrough()]
	public partial class InvalidStickyNoteMode {
		/// <summary>
		/// Create a new InvalidStickyNoteMode based on HResult
		/// </summary>
		public static new Exception Create(int hResult, string message) {
			// Keeps the code passed in, unlike the parameterless constructor, which takes its text
			// from resources.
			return new InvalidStickyNoteMode(hResult, message);
		}
	
		/// <summary>
		/// <see cref="Exception.Message"/> property
		/// </summary>
		protected internal InvalidStickyNoteMode() : 
				base(Server.ExceptionStrings.InvalidStickyNoteMode) {
		}
	
		/// <summary>
		/// <see cref="Exception.HelpLink"/> property
		/// </summary>
		public override string HelpLink {
			get {
				// The link depends only on HResult, so instances with the same code share one
				// link.
				return Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().Name);
			}
		}
	}
}
