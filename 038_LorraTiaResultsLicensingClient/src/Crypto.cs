/*
 * Encrypts and decrypts text with AES and converts between bytes and hex strings for the licensing
 * client's files and requests. Init must run first, because both AES methods and getHashString use
 * the static engines it creates. Both AES methods set the key and IV on the one shared Aes
 * instance before each use, and cipher text travels as uppercase hex made by toHex and read back
 * by toBytes.
 */
using System.Globalization;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace LorraTia.Results.Licensing.Client
{
    public static class Crypto
    {
        /// <summary>
        /// Created by Init and left null until then, so getHashString throws if Init has not run.
        /// </summary>
        private static SHA512 HashEngine;
        private static Aes AES;

        public static void Init()
        {
            HashEngine = new SHA512Managed();
            AES = Aes.Create();
        }

        /// <summary>
        /// Returns the cipher text as hex, for example two cipher bytes 0x0A and 0xFF give "0AFF".
        /// </summary>
        public static string AESEncrypt(byte[] key, byte[] IV, string data)
        {
            AES.Key = key;
            AES.IV = IV;
            ICryptoTransform encryptor = AES.CreateEncryptor(AES.Key, AES.IV);
            using (MemoryStream buffer = new MemoryStream())
            using (CryptoStream cryptoStream = new CryptoStream(buffer, encryptor, CryptoStreamMode.Write))
            {
                // Disposing the writer flushes it and closes the CryptoStream, which writes the
                // final padded block, so the buffer is read only after this block ends.
                using (StreamWriter writer = new StreamWriter(cryptoStream))
                {
                    writer.Write(data);
                }
                return toHex(buffer.ToArray());
            }
        }

        /// <summary>
        /// Expects hex produced by AESEncrypt with the same key and IV, and returns the decoded
        /// text.
        /// </summary>
        public static string AESDecrypt(byte[] key, byte[] IV, string data)
        {
            AES.Key = key;
            AES.IV = IV;
            ICryptoTransform decryptor = AES.CreateDecryptor(AES.Key, AES.IV);
            using (MemoryStream buffer = new MemoryStream(toBytes(data)))
            using (CryptoStream cryptoStream = new CryptoStream(buffer, decryptor, CryptoStreamMode.Read))
            using (StreamReader reader = new StreamReader(cryptoStream))
            {
                return reader.ReadToEnd();
            }
        }

        /// <summary>
        /// Writes each byte as exactly two uppercase hex digits, so the result is twice as long as
        /// the input.
        /// </summary>
        public static string toHex(byte[] data)
        {
            string hex = "";
            for (int i = 0; i < data.Length; i++)
            {
                hex += data[i].ToString("X2");
            }
            return hex;
        }

        /// <summary>
        /// Reverses toHex by reading two characters per byte; for odd-length input the last
        /// Substring call throws.
        /// </summary>
        public static byte[] toBytes(string data)
        {
            byte[] bytes = new byte[data.Length / 2];
            for (int i = 0; i < data.Length; i += 2)
            {
                string pair = data.Substring(i, 2);
                bytes[i / 2] = byte.Parse(pair, NumberStyles.AllowHexSpecifier);
            }
            return bytes;
        }

        public static string getHashString(string data)
        {
            byte[] hash = HashEngine.ComputeHash(Encoding.UTF8.GetBytes(data));
            string result = "";
            for (int i = 0; i < hash.Length; i++)
            {
                // Each hash byte is shifted left six bits and appended as a decimal number, for
                // example byte 3 gives "192".
                result += (hash[i] << 6);
            }
            return result;
        }
    }
}
