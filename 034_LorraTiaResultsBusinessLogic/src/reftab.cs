/*
 * Maps the reftab table's seven columns to public fields through attributes, with empty hook
 * overrides and a constructor that only forwards QueryParams to the RelationalMapping base.
 */
using LorraTia.Results.Framework;
using System;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("reftab")]
    [Revision("1.0.0.0")]
    public class reftab : RelationalMapping
    {
        /// <summary>
        /// Four columns here are NotNull, yet none carries PrimaryKey; tabid is a smallint column
        /// held in int?, so values above 32767 fit the field but not the column.
        /// </summary>
        [Field("tab_linkid"), SqlType("int", -1), NotNull]
        public int? tab_linkid;

        [Field("tabdescription"), SqlType("varchar", 30), NotNull]
        public String tabdescription;

        [Field("tabid"), SqlType("smallint", -1), NotNull]
        public int? tabid;

        [Field("tabdescriptionspanish"), SqlType("varchar", 30)]
        public string tabdescriptionspanish;

        [Field("tabdescriptionchinese"), SqlType("varchar", 30)]
        public string tabdescriptionchinese;

        [Field("rowid"), SqlType("int", -1), NotNull]
        public int? rowid;

        [Field("tabdescriptionrv"), SqlType("varchar", 30)]
        public string tabdescriptionrv;


        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        public override void validate()
        {
        }

        public reftab(QueryParams q)
            : base(q)
        {

        }
    }
}
