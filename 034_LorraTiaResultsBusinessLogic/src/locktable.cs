/*
 * Maps locktable rows, which are keyed by lockid and must have a tablename. staid, opname and
 * groupid are optional text of up to 100 characters, and created is a nullable timestamp. The
 * hooks are empty, so nothing here sets created automatically.
 */
using System;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("locktable")]
    [Revision("1.0.0.0")]
    public class locktable : RelationalMapping
    {

        [Field("tablename")]
        [SqlType("varchar"
                , 100)]
        [NotNull]
        public string tablename;

        /// <summary>
        /// The primary key, so each lockid identifies exactly one row.
        /// </summary>
        [Field("lockid")]
        [SqlType("varchar"
                , 100)]
        [NotNull]
        [PrimaryKey]
        public string lockid;

        [Field("staid")]
        [SqlType("varchar"
                , 100)]
        public string staid;

        [Field("opname")]
        [SqlType("varchar"
                , 100)]
        public string opname;

        [Field("groupid")]
        [SqlType("varchar"
                , 100)]
        public string groupid;

        [Field("created")]
        [SqlType("datetime")]
        public DateTime? created;

        public override void computeAdd()
        {

        }

        public override void computeEdit()
        {
            
        }

        public override void validate()
        {
            
        }

        public locktable(QueryParams q)
            : base(q)
        {
        }

    }

}
