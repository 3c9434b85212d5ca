/*
 * Maps the "sessionvariables" table: a mix of varchar, int, text, float and money columns, each
 * exposed as a public field. It has no primary key, no derived values and no validation of its
 * own.
 */
using System;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic {
    [MappingClass ("sessionvariables"), Revision ("1.0.0.0")]
    public class sessionvariables : RelationalMapping {
        /// <summary>
        /// Declared as varchar of length 20. The C# string itself does not enforce that length.
        /// </summary>
        [Field ("userid"), SqlType ("varchar", 20)]
        public string userid;
        [Field ("contactid"), SqlType ("int", -1)]
        public int? contactid;
        [Field ("projecttype"), SqlType ("varchar", 50)]
        public string projecttype;
        /// <summary>
        /// A text column is given the length Int32.MaxValue instead of -1.
        /// </summary>
        [Field ("qbredirect"), SqlType ("text", Int32.MaxValue)]
        public string qbredirect;
        [Field ("returnurl"), SqlType ("text", Int32.MaxValue)]
        public string returnurl;
        [Field ("systemrowid"), SqlType ("int", -1)]
        public int? systemrowid;
        [Field ("tablenumber"), SqlType ("int", -1)]
        public int? tablenumber;
        /// <summary>
        /// The float column maps to double?.
        /// </summary>
        [Field ("qtyordered"), SqlType ("float", -1)]
        public double? qtyordered;
        [Field ("qtyshipped"), SqlType ("float", -1)]
        public double? qtyshipped;
        /// <summary>
        /// The money column is also held as double?, not decimal.
        /// </summary>
        [Field ("totalprice"), SqlType ("money", -1)]
        public double? totalprice;
        [Field ("taxamount"), SqlType ("money", -1)]
        public double? taxamount;

        public override void computeAdd () {

        }

        public override void computeEdit () {

        }

        public override void validate () {

        }

        public sessionvariables(QueryParams q) : base(q) {

        }
    }
}
