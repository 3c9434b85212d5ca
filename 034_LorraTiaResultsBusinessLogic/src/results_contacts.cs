/*
 * Maps one row of the results_contacts table onto public fields, using attributes that the
 * RelationalMapping base reads, and adds the hooks that base calls around saving. On add or edit,
 * computeAdd and computeEdit first run compute, which refills the derived columns (salutation, the
 * city/state/zip line, the combined phone list, the rounded money values and the soundex codes),
 * and then stamp the audit user and time. validate then applies the required-field checks and,
 * depending on per-user configuration flags, the length limits and a duplicate lookup.
 * computeAfterAdd, and computeEdit when contacttype is submitted, look up the contact type's event
 * and trigger it.
 */
using LorraTia.Results.Framework;
using System;
using System.Collections.Generic;

namespace LorraTia.Results.BusinessLogic
{
    /// <summary>
    /// The class-level attributes bind the mapping to the results_contacts table. On each field,
    /// Field gives the column name and SqlType gives the SQL type and size. The size is -1 for
    /// every non-varchar column here and also for notes.
    /// </summary>
    [MappingClass("results_contacts")]
    [Revision("1.0.0.0")]
    public class results_contacts : RelationalMapping
    {
        /// <summary>
        /// This is the primary key. It is nullable because a record can exist without an id:
        /// checkForDuplicates only excludes its own row when an id is set, and checkAutoEvents
        /// reads contactid.Value, which throws if the id is still null.
        /// </summary>
        [Field("contactid"), SqlType("int", -1), PrimaryKey, NotNull]
        public int? contactid;
        /// <summary>
        /// This column is marked NotNull like the key, but it is not part of the primary key.
        /// </summary>
        [Field("rowid"), SqlType("int", -1), NotNull]
        public int? rowid;
        [Field("pricelevelid"), SqlType("varchar", 50)]
        public String pricelevelid;
        [Field("prefix"), SqlType("varchar", 10)]
        public String prefix;
        [Field("firstname"), SqlType("varchar", 30)]
        public String firstname;
        [Field("middlename"), SqlType("varchar", 30)]
        public String middlename;
        [Field("lastname"), SqlType("varchar", 30)]
        public String lastname;
        [Field("suffix"), SqlType("varchar", 10)]
        public String suffix;
        [Field("salutation"), SqlType("varchar", 60)]
        public String salutation;
        [Field("displayname"), SqlType("varchar", 140)]
        public String displayname;
        [Field("fullname"), SqlType("varchar", 100)]
        public String fullname;
        [Field("jobtitle"), SqlType("varchar", 100)]
        public String jobtitle;
        [Field("companyname"), SqlType("varchar", 100)]
        public string companyname;
        [Field("addressline1"), SqlType("varchar", 50)]
        public string addressline1;
        [Field("addressline2"), SqlType("varchar", 50)]
        public string addressline2;
        [Field("addressline3"), SqlType("varchar", 50)]
        public string addressline3;
        [Field("city"), SqlType("varchar", 50)]
        public string city;
        [Field("state"), SqlType("varchar", 2)]
        public string state;
        [Field("zipcode"), SqlType("varchar", 10)]
        public String zipcode;
        [Field("country"), SqlType("varchar", 35)]
        public string country;
        [Field("phonework"), SqlType("varchar", 21)]
        public String phonework;
        [Field("phoneworkext"), SqlType("varchar", 10)]
        public String phoneworkext;
        [Field("phonehome"), SqlType("varchar", 21)]
        public String phonehome;
        [Field("phonehomeext"), SqlType("varchar", 10)]
        public String phonehomeext;
        [Field("phonefax"), SqlType("varchar", 21)]
        public String phonefax;
        [Field("phonefaxext"), SqlType("varchar", 10)]
        public String phonefaxext;
        [Field("phonemobile"), SqlType("varchar", 21)]
        public String phonemobile;
        [Field("phonemobileext"), SqlType("varchar", 10)]
        public String phonemobileext;
        [Field("phonepager"), SqlType("varchar", 21)]
        public String phonepager;
        [Field("phonepagerext"), SqlType("varchar", 10)]
        public String phonepagerext;
        [Field("phoneother"), SqlType("varchar", 21)]
        public String phoneother;
        [Field("phoneotherext"), SqlType("varchar", 10)]
        public String phoneotherext;
        [Field("email"), SqlType("varchar", 100)]
        public String email;
        [Field("email2"), SqlType("varchar", 100)]
        public String email2;
        [Field("imaddress"), SqlType("varchar", 100)]
        public String imaddress;
        [Field("website"), SqlType("varchar", 254)]
        public String website;
        [Field("mailingcode"), SqlType("varchar", 20)]
        public String mailingcode;
        [Field("contacttype"), SqlType("varchar", 35)]
        public String contacttype;
        [Field("remarks"), SqlType("varchar", 254)]
        public String remarks;
        /// <summary>
        /// The notes column has no declared varchar size. Its length is only limited by
        /// checkQuickbooksCompatibility, and only when that check is switched on by configuration.
        /// </summary>
        [Field("notes"), SqlType("varchar", -1)]
        public String notes;
        /// <summary>
        /// The three soundex columns are written only by compute, and only when their source name
        /// is non-blank. A blank source leaves the previously stored code untouched.
        /// </summary>
        [Field("soundexfirstname"), SqlType("varchar", 10)]
        public String soundexfirstname;
        [Field("soundexlastname"), SqlType("varchar", 10)]
        public String soundexlastname;
        [Field("soundexcompanyname"), SqlType("varchar", 10)]
        public String soundexcompanyname;
        /// <summary>
        /// This column and allphonenumbers are rebuilt from the address and phone fields on every
        /// add and edit, so values written to them directly are overwritten.
        /// </summary>
        [Field("citystatezip"), SqlType("varchar", 65)]
        public String citystatezip;
        [Field("allphonenumbers"), SqlType("varchar", 200)]
        public String allphonenumbers;
        [Field("contactsource"), SqlType("varchar", 35)]
        public String contactsource;
        [Field("territory"), SqlType("varchar", 20)]
        public String territory;
        [Field("referredbyid"), SqlType("int", -1)]
        public int? referredbyid;
        [Field("assignedto"), SqlType("varchar", 20)]
        public String assignedto;
        [Field("contactsalesrep"), SqlType("varchar", 20)]
        public String contactsalesrep;
        /// <summary>
        /// The leading underscore is needed because private is a C# keyword. The Field attribute
        /// still maps it to the column named private. The value is passed on to processAutoEvent.
        /// </summary>
        [Field("private"), SqlType("varchar", 1)]
        public String _private;
        [Field("privateviewsummary"), SqlType("varchar", 1)]
        public String privateviewsummary;
        /// <summary>
        /// The four event date columns are plain nullable values. Nothing in this class reads or
        /// writes them.
        /// </summary>
        [Field("event01date"), SqlType("datetime", -1)]
        public DateTime? event01date;
        [Field("event02date"), SqlType("datetime", -1)]
        public DateTime? event02date;
        [Field("event03date"), SqlType("datetime", -1)]
        public DateTime? event03date;
        [Field("event04date"), SqlType("datetime", -1)]
        public DateTime? event04date;
        [Field("user01"), SqlType("varchar", 254)]
        public string user01;
        [Field("user02"), SqlType("varchar", 254)]
        public String user02;
        [Field("user03"), SqlType("varchar", 254)]
        public String user03;
        [Field("user04"), SqlType("varchar", 254)]
        public string user04;
        [Field("user05"), SqlType("varchar", 254)]
        public String user05;
        [Field("user06"), SqlType("varchar", 254)]
        public String user06;
        [Field("user07"), SqlType("float", -1)]
        public double? user07;
        [Field("user08"), SqlType("datetime", -1)]
        public DateTime? user08;
        [Field("user09"), SqlType("float", -1)]
        public double? user09;
        [Field("user10"), SqlType("varchar", 254)]
        public String user10;
        [Field("user11"), SqlType("varchar", 254)]
        public String user11;
        [Field("user12"), SqlType("varchar", 254)]
        public String user12;
        [Field("user13"), SqlType("varchar", 254)]
        public String user13;
        [Field("user14"), SqlType("varchar", 254)]
        public String user14;
        [Field("user15"), SqlType("datetime", -1)]
        public DateTime? user15;
        [Field("user16"), SqlType("varchar", 1)]
        public String user16;
        [Field("user17"), SqlType("datetime", -1)]
        public DateTime? user17;
        [Field("user18"), SqlType("varchar", 1)]
        public String user18;
        /// <summary>
        /// This money column, user20 and the inv money columns are held as double? and rounded to
        /// two decimals by roundRealNumbers, which also turns null into 0.
        /// </summary>
        [Field("user19"), SqlType("money", -1)]
        public double? user19;
        [Field("user20"), SqlType("money", -1)]
        public double? user20;
        [Field("invbilltoassociateid"), SqlType("int", -1)]
        public int? invbilltoassociateid;
        [Field("invshiptoassociateid"), SqlType("int", -1)]
        public int? invshiptoassociateid;
        [Field("invterm"), SqlType("varchar", 20)]
        public String invterm;
        [Field("invcreditlimit"), SqlType("money", -1)]
        public double? invcreditlimit;
        [Field("invdiscountrate"), SqlType("float", -1)]
        public double? invdiscountrate;
        [Field("invtaxrate"), SqlType("float", -1)]
        public double? invtaxrate;
        [Field("vatcode"), SqlType("varchar", 100)]
        public string vatcode;
        [Field("invformid"), SqlType("int", -1)]
        public int? invformid;
        [Field("invytdpaid"), SqlType("money", -1)]
        public double? invytdpaid;
        [Field("invytdbilled"), SqlType("money", -1)]
        public double? invytdbilled;
        [Field("invhtdpaid"), SqlType("money", -1)]
        public double? invhtdpaid;
        [Field("invhtdbilled"), SqlType("money", -1)]
        public double? invhtdbilled;
        [Field("invbalancedue"), SqlType("money", -1)]
        public double? invbalancedue;
        [Field("invlastinvoiceadded"), SqlType("int", -1)]
        public int? invlastinvoiceadded;
        [Field("invlastpaymentadded"), SqlType("int", -1)]
        public int? invlastpaymentadded;
        [Field("invlastdetailadded"), SqlType("int", -1)]
        public int? invlastdetailadded;
        [Field("portalaccessallowed"), SqlType("varchar", 1)]
        public String portalaccessallowed;
        [Field("portalloginusername"), SqlType("varchar", 100)]
        public String portalloginusername;
        [Field("portalloginpassword"), SqlType("varchar", 20)]
        public String portalloginpassword;
        [Field("qbi_listid"), SqlType("varchar", 36)]
        public String qbi_listid;
        [Field("qbi_importby"), SqlType("varchar", 20)]
        public String qbi_importby;
        [Field("qbi_importon"), SqlType("datetime", -1)]
        public DateTime? qbi_importon;
        [Field("qbi_exportby"), SqlType("varchar", 20)]
        public String qbi_exportby;
        [Field("qbi_exporton"), SqlType("datetime", -1)]
        public DateTime? qbi_exporton;
        [Field("qbi_match"), SqlType("varchar", 254)]
        public string qbi_match;
        [Field("specialinstructions"), SqlType("varchar", 254)]
        public String specialinstructions;
        [Field("syncaction"), SqlType("varchar", 20)]
        public String syncaction;
        [Field("tsheetsid"), SqlType("int", -1)]
        public int? tsheetsid;
        [Field("tsheetslastexportedon"), SqlType("datetime", -1)]
        public DateTime? tsheetslastexportedon;
        [Field("tsheetslastexportedby"), SqlType("varchar", 20)]
        public string tsheetslastexportedby;
        /// <summary>
        /// The underscore avoids the C# keyword long; the column name itself is long.
        /// </summary>
        [Field("long"), SqlType("float", -1)]
        public double? _long;
        [Field("lat"), SqlType("float", -1)]
        public double? lat;
        [Field("latitude"), SqlType("float", -1)]
        public double? latitude;
        [Field("longitude"), SqlType("float", -1)]
        public double? longitude;
        [Field("geocodestatusid"), SqlType("int", -1)]
        public int? geocodestatusid;
        /// <summary>
        /// The four audit fields are filled from the current user and DateTime.Now in computeAdd,
        /// and the updated pair again in computeEdit.
        /// </summary>
        [Field("addedby"), SqlType("varchar", 20)]
        public string addedby;
        [Field("addedon"), SqlType("datetime", -1)]
        public DateTime? addedon;
        [Field("updatedby"), SqlType("varchar", 20)]
        public String updatedby;
        [Field("updatedon"), SqlType("datetime", -1)]
        public DateTime? updatedon;
        [Field("blankplaceholder"), SqlType("varchar", 1)]
        public String blankplaceholder;
        [Field("irpcan"), SqlType("int", -1)]
        public int? irpcan;
        [Field("classcode"), SqlType("varchar", 159)]
        public String classcode;

        //Validate to match all of Quickbooks's max sizes for these fields.
        public void checkQuickbooksCompatibility()
        {
            // Each check treats null as length 0 and throws on the first field over its limit, so
            // a caller sees only one error per call. Later fields are not examined until the
            // earlier ones pass.
            if ((displayname?.Length ?? 0) > 41)
                throw new ValidationException("displayname", "Display name field is too long for QuickBooks (max length of 41).");

            if ((prefix?.Length ?? 0) > 15)
                throw new ValidationException("prefix", "Prefix field is too long for QuickBooks (max length of 15).");

            if ((firstname?.Length ?? 0) > 25)
                throw new ValidationException("firstname", "First name field is too long for QuickBooks (max length of 25).");

            if ((middlename?.Length ?? 0) > 5)
                throw new ValidationException("middlename", "Middle name field is too long for QuickBooks (max length of 5).");

            if ((lastname?.Length ?? 0) > 25)
                throw new ValidationException("lastname", "Last name field is too long for QuickBooks (max length of 25).");

            if ((suffix?.Length ?? 0) > 10)
                throw new ValidationException("suffix", "Suffix field is too long for QuickBooks (max length of 10).");

            if ((fullname?.Length ?? 0) > 41)
                throw new ValidationException("fullname", "Full name field is too long for QuickBooks (max length of 41).");

            if ((companyname?.Length ?? 0) > 41)
                throw new ValidationException("companyname", "Company name field is too long for QuickBooks (max length of 41).");

            if ((addressline1?.Length ?? 0) > 41)
                throw new ValidationException("addressline1", "Address line 1 field is too long for QuickBooks (max length of 41).");

            if ((addressline2?.Length ?? 0) > 41)
                throw new ValidationException("addressline2", "Address line 2 field is too long for QuickBooks (max length of 41).");

            if ((city?.Length ?? 0) > 11)
                throw new ValidationException("city", "City field is too long for QuickBooks (max length of 11).");

            if ((state?.Length ?? 0) > 21)
                throw new ValidationException("state", "State field is too long for QuickBooks (max length of 21).");

            if ((zipcode?.Length ?? 0) > 13)
                throw new ValidationException("zipcode", "Zip code field is too long for QuickBooks (max length of 13).");

            if ((country?.Length ?? 0) > 11)
                throw new ValidationException("country", "Country field is too long for QuickBooks (max length of 11).");

            if ((email?.Length ?? 0) > 99)
                throw new ValidationException("email", "Email field is too long for QuickBooks (max length of 99).");

            if ((notes?.Length ?? 0) > 4095)
                throw new ValidationException("notes", "Notes field is too long for QuickBooks (max length of 4096).");

            //Phones
            if ((phonework?.Length ?? 0) + (phoneworkext?.Length ?? 0) > 21)
                throw new ValidationException("phonework", "The length of the work phone + extenstion is too high to fit into QuickBooks. The maximum length for this field in QuickBooks is 21.");
            // The phone checks add the number and extension lengths together, because both must
            // fit one target field. For example, a 14-character work number with an 8-character
            // extension totals 22, which is over 21 and throws. Only the work, fax and home phones
            // are checked.
            if ((phonefax?.Length ?? 0) + (phonefaxext?.Length ?? 0) > 21)
                throw new ValidationException("phonefax", "The length of the fax + extension is too high to fit into QuickBooks. The maximum length for this field in QuickBooks is 21.");
            if ((phonehome?.Length ?? 0) + (phonehomeext?.Length ?? 0) > 21)
                throw new ValidationException("phonehome", "The length of the home phone + extension is too high to fit into QuickBooks. The maximum length for this field in QuickBooks is 21.");
        }
        //Checks 3 main fields for duplicates.
        private void checkForDuplicates(string firstName, string lastName, string companyName)
        {
            // When all three names are null the method returns without querying. Empty strings are
            // not null, so they still take part in the filter.
            if (firstName == null && lastName == null && companyName == null)
                return;

            // The user's values never enter the SQL text. Only parameter names are appended, and
            // the values travel in param, whose keys omit the @ prefix.
            string query = "SELECT * FROM Results_Contacts WHERE (";
            var param = new Dictionary<string, object>();

            //The ordering of this is important. The query answers you the question of "Hey, this first or last name or company name is already taken. Which one?"
            if (firstName != null)
            {
                query += " FirstName = @_firstname";
                param.Add("_firstname", firstName);
            }

            if (lastName != null)
            {
                // AND is added only if a first name was appended before it. With both names given,
                // the bracket holds "FirstName = @_firstname AND LastName = @_lastname".
                query += (firstName != null ? " AND" : "") + " LastName = @_lastname";
                param.Add("_lastname", lastName);
            }

            if (companyName != null)
            {
                // The OR is appended with no grouping, so SQL precedence reads the filter as
                // (FirstName AND LastName) OR CompanyName. With only a company name the bracketed clause is
                // just "CompanyName = @_companyname".
                query += (firstName != null || lastName != null ? " OR" : "") + " CompanyName = @_companyname";
                param.Add("_companyname", companyName);
            }

            // The bracket is closed before the id filter so that the exclusion applies to the
            // whole name condition. On an add, contactid is null, so every existing row is a
            // candidate.
            query += ")";
            if (contactid.HasValue)
            {
                query += " AND contactid <> @_contactid";
                param.Add("_contactid", contactid.Value);
            }

            var results = DatabaseHelper.Read(query, param, true);

            if (results.Count > 0)
            {
                // Only the first returned row is examined, even if several rows match.
                var r = results[0];

                // Missing columns fall back to 0 or "". The id is later read with .Value for the
                // message.
                int? _id = r.get("contactid", 0) as int?;
                string _cn = r.get("companyname", "") as string;
                string _fn = r.get("firstname", "") as string;
                string _ln = r.get("lastname", "") as string;

                // The C# fields are compared in a fixed order: company name, then first name, then
                // last name. The first exact match decides which field is reported. If a row was
                // returned but none of the three equals the value passed in, the method ends
                // without an error.
                if (_cn == companyName)
                    throw new ValidationException("companyname", string.Format("This record may be a duplicate of record {0} with company name {1}.", _id.Value, _cn));
                else if (_fn == firstName)
                    throw new ValidationException("firstname", string.Format("This record may be a duplicate of record {0} with first name {1}.", _id.Value, _fn));
                else if (_ln == lastName)
                    throw new ValidationException("lastname", string.Format("This record may be a duplicate of record {0} with last name {1}.", _id.Value, _ln));
            }
        }

        public string getCityStateZip(string city, string state, string zip)
        {
            // Each part is added only when it is non-blank. For example, "Austin", "TX", "78701"
            // gives "Austin, TX 78701". A city alone gives "Austin, " with the separator kept, and
            // all blanks give "".
            string res = "";
            if (!string.IsNullOrWhiteSpace(city))
                res += city + ", ";
            if (!string.IsNullOrWhiteSpace(state))
                res += state + " ";
            if (!string.IsNullOrWhiteSpace(zip))
                res += zip;
            return res;
        }

        public string getAllPhoneNumbers(string work, string workExt, string home, string homeExt, string fax, string faxExt, string mobile, string mobileExt, string pager, string pagerExt)
        {
            // Each non-blank number adds a labelled "; "-terminated entry. Its extension is shown
            // in brackets only when the number itself is non-blank. The other phone is not part of
            // this list.
            string res = "";
            if (!string.IsNullOrWhiteSpace(work))
                res += "Work: " + work + (!string.IsNullOrWhiteSpace(workExt) ? " (" + workExt + ")" : "") + "; ";
            if (!string.IsNullOrWhiteSpace(home))
                res += "Home: " + home + (!string.IsNullOrWhiteSpace(homeExt) ? " (" + homeExt + ")" : "") + "; ";
            if (!string.IsNullOrWhiteSpace(fax))
                res += "Fax: " + fax + (!string.IsNullOrWhiteSpace(faxExt) ? " (" + faxExt + ")" : "") + "; ";
            if (!string.IsNullOrWhiteSpace(mobile))
                res += "Cell: " + mobile + (!string.IsNullOrWhiteSpace(mobileExt) ? " (" + mobileExt + ")" : "") + "; ";
            if (!string.IsNullOrWhiteSpace(pager))
                res += "Pager: " + pager + (!string.IsNullOrWhiteSpace(pagerExt) ? " (" + pagerExt + ")" : "") + "; ";

            // This step drops the final "; ". The guard is needed because Substring with a length
            // of -2 on an empty result would throw. For example, work "555-1000" with extension
            // "12" plus mobile "555-2000" becomes "Work: 555-1000 (12); Cell: 555-2000".
            if (!string.IsNullOrWhiteSpace(res))
                res = res.Substring(0, res.Length - 2);

            return res;
        }

        /// <summary>
        /// Builds a fixed-length phonetic code. It keeps the first letter of the trimmed,
        /// upper-cased value, then appends a digit for each coded consonant, and skips a digit
        /// equal to the code's current last character. compute only calls it with non-blank text.
        /// </summary>
        public string Soundex(String value)
        {
            int j = 0;
            int i = 0;
            int l = 0;
            string ch = null;
            string returnCode = null;

            if (Microsoft.VisualBasic.Strings.Len(Microsoft.VisualBasic.Strings.Trim(value)) == 0)
                Microsoft.VisualBasic.Strings.Space(i);

            // i is the fixed length of the returned code. It caps the loop below and sets the
            // padding width.
            i = 10;
            value = Microsoft.VisualBasic.Strings.UCase(Microsoft.VisualBasic.Strings.Trim(value));
            j = Microsoft.VisualBasic.Strings.Len(value);
            // Strings.Left, Mid and Right are the Visual Basic string helpers. Mid is 1-based, so
            // the loop below starts at 2 to skip the kept first letter.
            returnCode = Microsoft.VisualBasic.Strings.Left(value, 1);

            // For values except the first, convert consonants to
            // their numeric equivalent.
            for (l = 2; l <= j && Microsoft.VisualBasic.Strings.Len(returnCode) < i; l++)
            {
                // Any character not listed in a case, such as digits, spaces or other symbols,
                // falls through the switch and adds nothing.
                ch = Microsoft.VisualBasic.Strings.Mid(value, l, 1);
                switch (ch)
                {
                    case "A":
                    case "E":
                    case "H":
                    case "I":
                    case "O":
                    case "U":
                    case "W":
                    case "Y":
                    case ",":
                    case ".":
                    case ";":
                    case "-":  // Ignore vowels and certain punctuation
                        break;

                    case "B":
                    case "F":
                    case "P":
                    case "V":
                        // Because vowels add nothing, the repeat check compares with the last
                        // digit actually written. For example, "ROBERT" becomes R, then B gives 1,
                        // R gives 6 and T gives 3, so the code so far is "R163".
                        returnCode += Microsoft.VisualBasic.Strings.Right(returnCode, 1) != "1" ? "1" : "";  // Last character is not '1'.
                        break;

                    case "C":
                    case "G":
                    case "J":
                    case "K":
                    case "Q":
                    case "S":
                    case "X":
                    case "Z":
                        returnCode += Microsoft.VisualBasic.Strings.Right(returnCode, 1) != "2" ? "2" : "";
                        break;

                    case "D":
                    case "T":
                        returnCode += Microsoft.VisualBasic.Strings.Right(returnCode, 1) != "3" ? "3" : "";
                        break;

                    case "L":
                        returnCode += Microsoft.VisualBasic.Strings.Right(returnCode, 1) != "4" ? "4" : "";
                        break;

                    case "M":
                    case "N":
                        returnCode += Microsoft.VisualBasic.Strings.Right(returnCode, 1) != "5" ? "5" : "";
                        break;

                    case "R":
                        returnCode += Microsoft.VisualBasic.Strings.Right(returnCode, 1) != "6" ? "6" : "";
                        break;
                }
            }

            // The code is padded with spaces and cut to i characters. For example, "R163" becomes
            // "R163" followed by six spaces, and a code that reached ten characters is returned
            // unchanged.
            return Microsoft.VisualBasic.Strings.Left(returnCode + Microsoft.VisualBasic.Strings.Space(i), i);
        }

        private void roundRealNumbers()
        {
            // Null values become 0, so after a save these money columns are never null. Math.Round
            // with two digits uses the default midpoint-to-even rule, so 12.3456 gives 12.35.
            user19 = Math.Round(user19 ?? 0, 2);
            user20 = Math.Round(user20 ?? 0, 2);
            invytdbilled = Math.Round(invytdbilled ?? 0, 2);
            invhtdbilled = Math.Round(invhtdbilled ?? 0, 2);
            invytdpaid = Math.Round(invytdpaid ?? 0, 2);
            invhtdpaid = Math.Round(invhtdpaid ?? 0, 2);
            invbalancedue = Math.Round(invbalancedue ?? 0, 2);
            invcreditlimit = Math.Round(invcreditlimit ?? 0, 2);
        }

        /// <summary>
        /// Fills every derived column from the current field values. It runs before validate, so
        /// validation and the duplicate lookup see the recomputed values.
        /// </summary>
        private void compute()
        {
            // autogenerate salutation
            // replicates the javascript models.contact.methods.salutation function
            if (empty(firstname) && empty(lastname))
                salutation = "Sir/Madam";
            else if (!empty(prefix))
                salutation = prefix + " " + firstname + " " + lastname;

            // These two columns are always reassigned, even to "" when every input is blank.
            citystatezip = getCityStateZip(city, state, zipcode);
            allphonenumbers = getAllPhoneNumbers(phonework, phoneworkext, phonehome, phonehomeext, phonefax, phonefaxext, phonemobile, phonemobileext, phonepager, phonepagerext);

            // The salutation rule sets "Sir/Madam" only when both first and last names are empty.
            // With a prefix, for example "Dr" with "Ann" and "Lee", it gives "Dr Ann Lee", and a
            // null part joins as empty text. Otherwise an existing salutation is kept as it is.
            roundRealNumbers();

            // Compute soundex values
            if (!string.IsNullOrWhiteSpace(firstname))
                soundexfirstname = Soundex(firstname);
            // Each soundex column is refreshed independently, so changing only the last name
            // leaves the stored first-name code in place.
            if (!string.IsNullOrWhiteSpace(lastname))
                soundexlastname = Soundex(lastname);
            if (!string.IsNullOrWhiteSpace(companyname))
                soundexcompanyname = Soundex(companyname);
        }

        /// <summary>
        /// Called before validation when request.action = add
        /// </summary>
        public override void computeAdd()
        {
            // compute runs before the audit stamps. The as cast yields null if user is not a
            // ResultsUser, and reading userName would then throw. The two DateTime.Now calls are
            // separate reads of the clock.
            compute();

            addedby = (user as ResultsUser).userName;
            addedon = DateTime.Now;
            updatedby = (user as ResultsUser).userName;
            updatedon = DateTime.Now;
        }

        public override void computeAfterAdd()
        {
            // Runs after the insert. checkAutoEvents reads contactid.Value, so the id must be set
            // by then or an InvalidOperationException is thrown.
            checkAutoEvents();
        }

        /// <summary>
        /// Called before validation when request.action = edit
        /// </summary>
        public override void computeEdit()
        {
            // The event check runs only when this edit request actually submitted the contacttype
            // column. This means edits that leave the type untouched do not retrigger its event.
            compute();

            //Happens in Edit.aspx on the legacy
            if (request.values.ContainsKey(request.table.columns["contacttype"]))
                checkAutoEvents();

            // On an edit only the updated pair is stamped. The added pair keeps its stored values.
            updatedby = (user as ResultsUser).userName;
            updatedon = DateTime.Now;
        }

        private void checkAutoEvents()
        {

            // The lookup matches the contact type code through a parameter. With a null
            // contacttype the parameter value is null.
            string query = "SELECT eventid from lookup_contacttypes WHERE Code = @ctype";
            var param = new Dictionary<string, object>();
            param["ctype"] = contacttype;
            var results = DatabaseHelper.Read(query, param, false);

            // Every matching lookup row is processed. When several rows carry events, each one is
            // triggered, and the user message ends up naming the last one.
            foreach (var row in results)
            {
                // The null test must come first because the boxed value is then unboxed with an
                // int cast, which requires the stored value to be an int.
                if (row["eventid"] != null && (int)row["eventid"] != 0)
                {
                    Extensions.processAutoEvent((int)row["eventid"], contactid.Value, notes, 0, 0, "", _private, user);
                    request.userMessage = string.Format("The \"{0}\" Process has been triggered!", Extensions.GetResultsEventName((int)row["eventid"]));
                    request.userCode = 1;
                }

            }
        }
        /// <summary>
        /// Validates the record before it is saved.
        /// </summary>
        public override void validate()
        {
            // Checks run in order and the first failure throws, so the display name requirement is
            // reported before any configuration-driven check.
            if (string.IsNullOrWhiteSpace(displayname))
                throw new ValidationException("displayname", "The display name must be set before a record can be saved.");

            //Catch people trying to make both of these values empty. Everything else is optional in this table.
            if (string.IsNullOrWhiteSpace(companyname) && string.IsNullOrWhiteSpace(displayname))
                throw new ValidationException("fullname", "You cannot have both Full Name and Company Name empty when saving a record.");

            // check you have a contactsource
            if ((user as ResultsUser)["CFG_SourceReq"].Equals("Y") && string.IsNullOrWhiteSpace(contactsource))
                throw new ValidationException("contactsource", "ContactSource is required because of a configuration setting in your system.");


            //Validate for quickbooks compatibility
            if ((user as ResultsUser)["CFG_LimitFieldContentsToQuickBooksMaxSize"].Equals("Y"))
                checkQuickbooksCompatibility();


            // check you have a contactsource
            if ((user as ResultsUser)["CFG_SourceReq"].Equals("Y") && string.IsNullOrWhiteSpace(contactsource))
                throw new ValidationException("contactsource", "ContactSource is required because of a configuration setting in your system.");

            // check you have a territory
            if ((user as ResultsUser)["CFG_TerritoryReq"].Equals("Y") && string.IsNullOrWhiteSpace(territory))
                throw new ValidationException("territory", "Territory is required because of a configuration setting in your system.");

            // The duplicate lookup comes last, so the database query runs only after every other
            // check has passed. The configuration values are compared to "Y" exactly.
            if ((user as ResultsUser)["CFG_CheckForDuplicateContacts"].Equals("Y"))
                checkForDuplicates(firstname, lastname, companyname);
        }

        /// <summary>
        /// Both constructors only forward their argument to the RelationalMapping base, which does
        /// the loading.
        /// </summary>
        public results_contacts(QueryParams q) : base(q) { }
        public results_contacts(Dictionary<string, object> q) : base(q) { }
    }
}
