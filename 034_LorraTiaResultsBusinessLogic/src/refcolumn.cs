/*
 * Maps refcolumn rows onto public fields, one per column, through Field and SqlType attributes.
 * col_id is the only PrimaryKey, and tab_linkid, col_id, tab and rowid are the only NotNull
 * fields. Most single-letter settings are varchar(1), sizes and positions are int, and the
 * description, slabel and labeltext columns repeat with spanish, chinese and rv suffixes. The
 * constructor passes QueryParams to RelationalMapping, and the add, edit and validate overrides
 * have empty bodies, so nothing is computed or checked in this class.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Revision("1.0.0.0")]
    [MappingClass("refcolumn")]
    public class refcolumn : RelationalMapping
    {
        /// <summary>
        /// NotNull but without PrimaryKey; since col_id is the sole key field, several rows can
        /// share one tab_linkid.
        /// </summary>
        [Field("tab_linkid")]
        [SqlType("int", -1)]
        [NotNull]
        public int? tab_linkid;

        /// <summary>
        /// The only field marked both NotNull and PrimaryKey. Its int? type still admits null, so
        /// the key and not-null rules come from the attributes, not from the C# type.
        /// </summary>
        [Field("col_id")]
        [SqlType("int", -1)]
        [NotNull]
        [PrimaryKey]
        public int? col_id;

        /// <summary>
        /// smallint columns are held as int?, which is wider: a value outside -32768 to 32767, such
        /// as 40000, fits the field but not the column.
        /// </summary>
        [Field("buttontype")]
        [SqlType("smallint", -1)]
        public int? buttontype;

        /// <summary>
        /// varchar(1) columns like this one hold a single character; a longer string exceeds the
        /// declared width.
        /// </summary>
        [Field("ccombo")]
        [SqlType("varchar", 1)]
        public string ccombo;

        [Field("cdecdigits")]
        [SqlType("int", -1)]
        public int? cdecdigits;

        /// <summary>
        /// A string of more than 20 characters exceeds this column.
        /// </summary>
        [Field("cdefval")]
        [SqlType("varchar", 20)]
        public string cdefval;

        [Field("checktype")]
        [SqlType("varchar", 1)]
        public string checktype;

        [Field("cheight")]
        [SqlType("int", -1)]
        public int? cheight;

        /// <summary>
        /// image with length 2147483647, the largest int value, is held as a byte array, which may
        /// be null.
        /// </summary>
        [Field("cimage")]
        [SqlType("image", 2147483647)]
        public byte[] cimage;

        [Field("cintdigits")]
        [SqlType("int", -1)]
        public int? cintdigits;

        /// <summary>
        /// cleft, like ctop, is a plain int with no range set here; this class rejects neither
        /// negative values nor null.
        /// </summary>
        [Field("cleft")]
        [SqlType("int", -1)]
        public int? cleft;

        [Field("cmask")]
        [SqlType("varchar", 30)]
        public string cmask;

        [Field("cmask_char_table")]
        [SqlType("varchar", 20)]
        public string cmask_char_table;

        [Field("cmaxchars")]
        [SqlType("int", -1)]
        public int? cmaxchars;

        /// <summary>
        /// Limited to 30 characters, as are cmask, fontname, seqname, seqfieldname,
        /// soundexfieldname and customformat.
        /// </summary>
        [Field("cname")]
        [SqlType("varchar", 30)]
        public string cname;

        /// <summary>
        /// column_ref and combo_ref have the same names and int type as fields in refaddlinks and
        /// refcombo.
        /// </summary>
        [Field("column_ref")]
        [SqlType("int", -1)]
        public int? column_ref;

        [Field("combo_ref")]
        [SqlType("int", -1)]
        public int? combo_ref;

        /// <summary>
        /// The container_ fields hold their own values alongside cleft, ctop and tab;
        /// container_tab, like tab, is smallint held as int?.
        /// </summary>
        [Field("container_cleft")]
        [SqlType("int", -1)]
        public int? container_cleft;

        [Field("container_col_id")]
        [SqlType("int", -1)]
        public int? container_col_id;

        [Field("container_ctop")]
        [SqlType("int", -1)]
        public int? container_ctop;

        [Field("container_tab")]
        [SqlType("smallint", -1)]
        public int? container_tab;

        [Field("cprop")]
        [SqlType("varchar", 1)]
        public string cprop;

        [Field("creq")]
        [SqlType("varchar", 1)]
        public string creq;

        [Field("csize")]
        [SqlType("int", -1)]
        public int? csize;

        [Field("ctop")]
        [SqlType("int", -1)]
        public int? ctop;

        /// <summary>
        /// Another varchar(1), like ccombo, checktype and creq; single-character columns make up
        /// most of this class.
        /// </summary>
        [Field("ctype")]
        [SqlType("varchar", 1)]
        public string ctype;

        [Field("cucase")]
        [SqlType("varchar", 1)]
        public string cucase;

        [Field("defaultfocus")]
        [SqlType("varchar", 1)]
        public string defaultfocus;

        [Field("defnull")]
        [SqlType("varchar", 1)]
        public string defnull;

        /// <summary>
        /// 250 wide, with spanish, chinese and rv variants of the same width further down; slabel
        /// (100) and labeltext (text) follow the same pattern.
        /// </summary>
        [Field("description")]
        [SqlType("varchar", 250)]
        public string description;

        [Field("enabled")]
        [SqlType("varchar", 1)]
        public string enabled;

        [Field("encrypt")]
        [SqlType("varchar", 1)]
        public string encrypt;

        [Field("fontbold")]
        [SqlType("varchar", 1)]
        public string fontbold;

        [Field("fontitalic")]
        [SqlType("varchar", 1)]
        public string fontitalic;

        [Field("fontname")]
        [SqlType("varchar", 30)]
        public string fontname;

        /// <summary>
        /// fontsize, lblfontsize and tabindex are all smallint held as int?, so the smallint range
        /// applies to each.
        /// </summary>
        [Field("fontsize")]
        [SqlType("smallint", -1)]
        public int? fontsize;

        [Field("incltime")]
        [SqlType("varchar", 1)]
        public string incltime;

        /// <summary>
        /// text with length 2147483647 is held as a plain string, and this class enforces no
        /// maximum.
        /// </summary>
        [Field("labeltext")]
        [SqlType("text", 2147483647)]
        public string labeltext;

        /// <summary>
        /// link_col_id, link_disp_col_id and link_tab_linkid are nullable ints; link_col_id and
        /// link_tab_linkid share their names with refaddlinks fields.
        /// </summary>
        [Field("link_col_id")]
        [SqlType("int", -1)]
        public int? link_col_id;

        [Field("link_disp_col_id")]
        [SqlType("int", -1)]
        public int? link_disp_col_id;

        [Field("link_tab_linkid")]
        [SqlType("int", -1)]
        public int? link_tab_linkid;

        [Field("reference")]
        [SqlType("varchar", 1)]
        public string reference;

        [Field("seqfieldname")]
        [SqlType("varchar", 30)]
        public string seqfieldname;

        [Field("seqname")]
        [SqlType("varchar", 30)]
        public string seqname;

        [Field("slabel")]
        [SqlType("varchar", 100)]
        public string slabel;

        /// <summary>
        /// The third NotNull field, but smallint in SQL, so values must fit -32768 to 32767 even
        /// though the field is int?.
        /// </summary>
        [Field("tab")]
        [SqlType("smallint", -1)]
        [NotNull]
        public int? tab;

        [Field("tabindex")]
        [SqlType("smallint", -1)]
        public int? tabindex;

        [Field("udffield")]
        [SqlType("varchar", 1)]
        public string udffield;

        [Field("udftabs")]
        [SqlType("smallint", -1)]
        public int? udftabs;

        [Field("udftabtitle")]
        [SqlType("varchar", 50)]
        public string udftabtitle;

        [Field("usertf")]
        [SqlType("varchar", 1)]
        public string usertf;

        [Field("visible")]
        [SqlType("varchar", 1)]
        public string visible;

        [Field("udftabsperrow")]
        [SqlType("smallint", -1)]
        public int? udftabsperrow;

        [Field("tabstop")]
        [SqlType("varchar", 1)]
        public string tabstop;

        [Field("multiline")]
        [SqlType("varchar", 1)]
        public string multiline;

        [Field("lblfontbold")]
        [SqlType("varchar", 1)]
        public string lblfontbold;

        [Field("lblfontitalic")]
        [SqlType("varchar", 1)]
        public string lblfontitalic;

        [Field("lblfontname")]
        [SqlType("varchar", 30)]
        public string lblfontname;

        [Field("lblfontsize")]
        [SqlType("smallint", -1)]
        public int? lblfontsize;

        [Field("datespinner")]
        [SqlType("varchar", 1)]
        public string datespinner;

        [Field("datedrop")]
        [SqlType("varchar", 1)]
        public string datedrop;

        [Field("piclocation")]
        [SqlType("varchar", 100)]
        public string piclocation;

        [Field("picaction")]
        [SqlType("varchar", 100)]
        public string picaction;

        [Field("usewebpos")]
        [SqlType("varchar", 1)]
        public string usewebpos;

        /// <summary>
        /// webtop, webleft, webheight and webwidth are kept apart from ctop, cleft and cheight; all
        /// four are nullable ints.
        /// </summary>
        [Field("webtop")]
        [SqlType("int", -1)]
        public int? webtop;

        [Field("webleft")]
        [SqlType("int", -1)]
        public int? webleft;

        [Field("webheight")]
        [SqlType("int", -1)]
        public int? webheight;

        [Field("webwidth")]
        [SqlType("int", -1)]
        public int? webwidth;

        [Field("targetwindow")]
        [SqlType("int", -1)]
        public int? targetwindow;

        [Field("labelwidth")]
        [SqlType("int", -1)]
        public int? labelwidth;

        [Field("memolabelleft")]
        [SqlType("varchar", 1)]
        public string memolabelleft;

        [Field("qbfield")]
        [SqlType("varchar", 1)]
        public string qbfield;

        [Field("useampm")]
        [SqlType("varchar", 1)]
        public string useampm;

        [Field("soundex")]
        [SqlType("varchar", 1)]
        public string soundex;

        [Field("soundexfieldname")]
        [SqlType("varchar", 30)]
        public string soundexfieldname;

        [Field("customformat")]
        [SqlType("varchar", 30)]
        public string customformat;

        [Field("combonotreq")]
        [SqlType("varchar", 1)]
        public string combonotreq;

        [Field("url")]
        [SqlType("varchar", 100)]
        public string url;

        [Field("linetype")]
        [SqlType("varchar", 1)]
        public string linetype;

        [Field("showinletters")]
        [SqlType("varchar", 1)]
        public string showinletters;

        /// <summary>
        /// minvalue and maxvalue are independent nullable ints, and this class checks no relation
        /// between them.
        /// </summary>
        [Field("minvalue")]
        [SqlType("int", -1)]
        public int? minvalue;

        [Field("maxvalue")]
        [SqlType("int", -1)]
        public int? maxvalue;

        [Field("showinimport")]
        [SqlType("varchar", 1)]
        public string showinimport;

        [Field("hiddenfield")]
        [SqlType("varchar", 1)]
        public string hiddenfield;

        [Field("resizefield")]
        [SqlType("varchar", 1)]
        public string resizefield;

        [Field("allowdblclick")]
        [SqlType("varchar", 1)]
        public string allowdblclick;

        [Field("distancefrombottom")]
        [SqlType("int", -1)]
        public int? distancefrombottom;

        [Field("combowebwidth")]
        [SqlType("int", -1)]
        public int? combowebwidth;

        [Field("noborder")]
        [SqlType("varchar", 1)]
        public string noborder;

        [Field("useweblookup")]
        [SqlType("varchar", 1)]
        public string useweblookup;

        [Field("superencrypt")]
        [SqlType("varchar", 1)]
        public string superencrypt;

        /// <summary>
        /// A language variant of description with the same 250 width, so text that fits one column
        /// fits the other.
        /// </summary>
        [Field("descriptionspanish")]
        [SqlType("varchar", 250)]
        public string descriptionspanish;

        [Field("slabelspanish")]
        [SqlType("varchar", 100)]
        public string slabelspanish;

        /// <summary>
        /// Like labeltext and its chinese and rv versions, this is a text column of length
        /// 2147483647 held as a string.
        /// </summary>
        [Field("labeltextspanish")]
        [SqlType("text", 2147483647)]
        public string labeltextspanish;

        [Field("descriptionchinese")]
        [SqlType("varchar", 250)]
        public string descriptionchinese;

        [Field("slabelchinese")]
        [SqlType("varchar", 100)]
        public string slabelchinese;

        [Field("labeltextchinese")]
        [SqlType("text", 2147483647)]
        public string labeltextchinese;

        /// <summary>
        /// The fourth NotNull field, again without PrimaryKey.
        /// </summary>
        [Field("rowid")]
        [SqlType("int", -1)]
        [NotNull]
        public int? rowid;

        [Field("plaintextdate")]
        [SqlType("varchar", 1)]
        public string plaintextdate;

        [Field("filetextbox")]
        [SqlType("varchar", 1)]
        public string filetextbox;

        [Field("allcombocols")]
        [SqlType("varchar", 1)]
        public string allcombocols;

        [Field("ccno")]
        [SqlType("varchar", 1)]
        public string ccno;

        /// <summary>
        /// password is varchar(1) and holds one character, while cpassword below takes ten.
        /// </summary>
        [Field("password")]
        [SqlType("varchar", 1)]
        public string password;

        [Field("autopostback")]
        [SqlType("varchar", 1)]
        public string autopostback;

        [Field("min_incr_15")]
        [SqlType("varchar", 1)]
        public string min_incr_15;

        [Field("flags")]
        [SqlType("varchar", 10)]
        public string flags;

        [Field("cpassword")]
        [SqlType("varchar", 10)]
        public string cpassword;

        [Field("descriptionrv")]
        [SqlType("varchar", 250)]
        public string descriptionrv;

        [Field("slabelrv")]
        [SqlType("varchar", 100)]
        public string slabelrv;

        [Field("labeltextrv")]
        [SqlType("text", 2147483647)]
        public string labeltextrv;

        /// <summary>
        /// min_incr_30 and min_incr_15 are separate varchar(1) columns, and nothing here relates
        /// the two.
        /// </summary>
        [Field("min_incr_30")]
        [SqlType("varchar", 1)]
        public string min_incr_30;

        [Field("usehtml")]
        [SqlType("varchar", 1)]
        public string usehtml;


        /// <summary>
        /// computeAdd, computeEdit and validate override RelationalMapping hooks with empty bodies,
        /// so no field is derived or checked on add or edit.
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

        /// <summary>
        /// Passes QueryParams straight to RelationalMapping and sets no field itself.
        /// </summary>
        public refcolumn(QueryParams q) : base(q) { }

    }
}
