/*
 * Thrown when received bytes fail the packet signature check. It keeps the standard constructors,
 * including the serialization one.
 */
using System;
using System.Runtime.Serialization;

namespace AlneBex.Core.Client.Tcp {
	[Serializable]
	public class InvalidPacketException : Exception {
		public InvalidPacketException () { }
		public InvalidPacketException (String message) : base(message) { }
		public InvalidPacketException (String message, Exception innerException) : base (message, innerException) { }

		protected InvalidPacketException (SerializationInfo info, StreamingContext context) : base (info, context) { }
	}
}
