/*
 * Maps lookup_activitytypes, keyed by a code of up to 20 characters. It has descriptive columns
 * and a long list of columns prefixed with default. Most of those are single-character varchar(1)
 * flags, and the rest are numbers, dates or text. The hooks are empty, so values are saved as
 * supplied.
 */
using System;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("lookup_activitytypes")]
    [Revision("1.0.0.0")]
    public class lookup_activitytypes : RelationalMapping
    {

        /// <summary>
        /// The primary key, which must not be null.
        /// </summary>
        [Field("code")]
        [SqlType("varchar"
                , 20)]
        [NotNull]
        [PrimaryKey]
        public string code;

        [Field("description")]
        [SqlType("varchar"
                , 100)]
        public string description;

        [Field("businesscategory")]
        [SqlType("varchar"
                , 100)]
        public string businesscategory;

        [Field("activitygroup")]
        [SqlType("varchar"
                , 15)]
        public string activitygroup;

        /// <summary>
        /// Both IDs are stored as nullable ints, so a missing link reads as null.
        /// </summary>
        [Field("documentid")]
        [SqlType("int")]
        public int? documentid;

        [Field("eventid")]
        [SqlType("int")]
        public int? eventid;

        /// <summary>
        /// smallint column kept in an int? field, so values outside -32768 to 32767 fit the field
        /// but not the column.
        /// </summary>
        [Field("printsequence")]
        [SqlType("smallint")]
        public int? printsequence;

        /// <summary>
        /// SQL float is eight bytes, so it maps onto double? without narrowing.
        /// </summary>
        [Field("points")]
        [SqlType("float")]
        public double? points;

        /// <summary>
        /// Each of these single-character columns holds one code letter.
        /// </summary>
        [Field("defaultcompleted")]
        [SqlType("varchar"
                , 1)]
        public string defaultcompleted;

        [Field("defaultpriority")]
        [SqlType("varchar"
                , 1)]
        public string defaultpriority;

        [Field("defaultstartdatecode")]
        [SqlType("varchar"
                , 1)]
        public string defaultstartdatecode;

        [Field("defaultstartdate")]
        [SqlType("datetime")]
        public DateTime? defaultstartdate;

        [Field("defaultstarttimecode")]
        [SqlType("varchar"
                , 1)]
        public string defaultstarttimecode;

        /// <summary>
        /// A start time kept as text of up to 8 characters, not as a time type, unlike
        /// defaultstartdate above.
        /// </summary>
        [Field("defaultstarttime")]
        [SqlType("varchar"
                , 8)]
        public string defaultstarttime;

        /// <summary>
        /// Nullable, so an unset duration stays null rather than 0.
        /// </summary>
        [Field("defaultdurationtotal")]
        [SqlType("float")]
        public double? defaultdurationtotal;

        [Field("defaultalldayactivity")]
        [SqlType("varchar"
                , 1)]
        public string defaultalldayactivity;

        [Field("defaultdescription")]
        [SqlType("varchar"
                , 254)]
        public string defaultdescription;

        [Field("defaultassignedto")]
        [SqlType("varchar"
                , 1)]
        public string defaultassignedto;

        [Field("defaultassignedtofixed")]
        [SqlType("varchar"
                , 50)]
        public string defaultassignedtofixed;

        [Field("defaultbillable")]
        [SqlType("varchar"
                , 1)]
        public string defaultbillable;

        [Field("defaultbillquantity")]
        [SqlType("float")]
        public double? defaultbillquantity;

        [Field("defaultproductcode")]
        [SqlType("varchar"
                , 35)]
        public string defaultproductcode;

        [Field("defaultoverrideproductprice")]
        [SqlType("varchar"
                , 1)]
        public string defaultoverrideproductprice;

        /// <summary>
        /// The money column is read into a double? field.
        /// </summary>
        [Field("defaultbillunitprice")]
        [SqlType("money")]
        public double? defaultbillunitprice;

        [Field("defaultshowincalendar")]
        [SqlType("varchar"
                , 1)]
        public string defaultshowincalendar;

        [Field("defaultshowintaskpad")]
        [SqlType("varchar"
                , 1)]
        public string defaultshowintaskpad;

        [Field("defaultshowlinkedinfo")]
        [SqlType("varchar"
                , 1)]
        public string defaultshowlinkedinfo;

        /// <summary>
        /// Kept as a plain nullable integer.
        /// </summary>
        [Field("defaultcolorincalendar")]
        [SqlType("int")]
        public int? defaultcolorincalendar;

        [Field("defaultalarmisset")]
        [SqlType("varchar"
                , 1)]
        public string defaultalarmisset;

        [Field("defaulthideintimesheet")]
        [SqlType("varchar"
                , 1)]
        public string defaulthideintimesheet;

        /// <summary>
        /// 2147483647 is int.MaxValue, the largest length a text column allows, whereas
        /// KeyValueStore passes -1 for its ntext column.
        /// </summary>
        [Field("defaultnotes")]
        [SqlType("text"
                , 2147483647)]
        public string defaultnotes;

        [Field("syncaction")]
        [SqlType("varchar"
                , 20)]
        public string syncaction;

        [Field("excludefrommobiletmp")]
        [SqlType("varchar"
                , 1)]
        public string excludefrommobiletmp;

        [Field("defaultoverridepricewithuser")]
        [SqlType("varchar"
                , 1)]
        public string defaultoverridepricewithuser;

        [Field("includeinclientportal")]
        [SqlType("varchar"
                , 1)]
        public string includeinclientportal;

        [Field("updateprojectstage")]
        [SqlType("varchar"
                , 20)]
        public string updateprojectstage;

        /// <summary>
        /// The audit columns follow the same pattern as the other lookup tables: 20-character user
        /// names and nullable timestamps.
        /// </summary>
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
        /// Declared after the audit fields, apart from updateprojectstage, which it pairs with by
        /// name.
        /// </summary>
        [Field("updateprojectstageto")]
        [SqlType("varchar"
                , 20)]
        public string updateprojectstageto;

        public override void computeAdd()
        {

        }

        public override void computeEdit()
        {
            
        }

        public override void validate()
        {
            
        }

        public lookup_activitytypes(QueryParams q)
            : base(q)
        {
        }

    }

}
