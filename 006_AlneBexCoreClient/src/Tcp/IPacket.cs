/*
 * Contract for a packet that exposes its bytes, a length and a signature.
 */
namespace AlneBex.Core.Client.Tcp
{
    public interface IPacket
    {
        byte[] Bytes { get; set; }
        int Length { get; }
        int Signature { get; }
    }
}
