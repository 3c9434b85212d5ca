/*
 * Holds a framed packet: four signature bytes, a four-byte payload length, then the payload.
 */
namespace AlneBex.Core.Client.Tcp {
	using System;

	public class Packet : IPacket {
		public byte[] Bytes { get; set; }
		public Int32 Length => BitConverter.ToInt32 (Bytes, 4);
		public Int32 Signature => BitConverter.ToInt32 (Bytes, 0);

		public static readonly int PacketSignature = 0x1A2B3C;
	}
}
