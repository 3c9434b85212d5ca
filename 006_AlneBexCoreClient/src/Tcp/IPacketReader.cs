/*
 * Contract for turning bytes into a packet; Peek returns an integer from bytes.
 */
namespace AlneBex.Core.Client.Tcp
{
    public interface IPacketReader
    {
        int Peek(byte[] bytes);
        IPacket Read(byte[] bytes);
    }
}
