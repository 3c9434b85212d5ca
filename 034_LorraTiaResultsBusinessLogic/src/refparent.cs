/*
 * Maps the refparent table, the widest of these mappings, column by column to public fields
 * through attributes; its hook overrides are empty and its constructor only forwards QueryParams
 * to the RelationalMapping base.
 */
using LorraTia.Results.Framework;
using System;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("refparent")]
    [Revision("1.0.0.0")]
    public class refparent : RelationalMapping
    {
        /// <summary>
        /// autosize is the first of many varchar(1) columns in this class, each holding at most one
        /// character; the class itself does not restrict which character is stored.
        /// </summary>
        [Field("autosize"), SqlType("varchar", 1)]
        public string autosize;

        [Field("buslock"), SqlType("varchar", 1)]
        public string buslock;

        [Field("cursorcolor"), SqlType("int", -1)]
        public int? cursorcolor;

        [Field("default2search"), SqlType("varchar", 1)]
        public string default2search;

        [Field("defheight"), SqlType("int", -1)]
        public int? defheight;

        [Field("defwhereclause"), SqlType("varchar", 100)]
        public string defwhereclause;

        [Field("defwidth"), SqlType("int", -1)]
        public int? defwidth;

        /// <summary>
        /// description allows 250 characters and its chinese, spanish and rv variants below keep
        /// that limit, while user_reference and its variants keep 50.
        /// </summary>
        [Field("description"), SqlType("varchar", 250)]
        public string description;

        [Field("fontbold"), SqlType("varchar", 1)]
        public string fontbold;

        [Field("fontitalic"), SqlType("varchar", 1)]
        public string fontitalic;

        [Field("fontname"), SqlType("varchar", 30)]
        public string fontname;

        /// <summary>
        /// fontsize is a smallint column held in int?, so a value of 40000 is accepted by the field
        /// but exceeds the SQL smallint limit of 32767; replacemerge has the same pairing.
        /// </summary>
        [Field("fontsize"), SqlType("smallint", -1)]
        public int? fontsize;

        [Field("formonly"), SqlType("varchar", 1)]
        public string formonly;

        [Field("gridheight"), SqlType("int", -1)]
        public int? gridheight;

        [Field("gridonly"), SqlType("varchar", 1)]
        public string gridonly;

        [Field("gridwidth"), SqlType("int", -1)]
        public int? gridwidth;

        /// <summary>
        /// helpcontextid and the later lookupcontextid, advsearchcontextid, mergecontextid,
        /// searchcontextid, qbcontextid, documentcontextid and editorcontextid are all nullable int
        /// columns with no constraint beyond their SQL type.
        /// </summary>
        [Field("helpcontextid"), SqlType("int", -1)]
        public int? helpcontextid;

        /// <summary>
        /// helpfile and webhelpfile each hold up to 100 characters, the same limit as
        /// defwhereclause.
        /// </summary>
        [Field("helpfile"), SqlType("varchar", 100)]
        public string helpfile;

        [Field("leftgridwidth"), SqlType("int", -1)]
        public int? leftgridwidth;

        [Field("replacemerge"), SqlType("smallint", -1)]
        public int? replacemerge;

        [Field("reqcolor"), SqlType("int", -1)]
        public int? reqcolor;

        /// <summary>
        /// tab_linkid is the sole PrimaryKey of this mapping and, with tablename, one of only two
        /// NotNull columns; every other column is declared without NotNull.
        /// </summary>
        [Field("tab_linkid"), SqlType("int", -1), NotNull, PrimaryKey]
        public int? tab_linkid;

        [Field("tablename"), SqlType("varchar", 40), NotNull]
        public String tablename;

        [Field("unreqcolor"), SqlType("int", -1)]
        public int? unreqcolor;

        [Field("user_reference"), SqlType("varchar", 50)]
        public string user_reference;

        [Field("usetabtitles"), SqlType("varchar", 1)]
        public string usetabtitles;

        [Field("usetitle"), SqlType("varchar", 1)]
        public string usetitle;

        [Field("viewonly"), SqlType("varchar", 1)]
        public string viewonly;

        [Field("addonfly"), SqlType("varchar", 1)]
        public string addonfly;

        [Field("usedetailstatus"), SqlType("varchar", 1)]
        public string usedetailstatus;

        [Field("advancedfind"), SqlType("varchar", 1)]
        public string advancedfind;

        [Field("lookupcontextid"), SqlType("int", -1)]
        public int? lookupcontextid;

        [Field("advsearchcontextid"), SqlType("int", -1)]
        public int? advsearchcontextid;

        [Field("mergecontextid"), SqlType("int", -1)]
        public int? mergecontextid;

        [Field("searchcontextid"), SqlType("int", -1)]
        public int? searchcontextid;

        [Field("qbcontextid"), SqlType("int", -1)]
        public int? qbcontextid;

        [Field("hideadd"), SqlType("varchar", 1)]
        public string hideadd;

        [Field("hidereplicate"), SqlType("varchar", 1)]
        public string hidereplicate;

        [Field("hidedelete"), SqlType("varchar", 1)]
        public string hidedelete;

        [Field("hideprint"), SqlType("varchar", 1)]
        public string hideprint;

        [Field("showletters"), SqlType("varchar", 1)]
        public string showletters;

        [Field("documentcontextid"), SqlType("int", -1)]
        public int? documentcontextid;

        [Field("editorcontextid"), SqlType("int", -1)]
        public int? editorcontextid;

        [Field("showimport"), SqlType("varchar", 1)]
        public string showimport;

        [Field("webhelpfile"), SqlType("varchar", 100)]
        public string webhelpfile;

        [Field("descriptionchinese"), SqlType("varchar", 250)]
        public string descriptionchinese;

        [Field("user_referencechinese"), SqlType("varchar", 50)]
        public string user_referencechinese;

        [Field("descriptionspanish"), SqlType("varchar", 250)]
        public string descriptionspanish;

        [Field("user_referencespanish"), SqlType("varchar", 50)]
        public string user_referencespanish;

        /// <summary>
        /// listorder allows 25 characters, longer than the single-character columns such as
        /// threelevel and audittable around it.
        /// </summary>
        [Field("listorder"), SqlType("varchar", 25)]
        public string listorder;

        [Field("threelevel"), SqlType("varchar", 1)]
        public string threelevel;

        [Field("user_referencerv"), SqlType("varchar", 50)]
        public string user_referencerv;

        [Field("descriptionrv"), SqlType("varchar", 250)]
        public string descriptionrv;

        [Field("audittable"), SqlType("varchar", 1)]
        public string audittable;


        /// <summary>
        /// computeAdd, computeEdit and validate all have empty bodies, so this class adds no
        /// computation or checks of its own on these hooks.
        /// </summary>
        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        public override void validate()
        {
        }

        public refparent(QueryParams q)
            : base(q)
        {

        }
    }
}
