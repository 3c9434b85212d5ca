/*
 * Builds outgoing packets by binary-serializing an object graph and prefixing the payload with the
 * packet signature and its byte length. This is the layout PacketReader expects.
 */
using System;
using System.Linq;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;

namespace AlneBex.Core.Client.Tcp {
	public class PacketWriter : IPacketWriter {
		readonly Func<IPacket> packetFactory;
        static readonly BinaryFormatter formatter = new BinaryFormatter();
        
        public PacketWriter (Func<IPacket> packetFactory) {
			this.packetFactory = packetFactory;
		}

		public IPacket Write (object graph) {
            using (MemoryStream stream = new MemoryStream()) {
                var packet = packetFactory.Invoke();

                formatter.Serialize(stream, graph);

                var bytes = stream.ToArray();

                // For example, a 20-byte payload gives a 28-byte packet that holds 20 in bytes 4
                // to 7. BitConverter uses machine byte order, so both ends must agree on it.
                packet.Bytes = BitConverter.GetBytes(Packet.PacketSignature)
                    .Concat(BitConverter.GetBytes(bytes.Length))
                    .Concat(bytes)
                    .ToArray();

                return packet;
            }
		}
	}
}
