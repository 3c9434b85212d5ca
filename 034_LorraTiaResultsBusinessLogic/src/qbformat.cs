/*
 * One class maps the four varchar columns of a qbformat row; none of them is marked NotNull or
 * PrimaryKey, and its overrides and constructor add nothing beyond RelationalMapping.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    #region qbformat
    [MappingClass("qbformat"), Revision("1.0.0.0")]
    public class qbformat : RelationalMapping
    {
        #region Fields
        [Field("description"), SqlType("varchar", 50)]
        public string description;

        /// <summary>
        /// At 50 characters, this field is wider than qbselect.fieldformat, which allows only 30.
        /// </summary>
        [Field("fieldformat"), SqlType("varchar", 50)]
        public string fieldformat;

        /// <summary>
        /// At 10 characters, this field is wider than the single-character fieldtype in qbselect
        /// and qbwhere.
        /// </summary>
        [Field("fieldtype"), SqlType("varchar", 10)]
        public string fieldtype;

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
        public qbformat(QueryParams q) : base(q) { }
        #endregion
    }
    #endregion
}
