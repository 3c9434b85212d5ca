/*
 * Holds the static AES keys and IVs that the client uses to encrypt and decrypt its files and
 * request bodies.
 */
namespace LorraTia.Results.Licensing.Client
{
    public class ENV
    {
        /// <summary>
        /// 32 bytes is an AES-256 key, and 16 bytes matches the AES block size that the IV needs.
        /// </summary>
        public static byte[] publicAESKey = new byte[32];
        public static byte[] publicAESIV = new byte[16];
        public static byte[] adminAESKey = new byte[32];
        public static byte[] adminAESIV = new byte[16];
    }
}
