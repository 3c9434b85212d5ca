/*
 * Builds hex license keys from a prefix, a license count, a product code and an expiry date, and
 * reads such keys back. The constructor runs decrypt to turn the given key into plain text in
 * decryptKey, and the checking methods then read fixed character positions of that text. They give
 * meaningful answers only when the constructor decoded a key. Register stores a newly created key
 * in the local machine registry, and getKey reads it back when no key was passed in.
 */
using System;
using System.Web;

namespace Solberix.Components.Web.pinRibbon
{
    public class Licensing
    {
        private string licenseKey = "";
        private string productCode = "";
        /// <summary>
        /// Plain text of licenseKey, filled by decrypt. Positions read later are 2-7 for the count,
        /// 8-11 for the product code, 12-13 for the month, 14-15 for the day and 16-17 for the
        /// two-digit year.
        /// </summary>
        private string decryptKey = "";
        private string regLocation = @"software\Selmero\";

        public Licensing(string licenseKey, string productCode)
        {
            this.productCode = productCode;
            this.licenseKey = licenseKey;
            decrypt();
        }

        /// <summary>
        /// Writes create(days), which uses the field productCode, as value "k" under the registry
        /// path built from the parameter productCode. It returns the key given to the constructor,
        /// or the exception message if opening or writing the registry failed.
        /// </summary>
        public string Register(string productCode, string version, int days)
        {            
            try
            {
                Microsoft.Win32.RegistryKey newKey;
                newKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(regLocation + productCode,true);
                if (newKey == null)
                {
                    newKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(regLocation + productCode);
                }
                string s_key = this.create(days);
                newKey.SetValue("k", s_key, Microsoft.Win32.RegistryValueKind.String);
            }
            catch (Exception e)
            {
                this.licenseKey = e.Message;
            }
            return this.licenseKey;
        }

        /// <summary>
        /// Prefers the constructor's key and otherwise reads value "k" from the registry. A missing
        /// subkey gives an empty string, and a missing value makes ToString throw, which the catch
        /// also turns into an empty string.
        /// </summary>
        public string getKey()
        {
            try
            {
                if (this.licenseKey != "")
                {
                    return this.licenseKey;
                }
                else
                {       
                    Microsoft.Win32.RegistryKey newKey;
                    newKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(regLocation + productCode,false);
                    if (newKey != null)
                    {
                        return newKey.GetValue("k").ToString();
                    }
                }
            }
            catch (Exception)
            {
            }
            return "";
        }

        public string create(int days)
        {
            string result = "10";
            try
            {
                result += "000001";
                result += productCode;

                System.DateTime expired = System.DateTime.Now;                
                expired = expired.AddDays(days);

                // Appends the expiry as six digits, month, day and two-digit year; zero or
                // negative days give today or a past date.
                result += string.Format("{0:MM}", expired) + string.Format("{0:dd}", expired) + string.Format("{0:yy}", expired);                
                string sXor = "";
                for (int i = 0; i < result.Length; i++)
                {
                    // XORs each character with 255 and appends the decimal result; '1' (49)
                    // becomes 206, so each ASCII digit adds three digits.
                    sXor += System.Convert.ToChar(result.Substring(i, 1)) ^ 255;
                }
                result = "";
                // Reads the digit string in pairs and writes each pair as two hex digits. For
                // example, "10" gives "206207", read as 20, 62, 07 and written as "14", "3E",
                // "07". An odd digit count makes Substring throw, and the catch returns an empty
                // string.
                for (int i = 0; i < sXor.Length; i += 2)
                {
                    string tmp = System.Convert.ToInt32(sXor.Substring(i, 2)).ToString("X");
                    if (tmp.Length < 2)
                    {
                        tmp = "0" + tmp;
                    }
                    result += tmp;
                }
            }
            catch
            {
                result = "";
            }
            return result;
        }        

        private void decrypt()
        {
            string tmp = "";
            try
            {
                if (this.licenseKey == "")
                {
                    return;
                }
                for (int i = 0; i < this.licenseKey.Length; i += 2)
                {
                    int zahl = int.Parse(this.licenseKey.Substring(i, 2), System.Globalization.NumberStyles.HexNumber);
                    // Pads to two digits so that pair 07 stays "07" and the triples line up again.
                    // "143E07" turns back into "206207", then into '1' and '0'.
                    if (zahl < 10)
                    {
                        tmp += "0" + zahl;
                    }
                    else
                    {
                        tmp += zahl;
                    }
                }
                for (int i = 0; i < tmp.Length; i += 3)
                {
                    string test = tmp.Substring(i, 3);
                    char c_tmp = System.Convert.ToChar(System.Convert.ToInt32(test) ^ 255);
                    this.decryptKey += c_tmp;
                }                
            }
            catch
            {
            }
        }

        public bool isValid()
        {
            try 
            {
                if (this.licenseKey == "" || this.productCode == "")
                {
                    return false;
                }
                // Assumes a four-character product code in the position that create writes it.
                string s_products = this.decryptKey.Substring(8, 4);
                if (s_products != this.productCode)
                {
                    return false;
                }
                
                System.DateTime date = System.DateTime.Now;
                int year = System.Convert.ToInt32(this.decryptKey.Substring(16, 2)) + 2000;
                int month = System.Convert.ToInt32(this.decryptKey.Substring(12,2));
                int day = System.Convert.ToInt32(this.decryptKey.Substring(14,2));
                System.DateTime date2 = new System.DateTime(year,month,day);
                // The expiry is midnight at the start of the encoded day, so a key becomes invalid
                // as soon as that day begins. A key created at noon on the 1st with 30 days
                // encodes the 31st and is valid until midnight on the 31st.
                if (date2 < date)
                {
                    return false;
                }                
                return true;
            }
            catch 
            {
            }
            return false;
        }

        public bool isEvaluation()
        {
            try 
            {                
                // Only the year "99" marks a full license; a key that can't be read counts as an
                // evaluation.
                int year = System.Convert.ToInt32(this.decryptKey.Substring(16, 2));
                if (year == 99)
                {
                    return false;
                }
                return true;
            }
            catch 
            {
            }
            return true;
        }

        public int getLicenseCount()
        {
            try 
            {
                if (this.isValid())
                {
                    // create writes "000001" here, so keys it makes give a count of 1.
                    string s_Count = this.decryptKey.Substring(2,6);
                    return System.Convert.ToInt32(s_Count);
                }                
            }
            catch 
            {
            }
            return 0;
        }

        public int getEvaluationTime()
        {
            try
            {
                if (this.isValid())
                {
                    System.DateTime date = System.DateTime.Now;
                    int year = System.Convert.ToInt32(this.decryptKey.Substring(16, 2)) + 2000;
                    int month = System.Convert.ToInt32(this.decryptKey.Substring(12,2));
                    int day = System.Convert.ToInt32(this.decryptKey.Substring(14,2));
                    System.DateTime date2 = new System.DateTime(year,month,day);
                    // Days truncates toward zero, so less than a full day left gives 0.
                    System.TimeSpan diff = date2.Subtract(date);
                    return diff.Days;
                }
            }
            catch 
            {
            }
            return 0;
        }
    }
}
