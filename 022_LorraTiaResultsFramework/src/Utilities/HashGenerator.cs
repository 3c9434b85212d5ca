/*
 * Computes SHA-1 hashes of bytes or text and returns them as hex. One shared provider serves all
 * calls, locked because a hash algorithm instance does not support concurrent ComputeHash calls.
 */
using System;
using System.Security.Cryptography;
using System.Text;

namespace LorraTia.Results.Framework.Utilities
{
    public sealed class HashGenerator
    {
        static SHA1CryptoServiceProvider _sha1Provider = new SHA1CryptoServiceProvider();

        private HashGenerator()
        {
        }

        public static string HashData(byte[] buffer)
        {

            byte[] hashedStream = null;

            lock (_sha1Provider)
            {
                hashedStream = _sha1Provider.ComputeHash(buffer);
            }

            return GetConvertedHash(hashedStream);
        }

        public static string HashData(string dataToHash)
        {
            // ASCII encoding turns each non-ASCII character into '?' before hashing.
            return HashData(dataToHash, Encoding.ASCII);
        }

        public static string HashData(string dataToHash, Encoding encoding)
        {
            byte[] buffer = encoding.GetBytes(dataToHash);
            byte[] hashedStream = null;

            lock (_sha1Provider)
            {
                hashedStream = _sha1Provider.ComputeHash(buffer);
            }

            return GetConvertedHash(hashedStream);
        }

        private static string GetConvertedHash(byte[] hashedStream)
        {
            // BitConverter gives uppercase hex pairs joined by hyphens, e.g. bytes 0x0A 0xFF give
            // "0A-FF"; a 20-byte SHA-1 digest gives 59 characters.
            return BitConverter.ToString(hashedStream);
        }
    }
}
