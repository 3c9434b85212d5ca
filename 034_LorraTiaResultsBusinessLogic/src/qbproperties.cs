/*
 * One class maps a qbproperties row, mostly single-character codes, a heading, a query id and int
 * links, onto nullable fields. The key is rowid, marked NotNull and PrimaryKey even though it is
 * declared after several other fields. The class does no computation or validation of its own, and
 * its only constructor passes QueryParams to RelationalMapping.
 */
using System;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    #region qbproperties
    [MappingClass("qbproperties"), Revision("1.0.0.0")]
    public class qbproperties : RelationalMapping
    {
        #region Fields
        [Field("screennum"), SqlType("int", -1)]
        public int? screennum;

        /// <summary>
        /// The varchar 1 column holds at most one character, as do pageorient and querytype.
        /// </summary>
        [Field("pagesize"), SqlType("varchar", 1)]
        public string pagesize;

        [Field("queryid"), SqlType("varchar", 100)]
        public string queryid;

        [Field("pageorient"), SqlType("varchar", 1)]
        public string pageorient;

        [Field("heading"), SqlType("varchar", 50)]
        public string heading;

        [Field("querytype"), SqlType("varchar", 1)]
        public string querytype;

        /// <summary>
        /// The int key is held as int?, the same type used for qbproperties_rowid in qbselect and
        /// qbwhere.
        /// </summary>
        [Field("rowid"), SqlType("int", -1), NotNull, PrimaryKey]
        public int? rowid;

        /// <summary>
        /// The bit column maps to bool?, giving three states: true, false and null for a missing
        /// value.
        /// </summary>
        [Field("qbtemp"), SqlType("bit", -1)]
        public bool? qbtemp;

        [Field("activitydate"), SqlType("datetime", -1)]
        public DateTime? activitydate;

        [Field("secusers_rowid"), SqlType("int", -1)]
        public int? secusers_rowid;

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
        public qbproperties(QueryParams q) : base(q) { }
        #endregion
    }
    #endregion
}
