/*
 * Maps lookup_bankaccounts: a required integer ID, account number, full name, listing and currency
 * identifiers, a single-character active flag, audit columns and syncaction. None of the add, edit
 * or validate overrides contain any code, so nothing is derived or checked.
 */
using System;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("lookup_bankaccounts")]
    [Revision("1.0.0.0")]
    public class lookup_bankaccounts : RelationalMapping
    {

        /// <summary>
        /// Marked NotNull but declared int?, so a missing value can exist in memory even though the
        /// column rejects it. It carries no PrimaryKey attribute.
        /// </summary>
        [Field("bankaccountsid")]
        [SqlType("int")]
        [NotNull]
        public int? bankaccountsid;

        /// <summary>
        /// qbi_listid and currencylistid both allow 36 characters.
        /// </summary>
        [Field("qbi_listid")]
        [SqlType("varchar"
                , 36)]
        public string qbi_listid;

        [Field("accountno")]
        [SqlType("varchar"
                , 20)]
        public string accountno;

        [Field("fullname")]
        [SqlType("varchar"
                , 205)]
        public string fullname;

        [Field("currencylistid")]
        [SqlType("varchar"
                , 36)]
        public string currencylistid;

        /// <summary>
        /// A single-character flag, like the Y/N columns read elsewhere.
        /// </summary>
        [Field("isactive")]
        [SqlType("varchar"
                , 1)]
        public string isactive;

        [Field("addedby")]
        [SqlType("varchar"
                , 20)]
        public string addedby;

        [Field("addedon")]
        [SqlType("datetime")]
        public DateTime? addedon;

        [Field("updatedby")]
        [SqlType("varchar"
                , 20)]
        public string updatedby;

        [Field("updatedon")]
        [SqlType("datetime")]
        public DateTime? updatedon;

        /// <summary>
        /// syncaction has the same 20-character width as in the other lookup tables.
        /// </summary>
        [Field("syncaction")]
        [SqlType("varchar"
                , 20)]
        public string syncaction;

        public override void computeAdd()
        {

        }

        public override void computeEdit()
        {
            
        }

        public override void validate()
        {
            
        }

        public lookup_bankaccounts(QueryParams q)
            : base(q)
        {
        }

    }

}
