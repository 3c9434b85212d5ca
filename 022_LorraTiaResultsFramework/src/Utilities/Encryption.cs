/*
 * Reversible character substitution on trimmed text. encrypt turns each character with code 32 to
 * 122 into its code minus 23, written as two digits, and keeps other characters; decrypt reads
 * two-digit numbers and adds 23 back. Example: "A" (65) becomes "42", and "42" decrypts to 65,
 * "A".
 */
using System;
using Microsoft.VisualBasic;

namespace LorraTia.Results.Framework.Utilities
{
    public static class Encryption
    {
        public static string decrypt(string word)
        {
            word = Strings.Trim(word);
            string newword = "";
            int length = Strings.Len(word);
            int i = 1;
            int ascii = 0;
            while (i <= length)
            {
                // Strings.Mid is 1-based; text that doesn't parse as a number is copied one
                // character at a time.
                if (int.TryParse(Strings.Mid(word, i, 2), out ascii) == true)
                {
                    newword = newword + Strings.Chr(ascii + 23);
                    i = i + 2;
                }
                else
                {
                    newword = newword + Strings.Mid(word, i, 1);
                    i = i + 1;
                }
            }
            return newword;
        }

        public static string encrypt(string word)
        {
            word = Strings.Trim(word);
            string newword = "";
            int length = Strings.Len(word);

            int i = 1;

            string c = string.Empty;
            int ascii = 0;
            for (; i <= length; i++)
            {
                c = Strings.Mid(word, i, 1);
                ascii = Strings.Asc(c);
                if (ascii < 123 && ascii > 31)
                {
                    // The "00" format pads, so code 32 gives "09" and each encoded character takes
                    // exactly two digits.
                    newword = newword + Strings.Format(ascii - 23, "00");
                }
                else
                {
                    newword = newword + c;
                }
            }

            return newword;
        }
    }
}
