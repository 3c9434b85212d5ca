/*
 * Contract for serializing an object graph into a packet.
 */
namespace AlneBex.Core.Client.Tcp
{
    public interface IPacketWriter
    {
        IPacket Write(object graph);
    }
}
