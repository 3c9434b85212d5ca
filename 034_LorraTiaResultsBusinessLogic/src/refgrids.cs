/*
 * Binds the refgrids table's columns to public fields through attributes; the three hook overrides
 * are empty and the constructor only forwards QueryParams to the RelationalMapping base.
 */
using LorraTia.Results.Framework;
using System;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("refgrids")]
    [Revision("1.0.0.0")]
    public class refgrids : RelationalMapping
    {
        [Field("child_tab_linkid"), SqlType("int", -1)]
        public int? child_tab_linkid;

        [Field("container_col_id"), SqlType("int", -1)]
        public int? container_col_id;

        /// <summary>
        /// container_tab is declared smallint but held in int?, so a value such as 40000 fits the
        /// field yet lies outside the -32768 to 32767 range of a SQL smallint column; gridtab below
        /// has the same pairing.
        /// </summary>
        [Field("container_tab"), SqlType("smallint", -1)]
        public int? container_tab;

        [Field("defwhereclause"), SqlType("varchar", 100)]
        public string defwhereclause;

        /// <summary>
        /// grid_id is the column marked PrimaryKey; rowid further down is NotNull but carries no
        /// PrimaryKey attribute in this class.
        /// </summary>
        [Field("grid_id"), SqlType("int", -1), NotNull, PrimaryKey]
        public int? grid_id;

        /// <summary>
        /// grid_name uses System.String, the same type as the string keyword on the other text
        /// fields, and allows 40 characters.
        /// </summary>
        [Field("grid_name"), SqlType("varchar", 40), NotNull]
        public String grid_name;

        [Field("gridheight"), SqlType("int", -1)]
        public int? gridheight;

        [Field("gridleft"), SqlType("int", -1)]
        public int? gridleft;

        [Field("gridtab"), SqlType("smallint", -1), NotNull]
        public int? gridtab;

        [Field("gridtop"), SqlType("int", -1)]
        public int? gridtop;

        [Field("gridviewonly"), SqlType("varchar", 1)]
        public string gridviewonly;

        [Field("gridwidth"), SqlType("int", -1)]
        public int? gridwidth;

        [Field("tab_linkid"), SqlType("int", -1), NotNull]
        public int? tab_linkid;

        [Field("gridhideadd"), SqlType("varchar", 1)]
        public string gridhideadd;

        [Field("gridhidedelete"), SqlType("varchar", 1)]
        public string gridhidedelete;

        [Field("gridhideprint"), SqlType("varchar", 1)]
        public string gridhideprint;

        [Field("gridhidereplicate"), SqlType("varchar", 1)]
        public string gridhidereplicate;

        [Field("udfgrid"), SqlType("varchar", 1)]
        public string udfgrid;

        [Field("resizefield"), SqlType("varchar", 1)]
        public string resizefield;

        [Field("distancefrombottom"), SqlType("int", -1)]
        public int? distancefrombottom;

        [Field("rowid"), SqlType("int", -1), NotNull]
        public int? rowid;

        /// <summary>
        /// flags allows up to 10 characters, unlike the single-character columns such as gridedit
        /// and the gridhide fields.
        /// </summary>
        [Field("flags"), SqlType("varchar", 10)]
        public string flags;

        [Field("gridedit"), SqlType("varchar", 1)]
        public string gridedit;

        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        public override void validate()
        {
        }

        public refgrids(QueryParams q)
            : base(q)
        {

        }
    }
}
