namespace BelnoRen.Server {
	using Draritia.Security.Util;
	using BelnoRen.Messages;
	using System;
	using System.Diagnostics;
	using System.Xml;

	[DebuggerNonUserCode()]
	[DebuggerStepThrough()]
	public partial class XmlReaderContentException {
		/// <summary>
		/// Create a new XmlReaderContentException based on HResult
		/// </summary>
		public static new Exception Create(int hResult, string message) {
			// Keeps the caller's hResult and message; the other constructors take text plus line
			// and position instead.
			return new XmlReaderContentException(hResult, message);
		}
	
		/// <summary>
		/// <see cref="Exception.Message"/> property
		/// </summary>
		protected internal XmlReaderContentException() : 
				base(Server.ExceptionStrings.XmlReaderContentException) {
		}
	
		/// <summary>
		/// <see cref="XmlException.LineNumber"/> property
		/// </summary>
		protected internal XmlReaderContentException(int lineNumber, int linePosition) : 
				base(Server.ExceptionStrings.XmlReaderContentException, lineNumber, linePosition) {
		}
	
		/// <summary>
		/// <see cref="XmlException.LineNumber"/> property
		/// </summary>
		protected internal XmlReaderContentException(System.Exception innerException, int lineNumber, int linePosition) : 
				base(Server.ExceptionStrings.XmlReaderContentException, innerException, lineNumber, linePosition) {
		}
	
		/// <summary>
		/// <see cref="XmlException.LineNumber"/> property
		/// </summary>
		protected internal XmlReaderContentException(string error, int lineNumber, int linePosition) : 
				base(error, lineNumber, linePosition) {
		}
	
		/// <summary>
		/// <see cref="XmlException.LineNumber"/> property
		/// </summary>
		protected internal XmlReaderContentException(string error, System.Exception innerException, int lineNumber, int linePosition) : 
				base(error, innerException, lineNumber, linePosition) {
		}
	
		/// <summary>
		/// <see cref="Exception.HelpLink"/> property
		/// </summary>
		public override string HelpLink {
			get {
				// Overrides HelpLink on the XML-position base as well. The link is HResult
				// formatted as eight hex digits, so the line number and position never appear in
				// it.
				return Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().Name);
			}
		}
	}
}
