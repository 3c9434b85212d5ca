using System;
using System.Text;

namespace Microsoft.Web.Management.Utility
{
    using System.Net;
    using System.Runtime.InteropServices;
    using System.Security;
    using System.Text;

    internal static class UtilityFunction
    {
        [DllImport("normaliz.dll", CharSet = CharSet.Unicode, EntryPoint = "IdnToNameprepUnicode")]
        private static extern int IdnToNameprepUnicode(
            uint dwFlags,
            [MarshalAs(UnmanagedType.LPWStr)] string lpUnicodeCharStr,
            int cchUnicodeChar,
            StringBuilder lpNameprepCharStr,
            int cchNameprepChar);

        /// <summary>
        /// Checks the validity of IP address.
        /// </summary>
        /// <param name="ipAddress">The value to be checked.</param>
        /// <param name="formattedIPAddressString">
        /// The normalized formatted string representation of IPAddress.
        /// The value will only be returned when the IP address is valid, Empty string will be returned when invalid address.
        /// </param>
        /// <returns>Format is valid or not.</returns>
        public static bool IsIPAddressValid(string ipAddress, out string formattedIPAddressString)
        {
            formattedIPAddressString = string.Empty;
            // ipAddress must not be null, because Trim is called on it.
            ipAddress = ipAddress.Trim();
            if (ipAddress == "*")
            {
                formattedIPAddressString = "*";
                return true;
            }

            // Use System.Net.IPAddress.TryParse to check for the validity
            IPAddress ipAddr;
            if (!IPAddress.TryParse(ipAddress, out ipAddr))
            {
                return false;
            }

            // 1. If it's an IPv4 address, then the string representation of IPAddress is what we want
            // 2. If it's an IPv6 address, then we need to use [] to present the value
            formattedIPAddressString = ipAddr.ToString();
            if (ipAddr.AddressFamily == System.Net.Sockets.AddressFamily.InterNetworkV6)
            {
                // IPv6 results are bracketed, so "::1" becomes "[::1]".
                formattedIPAddressString = "[" + formattedIPAddressString + "]";
            }

            return true;
        }

        /// <summary>
        /// Checks the validity of host name.
        /// </summary>
        /// <param name="hostName">The value to be checked</param>
        /// <returns>Format is valid or not</returns>
        public static bool IsValidHostName(string hostName)
        {
            // A null or empty host name counts as valid.
            if (string.IsNullOrEmpty(hostName))
            {
                return true;
            }

            if (string.Equals(hostName, "*", StringComparison.Ordinal))
            {
                return true;
            }

            // Call IdnToNameprepUnicode to do domain name validation
            int chars = hostName.Length + 1;
            // The first call passes no buffer and a size of zero, so it only returns the required
            // output length. The length includes the terminating null because the input count is
            // Length + 1.
            int rc = IdnToNameprepUnicode(0, hostName, chars, null, 0);

            // Zero means the name was rejected by nameprep or the call failed.
            if (rc == 0)
            {
                return false;
            }

            // rc equals the required buffer size, so we can
            // allocate a StringBuilder of the correct size
            StringBuilder domain = new StringBuilder();
            domain.Capacity = rc;

            // Get normalized Unicode representation of the input string
            rc = IdnToNameprepUnicode(0, hostName, chars, domain, rc);
            if (rc == 0)
            {
                return false;
            }

            // Check for illegal chars
            bool allDigits = true;
            bool wildCard = false;
            bool illegalInput = false;
            string inputString = domain.ToString();

            // Only a leading "*." is allowed as a wildcard. Any other '*' fails, because
            // IsIllegalChar rejects it. A bare "*." leaves nothing to scan, so allDigits stays
            // true and the name is rejected.
            if (inputString.Length >= 2 && inputString[0] == '*' && inputString[1] == '.')
            {
                wildCard = true;
            }

            for (int i = wildCard ? 2 : 0; i < inputString.Length; i++)
            {
                if (IsIllegalChar(inputString[i]))
                {
                    illegalInput = true;
                    break;
                }

                if ((allDigits) && (!char.IsDigit(inputString[i])) && (inputString[i] != '.'))
                {
                    allDigits = false;
                }
            }

            // Also IPv4 address is not allowed in Host Name field
            if (illegalInput || allDigits)
            {
                return false;
            }
            else
            {
                return true;
            }
        }

        private static bool IsIllegalChar(char c)
        {
            int val = (int)c;

            // 0-0x1f and 0x7f-0x9f are illegal characters.
            if ((val >= 0x00 && val <= 0x1f) || (val >= 0x7f && val <= 0x9f))
            {
                return true;
            }
            else
            {
                // The space character is also rejected.
                string illegalStrings = "\"/\\[]:| <>+=;,?*$%#@{}^`";
                if (illegalStrings.IndexOf(c) != -1)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }
    }
}
