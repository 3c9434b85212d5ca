/*
 * Maps refdbspecific rows onto fields. All five of its fields are NotNull, and dbtype, a smallint,
 * is the PrimaryKey.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Revision("1.0.0.0")]
    [MappingClass("refdbspecific")]
    public class refdbspecific : RelationalMapping
    {
        /// <summary>
        /// A smallint key held as int?; values beyond -32768 to 32767 do not fit the column.
        /// </summary>
        [Field("dbtype")]
        [SqlType("smallint", -1)]
        [NotNull]
        [PrimaryKey]
        public int? dbtype;

        /// <summary>
        /// Up to 150 characters, the widest column in this class.
        /// </summary>
        [Field("sysrowid")]
        [SqlType("varchar", 150)]
        [NotNull]
        public string sysrowid;

        [Field("sysrowidtype")]
        [SqlType("varchar", 1)]
        [NotNull]
        public string sysrowidtype;

        [Field("tab_linkid")]
        [SqlType("int", -1)]
        [NotNull]
        public int? tab_linkid;

        [Field("rowid")]
        [SqlType("int", -1)]
        [NotNull]
        public int? rowid;


        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        public override void validate()
        {
        }

        public refdbspecific(QueryParams q) : base(q) { }

    }
}
