/*
 * Maps the r4wmenu row shape onto public fields. Each field carries a Field attribute with its
 * column name and an SqlType attribute with the SQL type and length. The constructor hands
 * QueryParams to RelationalMapping, and the add, edit and validate overrides have empty bodies, so
 * this class derives and checks nothing.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Revision("1.0.0.0")]
    [MappingClass("r4wmenu")]
    public class r4wmenu : RelationalMapping
    {
        /// <summary>
        /// No field here is marked PrimaryKey or NotNull, so every int? and string field may hold
        /// null.
        /// </summary>
        [Field("parentid")]
        [SqlType("int", -1)]
        public int? parentid;

        [Field("id")]
        [SqlType("int", -1)]
        public int? id;

        [Field("rowid")]
        [SqlType("int", -1)]
        public int? rowid;

        [Field("section1")]
        [SqlType("varchar", 255)]
        public string section1;

        [Field("subsection")]
        [SqlType("varchar", 255)]
        public string subsection;

        [Field("menuorder")]
        [SqlType("int", -1)]
        public int? menuorder;

        [Field("textorder")]
        [SqlType("int", -1)]
        public int? textorder;

        [Field("screenlink")]
        [SqlType("varchar", 255)]
        public string screenlink;

        [Field("submenu")]
        [SqlType("varchar", 255)]
        public string submenu;

        [Field("pictureurl")]
        [SqlType("varchar", 255)]
        public string pictureurl;

        [Field("target")]
        [SqlType("varchar", 255)]
        public string target;

        [Field("english")]
        [SqlType("varchar", 255)]
        public string english;

        [Field("field6")]
        [SqlType("int", -1)]
        public int? field6;

        /// <summary>
        /// bit columns are held as bool?, which gives three states: true, false or null.
        /// </summary>
        [Field("valrorix")]
        [SqlType("bit", -1)]
        public bool? valrorix; 

        [Field("wam")]
        [SqlType("bit", -1)]
        public bool? wam; 

        [Field("isreport")]
        [SqlType("bit", -1)]
        public bool? isreport; 


        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        public override void validate()
        {
        }

        public r4wmenu(QueryParams q) : base(q) { }

    }
}
