/*
 * Maps the "swletters" table. It has a NotNull primary key, letterid, plus name, file, date, flag
 * and owner columns, and a text body column. The overrides are empty, so no values are derived or
 * checked here.
 */
using System;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic {
    [MappingClass ("swletters"), Revision ("1.0.0.0")]
    public class swletters : RelationalMapping {
        /// <summary>
        /// The only column marked NotNull and PrimaryKey.
        /// </summary>
        [Field ("letterid"), SqlType ("int", -1), NotNull, PrimaryKey]
        public int? letterid;
        [Field ("tab_linkid"), SqlType ("int", -1)]
        public int? tab_linkid;
        [Field ("lettername"), SqlType ("varchar", 254)]
        public string lettername;
        [Field ("letterfilename"), SqlType ("varchar", 254)]
        public string letterfilename;
        [Field ("createddate"), SqlType ("datetime", -1)]
        public DateTime? createddate;
        [Field ("lastmodifieddate"), SqlType ("datetime", -1)]
        public DateTime? lastmodifieddate;
        /// <summary>
        /// The bit column maps to bool?, so it can hold NULL as well as true or false.
        /// </summary>
        [Field ("template"), SqlType ("bit", -1)]
        public bool? template;
        [Field ("dpscode"), SqlType ("varchar", 20)]
        public string dpscode;
        [Field ("sysrow"), SqlType ("varchar", 50)]
        public string sysrow;
        /// <summary>
        /// private is a C# keyword, so the field is named _private while the Field attribute keeps
        /// the column name "private".
        /// </summary>
        [Field ("private"), SqlType ("bit", -1)]
        public bool? _private;
        [Field ("owner"), SqlType ("varchar", 50)]
        public string owner;
        /// <summary>
        /// A text column given the length Int32.MaxValue.
        /// </summary>
        [Field ("document"), SqlType ("text", Int32.MaxValue)]
        public string document;

        public override void computeAdd () {

        }

        public override void computeEdit () {

        }

        public override void validate () {

        }

        public swletters(QueryParams q) : base(q) {

        }
    }
}
