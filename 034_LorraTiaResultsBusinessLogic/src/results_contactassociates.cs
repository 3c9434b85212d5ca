/*
 * Maps an associate row and fills its derived columns before each save. compute() uses the entered
 * fields to build the salutation, the citystatezip and allphonenumbers strings, and soundex codes
 * for the first, last and company names. The public builder methods it calls take their inputs as
 * arguments. computeAdd and computeEdit call compute() and then stamp the audit columns with the
 * current user's name and the local time. validate requires a display name; when the matching
 * per-user settings are Y, it also applies external length limits and runs a database query for
 * possible duplicate contacts, and each failed check throws ValidationException naming the field.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;

using LorraTia.Results.Framework;
using Microsoft.VisualBasic;
using Newtonsoft.Json;

namespace LorraTia.Results.BusinessLogic
{
    /// <summary>
    /// citystatezip and allphonenumbers are rewritten on every add and edit; salutation and the
    /// soundex columns change only under the conditions in compute().
    /// </summary>
    [MappingClass("results_contactassociates", "associates")]
    [Revision("1.0.0.0")]
    public class results_contactassociates : RelationalMapping
    {
        [Field("associateid"), SqlType("int", -1), NotNull, PrimaryKey]
        public int? associateid = null;

        [Field("contactid"), SqlType("int", -1)]
        public int? contactid = null;

        [Field("associatetype"), SqlType("varchar", 35)]
        public string associatetype = null;

        [Field("prefix"), SqlType("varchar", 10)]
        public string prefix = null;

        [Field("firstname"), SqlType("varchar", 30)]
        public string firstname = null;

        [Field("middlename"), SqlType("varchar", 30)]
        public string middlename = null;

        [Field("lastname"), SqlType("varchar", 30)]
        public string lastname = null;

        [Field("suffix"), SqlType("varchar", 10)]
        public string suffix = null;

        [Field("salutation"), SqlType("varchar", 60)]
        public string salutation = null;

        [Field("displayname"), SqlType("varchar", 140)]
        public string displayname = null;

        [Field("fullname"), SqlType("varchar", 100)]
        public string fullname = null;

        [Field("jobtitle"), SqlType("varchar", 100)]
        public string jobtitle = null;

        [Field("companyname"), SqlType("varchar", 100)]
        public string companyname = null;

        [Field("addressline1"), SqlType("varchar", 50)]
        public string addressline1 = null;

        [Field("addressline2"), SqlType("varchar", 50)]
        public string addressline2 = null;

        [Field("addressline3"), SqlType("varchar", 50)]
        public string addressline3 = null;

        [Field("city"), SqlType("varchar", 50)]
        public string city = null;

        [Field("state"), SqlType("varchar", 2)]
        public string state = null;

        [Field("zipcode"), SqlType("varchar", 10)]
        public string zipcode = null;

        [Field("citystatezip"), SqlType("varchar", 65)]
        public string citystatezip = null;

        [Field("country"), SqlType("varchar", 35)]
        public string country = null;

        [Field("phonework"), SqlType("varchar", 21)]
        public string phonework = null;

        [Field("phoneworkext"), SqlType("varchar", 10)]
        public string phoneworkext = null;

        [Field("phonehome"), SqlType("varchar", 21)]
        public string phonehome = null;

        [Field("phonehomeext"), SqlType("varchar", 10)]
        public string phonehomeext = null;

        [Field("phonefax"), SqlType("varchar", 21)]
        public string phonefax = null;

        [Field("phonefaxext"), SqlType("varchar", 10)]
        public string phonefaxext = null;

        [Field("phonemobile"), SqlType("varchar", 21)]
        public string phonemobile = null;

        [Field("phonemobileext"), SqlType("varchar", 10)]
        public string phonemobileext = null;

        [Field("phonepager"), SqlType("varchar", 21)]
        public string phonepager = null;

        [Field("phonepagerext"), SqlType("varchar", 10)]
        public string phonepagerext = null;

        [Field("phoneother"), SqlType("varchar", 21)]
        public string phoneother = null;

        [Field("phoneotherext"), SqlType("varchar", 10)]
        public string phoneotherext = null;

        [Field("allphonenumbers"), SqlType("varchar", 200)]
        public string allphonenumbers = null;

        [Field("email"), SqlType("varchar", 100)]
        public string email = null;

        [Field("email2"), SqlType("varchar", 100)]
        public string email2 = null;

        [Field("imaddress"), SqlType("varchar", 100)]
        public string imaddress = null;

        [Field("website"), SqlType("varchar", 254)]
        public string website = null;

        [Field("mailingcode"), SqlType("varchar", 20)]
        public string mailingcode = null;

        [Field("remarks"), SqlType("varchar", 254)]
        public string remarks = null;

        [Field("notes"), SqlType("varchar", -1)]
        public string notes = null;

        [Field("soundexfirstname"), SqlType("varchar", 10)]
        public string soundexfirstname = null;

        [Field("soundexlastname"), SqlType("varchar", 10)]
        public string soundexlastname = null;

        [Field("soundexcompanyname"), SqlType("varchar", 10)]
        public string soundexcompanyname = null;

        [Field("qbi_listid"), SqlType("varchar", 36)]
        public string qbi_listid = null;

        [Field("qbi_importby"), SqlType("varchar", 20)]
        public string qbi_importby = null;

        [Field("qbi_importon"), SqlType("datetime", -1)]
        public DateTime? qbi_importon = null;

        [Field("qbi_exportby"), SqlType("varchar", 20)]
        public string qbi_exportby = null;

        [Field("qbi_exporton"), SqlType("datetime", -1)]
        public DateTime? qbi_exporton = null;

        [Field("qbi_match"), SqlType("varchar", 254)]
        public string qbi_match = null;

        [Field("syncaction"), SqlType("varchar", 20)]
        public string syncaction = null;

        [Field("latitude"), SqlType("float", -1)]
        public double? latitude = null;

        [Field("longitude"), SqlType("float", -1)]
        public double? longitude = null;

        [Field("geocodestatusid"), SqlType("int", -1)]
        public int? geocodestatusid = null;

        [Field("addedby"), SqlType("varchar", 20)]
        public string addedby = null;

        [Field("addedon"), SqlType("datetime", -1)]
        public DateTime? addedon = null;

        [Field("updatedby"), SqlType("varchar", 20)]
        public string updatedby = null;

        [Field("updatedon"), SqlType("datetime", -1)]
        public DateTime? updatedon = null;

        /// <summary>
        /// Verifies this record against the limits of the QuickBooks product. An error is thrown if setting 
        /// the fields according to their current limits would be incompatible with QuickBooks.
        /// </summary>
        public void checkQuickbooksCompatibility()
        {
            // Each ?. check lets a null field pass, because comparing a null int? with > is false,
            // and an empty string has length 0. The checks run in order and stop at the first
            // field over its limit, so one call reports at most one error.
            if (displayname?.Length > 41)
                throw new ValidationException("displayname", "Display name field is too long for QuickBooks (max length of 41).", null);
            if (prefix?.Length > 15)
                throw new ValidationException("prefix", "Prefix field is too long for QuickBooks (max length of 15).", null);
            if (firstname?.Length > 25)
                throw new ValidationException("firstname", "First name field is too long for QuickBooks (max length of 25).", null);
            if (middlename?.Length > 5)
                throw new ValidationException("middlename", "Middle name field is too long for QuickBooks (max length of 5).", null);
            if (lastname?.Length > 25)
                throw new ValidationException("lastname", "Last name field is too long for QuickBooks (max length of 25).", null);
            if (suffix?.Length > 10)
                throw new ValidationException("suffix", "Suffix field is too long for QuickBooks (max length of 10).", null);
            if (fullname?.Length > 41)
                throw new ValidationException("fullname", "Full name field is too long for QuickBooks (max length of 41).", null);
            if (companyname?.Length > 41)
                throw new ValidationException("companyname", "Company name field is too long for QuickBooks (max length of 41).", null);
            if (addressline1?.Length > 41)
                throw new ValidationException("addressline1", "Address line 1 field is too long for QuickBooks (max length of 41).", null);
            if (addressline2?.Length > 41)
                throw new ValidationException("addressline2", "Address line 2 field is too long for QuickBooks (max length of 41).", null);
            if (city?.Length > 11)
                throw new ValidationException("city", "City field is too long for QuickBooks (max length of 11).", null);
            if (state?.Length > 21)
                throw new ValidationException("state", "State field is too long for QuickBooks (max length of 21).", null);
            if (zipcode?.Length > 13)
                throw new ValidationException("zipcode", "Zip code field is too long for QuickBooks (max length of 13).", null);
            if (country?.Length > 11)
                throw new ValidationException("country", "Country field is too long for QuickBooks (max length of 11).", null);
            if (email?.Length > 99)
                throw new ValidationException("email", "Email field is too long for QuickBooks (max length of 99).", null);
            if (notes?.Length > 4095)
                throw new ValidationException("notes", "Notes field is too long for QuickBooks (max length of 4096).", null);
            // For these phone pairs the limit applies to the summed lengths, with a missing part
            // counting as 0. For example, a 14-character number with an 8-character extension
            // totals 22 and fails. The mobile, pager and other phones are not checked.
            if ((phonework?.Length ?? 0) + (phoneworkext?.Length ?? 0) > 21)
                throw new ValidationException("phonework", "The length of the work phone + extenstion is too high to fit into QuickBooks. The maximum length for this field in QuickBooks is 21.", null);
            if ((phonefax?.Length ?? 0) + (phonefaxext?.Length ?? 0) > 21)
                throw new ValidationException("phonefax", "The length of the fax + extension is too high to fit into QuickBooks. The maximum length for this field in QuickBooks is 21.", null);
            if ((phonehome?.Length ?? 0) + (phonehomeext?.Length ?? 0) > 21)
                throw new ValidationException("phonehome", "The length of the home phone + extension is too high to fit into QuickBooks. The maximum length for this field in QuickBooks is 21.", null);

        }

        /// <summary>
        /// Searches for existing records that might be a duplicate if the record were to be saved. Any number of values
        /// can be set to null to signify that they are not to be checked. First and last name are combined with AND,
        /// company name with OR, so a match on the names or on the company name returns a possible duplicate.
        /// </summary>
        /// <param name="firstName">The first name of the contact.</param>
        /// <param name="lastName">The last name of the contact.</param>
        /// <param name="companyName">The company name of the contact.</param>
        private void checkForDuplicates(String firstName, String lastName, String companyName)
        {
            // Conditionally build our query, based on what parameters were passed in.
            if(firstName == null && lastName == null && companyName == null)
            {
                // With all three values null the WHERE clause would be empty, so the method
                // returns before building a query.
                return;
            }
            // Clauses are appended in the fixed order first name, last name, company name, and
            // each value is passed as a named parameter rather than placed in the SQL text.
            string sql = "SELECT * FROM Results_Contacts WHERE";
            Dictionary<string, object> queryParams = new Dictionary<string, object>();
            if(firstName != null)
            {
                sql += " FirstName = @_firstname";
                queryParams.Add("_firstname", firstName);
            }
            if(lastName != null)
            {
                // AND is added only when a first-name clause came before, so a last name alone
                // gives "WHERE LastName = @_lastname".
                sql += (firstName != null ? " AND" : "") + " LastName = @_lastname";
                queryParams.Add("_lastname", lastName);
            }
            if (companyName != null)
            {
                // SQL evaluates AND before OR, so with all three values the condition reads
                // (FirstName AND LastName) OR CompanyName: a row matches when both names match or
                // when the company matches. With only a company name, no connector is added.
                sql += (firstName != null || lastName != null ? " OR" : "") + " CompanyName = @_companyname";
                queryParams.Add("_companyname", companyName);
            }

            // Perform our query.
            List<Dictionary<string, object>> duplicates = DatabaseHelper.Read(sql, queryParams);

            // If we got at least one duplicate, throw an error indicating this possibility.
            if (duplicates.Count > 0)
            {
                // Get any duplicate.
                Dictionary<string, object> duplicate = duplicates[0];
                // Only the first returned row is inspected, and the query has no ORDER BY, so
                // which duplicate is reported depends on the order the database returns rows in.
                int? contactid = duplicate.get("contactid", 0) as int?;
                string duplicateCompanyName = duplicate.get("companyname", "") as string;
                string duplicateFirstName = duplicate.get("firstname", "") as string;
                string duplicateLastName = duplicate.get("lastname", "") as string;

                // Now we can dig into our duplicates and use them to name which fields in our case were duplicated.
                if(duplicateCompanyName == companyName)
                {
                    // The branches try company name first, then first name, then last name, so a
                    // company match names companyname even if the names also match. These
                    // comparisons use C# string equality, which is ordinal and case-sensitive. A
                    // returned row whose values differ from the inputs only in case or spacing
                    // falls through every branch, and the method returns without an error.
                    throw new ValidationException("companyname", String.Format("This record may be a duplicate of record {0} with company name {1}.", contactid.Value, duplicateCompanyName), null);
                }
                else if(duplicateFirstName == firstName)
                {
                    // Example: inputs Ann and Lee with no company, against a row with company
                    // Acme, first name Ann and last name Lee. The company branch is skipped
                    // because Acme differs from null, and the error is raised on firstname.
                    throw new ValidationException("firstname", String.Format("This record may be a duplicate of record {0} with first name {1}.", contactid.Value, duplicateFirstName), null);
                }
                else if(duplicateLastName == lastName)
                {
                    throw new ValidationException("lastname", String.Format("This record may be a duplicate of record {0} with last name {1}.", contactid.Value, duplicateLastName), null);
                }

            }
        }

        /// <summary>
        /// Gets the citystatezip value as determined by the individual parts.
        /// </summary>
        /// <param name="city">The city.</param>
        /// <param name="state">The state.</param>
        /// <param name="zip">The zip code.</param>
        /// <returns>The combined city, state and zip code.</returns>
        public string getCityStateZip(String city, String state, String zip)
        {
            // Each part is added with its own separator only when it has non-whitespace text.
            // Springfield, IL and 62701 give "Springfield, IL 62701". Springfield and IL with no
            // zip give "Springfield, IL " with a trailing space. All three blank give an empty
            // string.
            string citystatezip = "";
            if(!String.IsNullOrWhiteSpace(city))
                citystatezip += city + ", ";
            if(!String.IsNullOrWhiteSpace(state))
                citystatezip += state + " ";
            if(!String.IsNullOrWhiteSpace(zip))
                citystatezip += zip;
            return citystatezip;
        }

        /// <summary>
        /// Gets the value of the "All Phone Numbers" field, as computed by the various phone number parts.
        /// </summary>
        /// <param name="work">The work number.</param>
        /// <param name="workExt">The work number's extension.</param>
        /// <param name="home">The home number.</param>
        /// <param name="homeExt">The home number's extension.</param>
        /// <param name="fax">The fax number.</param>
        /// <param name="faxExt">The fax number's extension.</param>
        /// <param name="mobile">The mobile/cell number.</param>
        /// <param name="mobileExt">The mobile/cell number's extension.</param>
        /// <param name="pager">The pager number.</param>
        /// <param name="pagerExt">The pager number's extension.</param>
        /// <returns>The combined phone numbers.</returns>
        public String getAllPhoneNumbers(String work, String workExt, String home, String homeExt, String fax, String faxExt, String mobile, String mobileExt, String pager, String pagerExt)
        {
            // Each non-blank number becomes "Label: number", plus " (ext)" when its extension is
            // non-blank, followed by "; ". An extension without its number is dropped. The
            // other-phone fields are not parameters, so they never appear.
            string number = "";
            if (!String.IsNullOrWhiteSpace(work))
                number += "Work: " + work + (!String.IsNullOrWhiteSpace(workExt) ? " (" + workExt + ")" : "") + "; ";
            if (!String.IsNullOrWhiteSpace(home))
                number += "Home: " + home + (!String.IsNullOrWhiteSpace(homeExt) ? " (" + homeExt + ")" : "") + "; ";
            if (!String.IsNullOrWhiteSpace(fax))
                number += "Fax: " + fax + (!String.IsNullOrWhiteSpace(faxExt) ? " (" + faxExt + ")" : "") + "; ";
            if (!String.IsNullOrWhiteSpace(mobile))
                number += "Cell: " + mobile + (!String.IsNullOrWhiteSpace(mobileExt) ? " (" + mobileExt + ")" : "") + "; ";
            if (!String.IsNullOrWhiteSpace(pager))
                number += "Pager: " + pager + (!String.IsNullOrWhiteSpace(pagerExt) ? " (" + pagerExt + ")" : "") + "; ";
            // Removes the final "; ". Example: work 555-0100 with extension 12 and mobile 555-0199
            // build "Work: 555-0100 (12); Cell: 555-0199; ", and the method returns "Work:
            // 555-0100 (12); Cell: 555-0199". With no numbers the string stays empty and is
            // returned as is.
            if (!String.IsNullOrWhiteSpace(number))
                number = number.Substring(0, number.Length - 2);
            return number;
        }

        /// <summary>
        /// Converts a word into a ten character code for vague comparison with other codes.
        /// </summary>
        /// <param name="value">The value to convert into a code.</param>
        /// <returns>The converted value.</returns>
        public String Soundex(String value)
        {
            int length = 0;
            int work = 0;
            int i = 0;
            String letter = null;
            String output = null;

            if ((Strings.Len(Strings.Trim(value)) == 0))
                Strings.Space(work);
            work = 10;
            // The input is trimmed and upper-cased, so case and surrounding blanks do not change
            // the code. The first letter is kept as a letter, not turned into a digit.
            value = Strings.UCase(Strings.Trim(value));
            length = Strings.Len(value);
            output = Strings.Left(value, 1);

            // Scanning starts at the second character, since Mid is 1-based. It stops at the end
            // of the value or once the code holds ten characters, so long names are cut short.
            for (i = 2; i <= length && Strings.Len(output) < work; i++) {
                letter = Strings.Mid(value, i, 1);

                // Characters that match no case, such as digits, spaces or apostrophes, fall out
                // of the switch and are skipped like vowels.
                switch (letter) {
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
                    case "-":
                        //ignored
                        break;
                    case "B":
                    case "F":
                    case "P":
                    case "V":
                        // A digit is appended only when the output does not already end in that
                        // same digit, so runs of same-group letters collapse. Ignored letters in
                        // between add nothing, so they do not break a run: BOBBY gives B1, not
                        // B11. The first letter is compared as a letter, so in PF the F still adds
                        // 1.
                        output += (Strings.Right(output, 1) != "1" ? "1" : "");
                        break;
                    case "C":
                    case "G":
                    case "J":
                    case "K":
                    case "Q":
                    case "S":
                    case "X":
                    case "Z":
                        output += (Strings.Right(output, 1) != "2" ? "2" : "");
                        break;
                    case "D":
                    case "T":
                        output += (Strings.Right(output, 1) != "3" ? "3" : "");
                        break;
                    case "L":
                        output += (Strings.Right(output, 1) != "4" ? "4" : "");
                        break;
                    case "M":
                    case "N":
                        output += (Strings.Right(output, 1) != "5" ? "5" : "");
                        break;
                    case "R":
                        output += (Strings.Right(output, 1) != "6" ? "6" : "");
                        break;
                }
            }
            // Pads with ten spaces and keeps the left ten characters. Example: ROBERT yields R,
            // then 1 for B, 6 for R and 3 for T, giving "R163" followed by six spaces.
            return Strings.Left(output + Strings.Space(work), work);
        }

        /// <summary>
        /// Derives the computed columns from the entered ones. It runs before the audit stamps in
        /// both computeAdd and computeEdit.
        /// </summary>
        private void compute()
        {
            // Set the salutation.
            if(empty(firstname) && empty(lastname))
            {
                // When both names are empty the salutation becomes the fixed greeting, whatever
                // the prefix. When names exist but no prefix is set, salutation is left as it was,
                // so a value already in the field is kept.
                salutation = "Sir/Madam";
            }
            else if(!empty(prefix))
            {
                // A missing name part becomes an empty string in the concatenation, so prefix Dr.
                // with only the last name Smith gives "Dr.  Smith" with two spaces.
                salutation = prefix + " " + firstname + " " + lastname;
            }

            // Create the citystatezip field.
            citystatezip = getCityStateZip(city, state, zipcode);

            // Create the all phone numbers field.
            allphonenumbers = getAllPhoneNumbers(phonework, phoneworkext, phonehome, phonehomeext, phonefax, phonefaxext, phonemobile, phonemobileext, phonepager, phonepagerext);

            // Create the soundex fields.
            if (!String.IsNullOrWhiteSpace(firstname))
                soundexfirstname = Soundex(firstname);
            // Soundex codes are refreshed only for non-blank names, so clearing a name leaves its
            // old code in place.
            if (!String.IsNullOrWhiteSpace(lastname))
                soundexlastname = Soundex(lastname);
            if (!String.IsNullOrWhiteSpace(companyname))
                soundexcompanyname = Soundex(companyname);
        }

        public override void computeAdd()
        {
            // compute() runs first so the derived columns are filled. Then user is cast to
            // ResultsUser and its userName is written to both the added and the updated columns,
            // so a new row starts with the same creator and editor.
            compute();
            addedby = (user as ResultsUser).userName;
            // DateTime.Now is read twice, so addedon and updatedon can differ slightly; both are
            // local time, not UTC.
            addedon = DateTime.Now;
            updatedby = (user as ResultsUser).userName;
            updatedon = DateTime.Now;
        }

        public override void computeEdit()
        {
            // Only the updated pair is stamped, so addedby and addedon keep whatever the fields
            // already hold.
            compute();
            updatedby = (user as ResultsUser).userName;
            updatedon = DateTime.Now;
        }

        public override void validate()
        {
            // A display name is required before any other check, so a record without one fails
            // here first.
            if(String.IsNullOrWhiteSpace(displayname))
            {
                throw new ValidationException("displayname", "The display name must be set before a record can be saved.", null);
            }
            if(String.IsNullOrWhiteSpace(companyname) && String.IsNullOrWhiteSpace(displayname))
            {
                throw new ValidationException("fullname", "You cannot have both Full Name and Company Name empty when saving a record.", null);
            }
            // Two per-user settings switch the optional checks on. Each is on only when its value
            // equals the string Y, so any other value, including lowercase y, skips it. The length
            // check runs before the duplicate query, so an over-long record fails without a
            // database read.
            if((user as ResultsUser)["CFG_LimitFieldContentsToQuickBooksMaxSize"].Equals("Y"))
            {
                checkQuickbooksCompatibility();
            }
            if ((user as ResultsUser)["CFG_CheckForDuplicateContacts"].Equals("Y"))
            {
                checkForDuplicates(firstname, lastname, companyname);
            }
        }

        /// <summary>
        /// Sets no field, so every column starts null until it is loaded or assigned.
        /// </summary>
        public results_contactassociates(QueryParams q):base(q)
        {
        }
    }
}
