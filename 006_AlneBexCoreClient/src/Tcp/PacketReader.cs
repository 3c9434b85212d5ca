/*
 * Finds complete frames in a receive buffer and wraps them in packets after checking their
 * signature.
 */
using System;

namespace AlneBex.Core.Client.Tcp {
	using System;

	public class PacketReader : IPacketReader {
		readonly Func<IPacket> packetFactory;

		public PacketReader (Func<IPacket> packetFactory) {
			this.packetFactory = packetFactory;
		}

		/// <summary>
		/// Returns the full frame size once the header and payload are both present, else 0. For
		/// example, a length field of 20 needs at least 28 bytes.
		/// </summary>
		public Int32 Peek (byte[] bytes) {
			if (bytes.Length < 8)
				return 0;

			var length = BitConverter.ToInt32 (bytes, 4);

			if (bytes.Length >= (length + 8))
				return length + 8;

			return 0;
		}

		public IPacket Read (byte[] bytes) {
			if (Peek (bytes) == 0)
				return null;

			var packet = packetFactory.Invoke ();
			// The packet keeps the whole array, including any bytes beyond the frame size.
			packet.Bytes = bytes;

			if (packet.Signature != Packet.PacketSignature)
				throw new InvalidPacketException ("Invalid packet signature...");

			return packet;
		}
	}
}
