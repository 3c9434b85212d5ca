/*
 * One class maps a qbwhere row onto nullable fields describing a condition: field and operator
 * text, grouping flags, and separate string, date and numeric value columns. The key is rowid,
 * marked NotNull and PrimaryKey. The class adds no computation or validation, and its only
 * constructor hands QueryParams to RelationalMapping.
 */
using System;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    #region qbwhere
    [MappingClass("qbwhere"), Revision("1.0.0.0")]
    public class qbwhere : RelationalMapping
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
        /// The smallint column is held in int?, so the field accepts values the column cannot
        /// store.
        /// </summary>
        [Field("fieldorder"), SqlType("smallint", -1)]
        public int? fieldorder;

        [Field("fieldtype"), SqlType("varchar", 1)]
        public string fieldtype;

        [Field("fieldname"), SqlType("varchar", 100)]
        public string fieldname;

        [Field("operation"), SqlType("varchar", 50)]
        public string operation;

        /// <summary>
        /// The field is named _operator because operator is a C# keyword; the Field attribute still
        /// names the column "operator".
        /// </summary>
        [Field("operator"), SqlType("varchar", 50)]
        public string _operator;

        /// <summary>
        /// begingroup and endgroup are separate bool? columns, each nullable and independent of the
        /// other.
        /// </summary>
        [Field("begingroup"), SqlType("bit", -1)]
        public bool? begingroup;

        [Field("endgroup"), SqlType("bit", -1)]
        public bool? endgroup;

        /// <summary>
        /// The value is split across stringvalue, datevalue and numericvalue, each with its own SQL
        /// type; stringvalue allows only 50 characters.
        /// </summary>
        [Field("stringvalue"), SqlType("varchar", 50)]
        public string stringvalue;

        [Field("datevalue"), SqlType("datetime", -1)]
        public DateTime? datevalue;

        /// <summary>
        /// The float column maps to double?, so an absent number reads as null rather than 0.
        /// </summary>
        [Field("numericvalue"), SqlType("float", -1)]
        public double? numericvalue;

        [Field("parent_tab_linkid"), SqlType("int", -1)]
        public int? parent_tab_linkid;

        [Field("parent_col_id"), SqlType("int", -1)]
        public int? parent_col_id;

        [Field("currdateplus"), SqlType("bit", -1)]
        public bool? currdateplus;

        [Field("datetype"), SqlType("varchar", 1)]
        public string datetype;

        /// <summary>
        /// The int key is exposed as int?, so it is null until assigned.
        /// </summary>
        [Field("rowid"), SqlType("int", -1), NotNull, PrimaryKey]
        public int? rowid;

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
        public qbwhere(QueryParams q) : base(q) { }
        #endregion
    }
    #endregion
}
