/*
 * One class maps a qbselect row onto public fields: query identifiers, table and column ids,
 * parent and parent-grid ids, and two parallel sets of size, sort and aggregate columns with
 * qb-prefixed and plain names. Every field is nullable and carries a Field name and an SqlType.
 * rowid is NotNull but carries no PrimaryKey attribute. The compute and validate overrides are
 * empty, and the constructor only forwards QueryParams.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    #region qbselect
    [MappingClass("qbselect"), Revision("1.0.0.0")]
    public class qbselect : RelationalMapping
    {
        #region Fields
        [Field("screennum"), SqlType("int", -1)]
        public int? screennum;

        [Field("queryid"), SqlType("varchar", 100)]
        public string queryid;

        [Field("querytype"), SqlType("varchar", 1)]
        public string querytype;

        [Field("tab_linkid"), SqlType("int", -1)]
        public int? tab_linkid;

        [Field("col_id"), SqlType("int", -1)]
        public int? col_id;

        /// <summary>
        /// The smallint column is widened to int?, so values above 32767 fit the field but not the
        /// column.
        /// </summary>
        [Field("fieldorder"), SqlType("smallint", -1)]
        public int? fieldorder;

        /// <summary>
        /// At 30 characters, this column is narrower than qbformat.fieldformat's 50, so a longer
        /// value taken from there would not fit.
        /// </summary>
        [Field("fieldformat"), SqlType("varchar", 30)]
        public string fieldformat;

        /// <summary>
        /// This column holds one character, where qbformat.fieldtype allows ten.
        /// </summary>
        [Field("fieldtype"), SqlType("varchar", 1)]
        public string fieldtype;

        [Field("fieldname"), SqlType("varchar", 100)]
        public string fieldname;

        [Field("title"), SqlType("varchar", 100)]
        public string title;

        [Field("qbsize"), SqlType("int", -1)]
        public int? qbsize;

        /// <summary>
        /// qbsort and sort are both varchar 2.
        /// </summary>
        [Field("qbsort"), SqlType("varchar", 2)]
        public string qbsort;

        [Field("size"), SqlType("int", -1)]
        public int? size;

        [Field("qbaggregate"), SqlType("varchar", 50)]
        public string qbaggregate;

        [Field("numchars"), SqlType("int", -1)]
        public int? numchars;

        [Field("sort"), SqlType("varchar", 2)]
        public string sort;

        [Field("aggregate"), SqlType("varchar", 50)]
        public string aggregate;

        [Field("fmtintdigits"), SqlType("int", -1)]
        public int? fmtintdigits;

        [Field("fmtdecdigits"), SqlType("int", -1)]
        public int? fmtdecdigits;

        /// <summary>
        /// The bit column maps to bool?, where null means the column was empty, not false.
        /// </summary>
        [Field("leadingzeros"), SqlType("bit", -1)]
        public bool? leadingzeros;

        [Field("parent_tab_linkid"), SqlType("int", -1)]
        public int? parent_tab_linkid;

        [Field("parent_col_id"), SqlType("int", -1)]
        public int? parent_col_id;

        /// <summary>
        /// This field is NotNull but, unlike qbproperties and qbwhere, it has no PrimaryKey
        /// attribute.
        /// </summary>
        [Field("rowid"), SqlType("int", -1), NotNull]
        public int? rowid;

        /// <summary>
        /// The int? type matches qbproperties.rowid.
        /// </summary>
        [Field("qbproperties_rowid"), SqlType("int", -1)]
        public int? qbproperties_rowid;

        [Field("parentgrid_tab_linkid"), SqlType("int", -1)]
        public int? parentgrid_tab_linkid;

        [Field("parentgrid_col_id"), SqlType("int", -1)]
        public int? parentgrid_col_id;

        [Field("syncaction"), SqlType("varchar", 20)]
        public string syncaction;
        #endregion

        #region Methods
        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        public override void validate()
        {
        }
        #endregion

        #region Constructors
        public qbselect(QueryParams q) : base(q) { }
        #endregion
    }
    #endregion
}
