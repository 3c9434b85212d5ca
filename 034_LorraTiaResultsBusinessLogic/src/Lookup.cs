/*
 * Declares row types for small lookup tables as plain classes whose public fields carry attributes
 * naming a column, its SQL type and length, and, on some fields, NotNull or PrimaryKey. Every
 * class derives from RelationalMapping and has one constructor that hands its QueryParams to the
 * base class, so any loading or saving goes through that base. The computeAdd, computeEdit and
 * validate overrides are empty in every class, so these types add no derived values or checks of
 * their own. Most tables share code, description, audit and syncaction columns, and each class
 * differs only in its extra columns and key sizes.
 */
using System;
using System.CodeDom.Compiler;
using System.Data.SqlClient;
using System.Runtime.Serialization.Json;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    /// <summary>
    /// MappingClass carries the table name, and each Field attribute below carries the column name
    /// that the field stands for. All three override bodies in this class are empty, and the fields
    /// hold only what is assigned to them.
    /// </summary>
    [MappingClass("lookup_opportunitystatus")]
	[Revision("1.0.0.0")]
	public class lookup_opportunitystatus : RelationalMapping
	{
	    /// <summary>
	    /// The key column is a string limited to 20 characters by its SqlType. The class is built
	    /// only through the QueryParams constructor, and the field starts as null until a value is
	    /// assigned.
	    /// </summary>
	    [Field("code")]
		[SqlType("varchar",20)]
		[NotNull()]		[PrimaryKey()]		public String code;

		[Field("description")]
		[SqlType("varchar",100)]
		public String description;

		[Field("qbi_listid")]
		[SqlType("varchar",36)]
		public String qbi_listid;

		[Field("syncaction")]
		[SqlType("varchar",20)]
		public String syncaction;

		[Field("addedby")]
		[SqlType("varchar",20)]
		public String addedby;

		[Field("addedon")]
		[SqlType("datetime",-1)]
		public DateTime? addedon;

		[Field("updatedby")]
		[SqlType("varchar",20)]
		public String updatedby;

		[Field("updatedon")]
		[SqlType("datetime",-1)]
		public DateTime? updatedon;

		/// <summary>
		/// In every class here, a length of -1 appears only on types that take no length, such as
		/// datetime, smallint, float, int and bit. The smallint column is held in an int?, which is
		/// wider. For example, 40000 fits the field but is outside the smallint range of -32768 to
		/// 32767.
		/// </summary>
		[Field("displaysequence")]
		[SqlType("smallint",-1)]
		public int? displaysequence;


		/// <summary>
		/// The override is empty, so nothing on this row is filled in or changed when this hook
		/// runs.
		/// </summary>
		public override void computeAdd()
		{
		}

		public override void computeEdit()
		{
		}

		/// <summary>
		/// There is no check here, so the NotNull and length limits in the attributes are the only
		/// rules this class states.
		/// </summary>
		public override void validate()
		{
		}

        /// <summary>
        /// The QueryParams is passed unchanged to RelationalMapping. This class does no setup of
        /// its own.
        /// </summary>
        public lookup_opportunitystatus (QueryParams q) : base(q) {}

    }
    /// <summary>
    /// Has the same columns, types and lengths as lookup_opportunitystatus and differs only in the
    /// table name.
    /// </summary>
    [MappingClass("lookup_opportunitytypes")]
	[Revision("1.0.0.0")]
	public class lookup_opportunitytypes : RelationalMapping
	{
	    [Field("code")]
		[SqlType("varchar",20)]
		[NotNull()]		[PrimaryKey()]		public String code;

		[Field("description")]
		[SqlType("varchar",100)]
		public String description;

		[Field("qbi_listid")]
		[SqlType("varchar",36)]
		public String qbi_listid;

		[Field("syncaction")]
		[SqlType("varchar",20)]
		public String syncaction;

		[Field("addedby")]
		[SqlType("varchar",20)]
		public String addedby;

		[Field("addedon")]
		[SqlType("datetime",-1)]
		public DateTime? addedon;

		[Field("updatedby")]
		[SqlType("varchar",20)]
		public String updatedby;

		[Field("updatedon")]
		[SqlType("datetime",-1)]
		public DateTime? updatedon;

		[Field("displaysequence")]
		[SqlType("smallint",-1)]
		public int? displaysequence;


		public override void computeAdd()
		{
		}

		public override void computeEdit()
		{
		}

		public override void validate()
		{
		}

        public lookup_opportunitytypes (QueryParams q) : base(q) {}

    }
    /// <summary>
    /// Differs from the shared shape in two columns: it has qbi_qbtypelistid instead of qbi_listid,
    /// and it adds iscreditcard.
    /// </summary>
    [MappingClass("lookup_paymenttypes")]
	[Revision("1.0.0.0")]
	public class lookup_paymenttypes : RelationalMapping
	{
	    [Field("code")]
		[SqlType("varchar",20)]
		[NotNull()]		[PrimaryKey()]		public String code;

		[Field("description")]
		[SqlType("varchar",100)]
		public String description;

		/// <summary>
		/// Declared as 36 characters, the same size as the qbi_listid columns in the other classes.
		/// </summary>
		[Field("qbi_qbtypelistid")]
		[SqlType("varchar",36)]
		public String qbi_qbtypelistid;

		[Field("syncaction")]
		[SqlType("varchar",20)]
		public String syncaction;

		[Field("addedby")]
		[SqlType("varchar",20)]
		public String addedby;

		[Field("addedon")]
		[SqlType("datetime",-1)]
		public DateTime? addedon;

		[Field("updatedby")]
		[SqlType("varchar",20)]
		public String updatedby;

		[Field("updatedon")]
		[SqlType("datetime",-1)]
		public DateTime? updatedon;

		/// <summary>
		/// The column holds one character at most, so a value such as "Yes" is too long for
		/// varchar(1). Any meaning of the single character is not set anywhere in this class.
		/// </summary>
		[Field("iscreditcard")]
		[SqlType("varchar",1)]
		public String iscreditcard;

		[Field("displaysequence")]
		[SqlType("smallint",-1)]
		public int? displaysequence;


		public override void computeAdd()
		{
		}

		public override void computeEdit()
		{
		}

		public override void validate()
		{
		}

        public lookup_paymenttypes (QueryParams q) : base(q) {}

    }
    /// <summary>
    /// The description here allows 254 characters, not 100 as in most other classes. This class has
    /// qbi_qbitemtype, 25 characters, where the others have a list id.
    /// </summary>
    [MappingClass("lookup_productcategories")]
	[Revision("1.0.0.0")]
	public class lookup_productcategories : RelationalMapping
	{
	    [Field("code")]
		[SqlType("varchar",20)]
		[NotNull()]		[PrimaryKey()]		public String code;

		[Field("description")]
		[SqlType("varchar",254)]
		public String description;

		[Field("qbi_qbitemtype")]
		[SqlType("varchar",25)]
		public String qbi_qbitemtype;

		[Field("syncaction")]
		[SqlType("varchar",20)]
		public String syncaction;

		[Field("addedby")]
		[SqlType("varchar",20)]
		public String addedby;

		[Field("addedon")]
		[SqlType("datetime",-1)]
		public DateTime? addedon;

		[Field("updatedby")]
		[SqlType("varchar",20)]
		public String updatedby;

		[Field("updatedon")]
		[SqlType("datetime",-1)]
		public DateTime? updatedon;

		[Field("displaysequence")]
		[SqlType("smallint",-1)]
		public int? displaysequence;


		public override void computeAdd()
		{
		}

		public override void computeEdit()
		{
		}

		public override void validate()
		{
		}

        public lookup_productcategories (QueryParams q) : base(q) {}

    }
    /// <summary>
    /// Follows the shared shape, but the key column is 31 characters long, not 20.
    /// </summary>
    [MappingClass("lookup_productlocations")]
	[Revision("1.0.0.0")]
	public class lookup_productlocations : RelationalMapping
	{
	    /// <summary>
	    /// A code of length 21 to 31 fits this key but would not fit the 20-character code columns
	    /// in the other lookup classes.
	    /// </summary>
	    [Field("code")]
		[SqlType("varchar",31)]
		[NotNull()]		[PrimaryKey()]		public String code;

		[Field("description")]
		[SqlType("varchar",100)]
		public String description;

		[Field("qbi_listid")]
		[SqlType("varchar",36)]
		public String qbi_listid;

		[Field("syncaction")]
		[SqlType("varchar",20)]
		public String syncaction;

		[Field("addedby")]
		[SqlType("varchar",20)]
		public String addedby;

		[Field("addedon")]
		[SqlType("datetime",-1)]
		public DateTime? addedon;

		[Field("updatedby")]
		[SqlType("varchar",20)]
		public String updatedby;

		[Field("updatedon")]
		[SqlType("datetime",-1)]
		public DateTime? updatedon;

		[Field("displaysequence")]
		[SqlType("smallint",-1)]
		public int? displaysequence;


		public override void computeAdd()
		{
		}

		public override void computeEdit()
		{
		}

		public override void validate()
		{
		}

        public lookup_productlocations (QueryParams q) : base(q) {}

    }
    /// <summary>
    /// Adds a percentcomplete column and a projecttype column to the shared columns.
    /// </summary>
    [MappingClass("lookup_projectstage")]
	[Revision("1.0.0.0")]
	public class lookup_projectstage : RelationalMapping
	{
	    [Field("code")]
		[SqlType("varchar",20)]
		[NotNull()]		[PrimaryKey()]		public String code;

		[Field("description")]
		[SqlType("varchar",100)]
		public String description;

		/// <summary>
		/// SQL float with no length is stored in double?, which has the same 8-byte precision. A
		/// null means no value was loaded or set, because no range is checked here.
		/// </summary>
		[Field("percentcomplete")]
		[SqlType("float",-1)]
		public double? percentcomplete;

		/// <summary>
		/// This is a plain 20-character string, the same size as the code column in
		/// lookup_projecttypes. No link between the two is declared in this class.
		/// </summary>
		[Field("projecttype")]
		[SqlType("varchar",20)]
		public String projecttype;

		[Field("qbi_listid")]
		[SqlType("varchar",36)]
		public String qbi_listid;

		[Field("syncaction")]
		[SqlType("varchar",20)]
		public String syncaction;

		[Field("addedby")]
		[SqlType("varchar",20)]
		public String addedby;

		[Field("addedon")]
		[SqlType("datetime",-1)]
		public DateTime? addedon;

		[Field("updatedby")]
		[SqlType("varchar",20)]
		public String updatedby;

		[Field("updatedon")]
		[SqlType("datetime",-1)]
		public DateTime? updatedon;

		[Field("displaysequence")]
		[SqlType("smallint",-1)]
		public int? displaysequence;


		public override void computeAdd()
		{
		}

		public override void computeEdit()
		{
		}

		public override void validate()
		{
		}

        public lookup_projectstage (QueryParams q) : base(q) {}

    }
    /// <summary>
    /// Has the shared columns plus projecttype. Unlike lookup_projectstage, it has no
    /// percentcomplete column.
    /// </summary>
    [MappingClass("lookup_projectstatus")]
	[Revision("1.0.0.0")]
	public class lookup_projectstatus : RelationalMapping
	{
	    [Field("code")]
		[SqlType("varchar",20)]
		[NotNull()]		[PrimaryKey()]		public String code;

		[Field("description")]
		[SqlType("varchar",100)]
		public String description;

		[Field("projecttype")]
		[SqlType("varchar",20)]
		public String projecttype;

		[Field("qbi_listid")]
		[SqlType("varchar",36)]
		public String qbi_listid;

		[Field("syncaction")]
		[SqlType("varchar",20)]
		public String syncaction;

		[Field("addedby")]
		[SqlType("varchar",20)]
		public String addedby;

		[Field("addedon")]
		[SqlType("datetime",-1)]
		public DateTime? addedon;

		[Field("updatedby")]
		[SqlType("varchar",20)]
		public String updatedby;

		[Field("updatedon")]
		[SqlType("datetime",-1)]
		public DateTime? updatedon;

		[Field("displaysequence")]
		[SqlType("smallint",-1)]
		public int? displaysequence;


		public override void computeAdd()
		{
		}

		public override void computeEdit()
		{
		}

		public override void validate()
		{
		}

        public lookup_projectstatus (QueryParams q) : base(q) {}

    }
    /// <summary>
    /// Adds an isopportunity column to the shared columns.
    /// </summary>
    [MappingClass("lookup_projecttypes")]
	[Revision("1.0.0.0")]
	public class lookup_projecttypes : RelationalMapping
	{
	    [Field("code")]
		[SqlType("varchar",20)]
		[NotNull()]		[PrimaryKey()]		public String code;

		[Field("description")]
		[SqlType("varchar",100)]
		public String description;

		/// <summary>
		/// This flag is stored as text up to 15 characters, not as bit. No allowed values are
		/// listed in this class.
		/// </summary>
		[Field("isopportunity")]
		[SqlType("varchar",15)]
		public String isopportunity;

		[Field("qbi_listid")]
		[SqlType("varchar",36)]
		public String qbi_listid;

		[Field("syncaction")]
		[SqlType("varchar",20)]
		public String syncaction;

		[Field("addedby")]
		[SqlType("varchar",20)]
		public String addedby;

		[Field("addedon")]
		[SqlType("datetime",-1)]
		public DateTime? addedon;

		[Field("updatedby")]
		[SqlType("varchar",20)]
		public String updatedby;

		[Field("updatedon")]
		[SqlType("datetime",-1)]
		public DateTime? updatedon;

		[Field("displaysequence")]
		[SqlType("smallint",-1)]
		public int? displaysequence;


		public override void computeAdd()
		{
		}

		public override void computeEdit()
		{
		}

		public override void validate()
		{
		}

        public lookup_projecttypes (QueryParams q) : base(q) {}

    }
    /// <summary>
    /// This class has no qbi column. The syncaction field is declared after the audit fields here,
    /// but a field's position in the class does not change its column name.
    /// </summary>
    [MappingClass("lookup_quotestatus")]
	[Revision("1.0.0.0")]
	public class lookup_quotestatus : RelationalMapping
	{
	    [Field("code")]
		[SqlType("varchar",20)]
		[NotNull()]		[PrimaryKey()]		public String code;

		[Field("description")]
		[SqlType("varchar",100)]
		public String description;

		[Field("addedby")]
		[SqlType("varchar",20)]
		public String addedby;

		[Field("addedon")]
		[SqlType("datetime",-1)]
		public DateTime? addedon;

		[Field("updatedby")]
		[SqlType("varchar",20)]
		public String updatedby;

		[Field("updatedon")]
		[SqlType("datetime",-1)]
		public DateTime? updatedon;

		[Field("syncaction")]
		[SqlType("varchar",20)]
		public String syncaction;

		[Field("displaysequence")]
		[SqlType("smallint",-1)]
		public int? displaysequence;


		public override void computeAdd()
		{
		}

		public override void computeEdit()
		{
		}

		public override void validate()
		{
		}

        public lookup_quotestatus (QueryParams q) : base(q) {}

    }
    /// <summary>
    /// This table is separate from lookup_quotestatus. It uses nvarchar where lookup_quotestatus
    /// uses varchar, and it has no syncaction column.
    /// </summary>
    [MappingClass("lookup_quotestatus1")]
	[Revision("1.0.0.0")]
	public class lookup_quotestatus1 : RelationalMapping
	{
	    /// <summary>
	    /// Code is marked NotNull but carries no PrimaryKey attribute, unlike the code field in
	    /// lookup_quotestatus.
	    /// </summary>
	    [Field("code")]
		[SqlType("nvarchar",20)]
		[NotNull()]		public String code;

		[Field("description")]
		[SqlType("nvarchar",100)]
		public String description;

		[Field("addedby")]
		[SqlType("nvarchar",20)]
		public String addedby;

		[Field("addedon")]
		[SqlType("datetime",-1)]
		public DateTime? addedon;

		[Field("updatedby")]
		[SqlType("nvarchar",20)]
		public String updatedby;

		[Field("updatedon")]
		[SqlType("datetime",-1)]
		public DateTime? updatedon;

		[Field("displaysequence")]
		[SqlType("smallint",-1)]
		public int? displaysequence;


		public override void computeAdd()
		{
		}

		public override void computeEdit()
		{
		}

		public override void validate()
		{
		}

        public lookup_quotestatus1 (QueryParams q) : base(q) {}

    }
    /// <summary>
    /// Has only the code, description, audit and syncaction columns. It has no displaysequence and
    /// no qbi column.
    /// </summary>
    [MappingClass("lookup_reportmodules")]
	[Revision("1.0.0.0")]
	public class lookup_reportmodules : RelationalMapping
	{
	    [Field("code")]
		[SqlType("varchar",20)]
		[NotNull()]		[PrimaryKey()]		public String code;

		[Field("description")]
		[SqlType("varchar",100)]
		public String description;

		[Field("addedby")]
		[SqlType("varchar",20)]
		public String addedby;

		[Field("addedon")]
		[SqlType("datetime",-1)]
		public DateTime? addedon;

		[Field("updatedby")]
		[SqlType("varchar",20)]
		public String updatedby;

		[Field("updatedon")]
		[SqlType("datetime",-1)]
		public DateTime? updatedon;

		[Field("syncaction")]
		[SqlType("varchar",20)]
		public String syncaction;


		public override void computeAdd()
		{
		}

		public override void computeEdit()
		{
		}

		public override void validate()
		{
		}

        public lookup_reportmodules (QueryParams q) : base(q) {}

    }
    /// <summary>
    /// Has a 2-character key and a qbi_qbtaxlistid column where most other classes have qbi_listid.
    /// </summary>
    [MappingClass("lookup_states")]
	[Revision("1.0.0.0")]
	public class lookup_states : RelationalMapping
	{
	    /// <summary>
	    /// The key fits at most two characters, so a three-letter code is too long for this column.
	    /// </summary>
	    [Field("code")]
		[SqlType("varchar",2)]
		[NotNull()]		[PrimaryKey()]		public String code;

		[Field("description")]
		[SqlType("varchar",100)]
		public String description;

		[Field("qbi_qbtaxlistid")]
		[SqlType("varchar",36)]
		public String qbi_qbtaxlistid;

		[Field("addedby")]
		[SqlType("varchar",20)]
		public String addedby;

		[Field("addedon")]
		[SqlType("datetime",-1)]
		public DateTime? addedon;

		[Field("updatedby")]
		[SqlType("varchar",20)]
		public String updatedby;

		[Field("updatedon")]
		[SqlType("datetime",-1)]
		public DateTime? updatedon;

		[Field("syncaction")]
		[SqlType("varchar",20)]
		public String syncaction;

		[Field("displaysequence")]
		[SqlType("smallint",-1)]
		public int? displaysequence;


		public override void computeAdd()
		{
		}

		public override void computeEdit()
		{
		}

		public override void validate()
		{
		}

        public lookup_states (QueryParams q) : base(q) {}

    }
    /// <summary>
    /// Holds paired sales and purchase rate and description columns, plus an agency column. Unlike
    /// most of the other classes, it has no displaysequence.
    /// </summary>
    [MappingClass("lookup_tax")]
	[Revision("1.0.0.0")]
	public class lookup_tax : RelationalMapping
	{
	    /// <summary>
	    /// At 100 characters this is the longest key in this set, five times the usual 20.
	    /// </summary>
	    [Field("code")]
		[SqlType("varchar",100)]
		[NotNull()]		[PrimaryKey()]		public String code;

		[Field("description")]
		[SqlType("varchar",100)]
		public String description;

		/// <summary>
		/// The rate is a nullable double. Because this class does no scaling, the stored number is
		/// taken as given, for example 0.0825 or 8.25.
		/// </summary>
		[Field("salestaxrate")]
		[SqlType("float",-1)]
		public double? salestaxrate;

		[Field("salesdescr")]
		[SqlType("varchar",254)]
		public String salesdescr;

		[Field("purchtaxrate")]
		[SqlType("float",-1)]
		public double? purchtaxrate;

		[Field("purchdescr")]
		[SqlType("varchar",254)]
		public String purchdescr;

		[Field("agency")]
		[SqlType("varchar",254)]
		public String agency;

		[Field("qbi_listid")]
		[SqlType("varchar",36)]
		public String qbi_listid;

		[Field("syncaction")]
		[SqlType("varchar",20)]
		public String syncaction;

		[Field("addedby")]
		[SqlType("varchar",20)]
		public String addedby;

		[Field("addedon")]
		[SqlType("datetime",-1)]
		public DateTime? addedon;

		[Field("updatedby")]
		[SqlType("varchar",20)]
		public String updatedby;

		[Field("updatedon")]
		[SqlType("datetime",-1)]
		public DateTime? updatedon;


		public override void computeAdd()
		{
		}

		public override void computeEdit()
		{
		}

		public override void validate()
		{
		}

        public lookup_tax (QueryParams q) : base(q) {}

    }
    /// <summary>
    /// Has the shared columns except any qbi column.
    /// </summary>
    [MappingClass("lookup_territories")]
	[Revision("1.0.0.0")]
	public class lookup_territories : RelationalMapping
	{
	    [Field("code")]
		[SqlType("varchar",20)]
		[NotNull()]		[PrimaryKey()]		public String code;

		[Field("description")]
		[SqlType("varchar",100)]
		public String description;

		[Field("syncaction")]
		[SqlType("varchar",20)]
		public String syncaction;

		[Field("addedby")]
		[SqlType("varchar",20)]
		public String addedby;

		[Field("addedon")]
		[SqlType("datetime",-1)]
		public DateTime? addedon;

		[Field("updatedby")]
		[SqlType("varchar",20)]
		public String updatedby;

		[Field("updatedon")]
		[SqlType("datetime",-1)]
		public DateTime? updatedon;

		[Field("displaysequence")]
		[SqlType("smallint",-1)]
		public int? displaysequence;


		public override void computeAdd()
		{
		}

		public override void computeEdit()
		{
		}

		public override void validate()
		{
		}

        public lookup_territories (QueryParams q) : base(q) {}

    }
    /// <summary>
    /// Does not follow the lookup shape: it has mixed-case column names, no code or description,
    /// and no field marked PrimaryKey.
    /// </summary>
    [MappingClass("lookup_tsheetscustomfields")]
	[Revision("1.0.0.0")]
	public class lookup_tsheetscustomfields : RelationalMapping
	{
	    [Field("Name")]
		[SqlType("varchar",50)]
		[NotNull()]		public String Name;

		/// <summary>
		/// The field is declared int? even though the column is NotNull, so the C# type does not
		/// enforce the attribute. A new instance holds null here until it is assigned.
		/// </summary>
		[Field("Customfield_id")]
		[SqlType("int",-1)]
		[NotNull()]		public int? Customfield_id;

		[Field("Short_code")]
		[SqlType("varchar",50)]
		[NotNull()]		public String Short_code;

		/// <summary>
		/// A bit column is held in bool?. As with the other NotNull fields in this class, a null is
		/// allowed by the C# type.
		/// </summary>
		[Field("Active")]
		[SqlType("bit",-1)]
		[NotNull()]		public bool? Active;

		/// <summary>
		/// Last_modified, Created and LastImport are all NotNull datetimes held in DateTime?, and
		/// none of them is filled in by this class's empty overrides.
		/// </summary>
		[Field("Last_modified")]
		[SqlType("datetime",-1)]
		[NotNull()]		public DateTime? Last_modified;

		[Field("Created")]
		[SqlType("datetime",-1)]
		[NotNull()]		public DateTime? Created;

		[Field("LastImport")]
		[SqlType("datetime",-1)]
		[NotNull()]		public DateTime? LastImport;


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
        /// Like every other class here, this class leaves construction to RelationalMapping with
        /// the given QueryParams.
        /// </summary>
        public lookup_tsheetscustomfields (QueryParams q) : base(q) {}

    }

	
}
