/*
 * Four row-mapping classes derive from RelationalMapping, and each is tagged with a MappingClass
 * name and a Revision. Every public field carries a Field name and an SqlType with a length
 * argument, which is -1 for types that take no length, such as float, datetime and smallint. The
 * key field of each class also carries NotNull and PrimaryKey. All the computeAdd, computeEdit and
 * validate overrides are empty, so the only work done here is handing QueryParams to the base
 * constructor.
 */
using System;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    #region lookup_vat
    [MappingClass("lookup_vat"), Revision("1.0.0.0")]
    public class lookup_vat : RelationalMapping
    {
        #region Fields
        /// <summary>
        /// The column is marked NotNull, but the field is a plain string, so it stays null in
        /// memory until something assigns it.
        /// </summary>
        [Field("vatcode"), SqlType("varchar", 100), NotNull, PrimaryKey]
        public string vatcode;

        [Field("description"), SqlType("varchar", 100)]
        public string description;
      
        /// <summary>
        /// The float column maps to double?, so a row with no rate reads back as null, not 0; the
        /// same holds for purchtaxrate.
        /// </summary>
        [Field("salestaxrate"), SqlType("float", -1)]
        public double? salestaxrate;

        [Field("salesdescr"), SqlType("varchar", 254)]
        public string salesdescr;

        [Field("purchtaxrate"), SqlType("float", -1)]
        public double? purchtaxrate;

        [Field("purchdescr"), SqlType("varchar", 254)]
        public string purchdescr;

        [Field("agency"), SqlType("varchar", 254)]
        public string agency;

        [Field("qbi_listid"), SqlType("varchar", 36)]
        public string qbi_listid;

        [Field("syncaction"), SqlType("varchar", 20)]
        public string syncaction;

        [Field("addedby"), SqlType("varchar", 20)]
        public string addedby;

        [Field("addedon"), SqlType("datetime", -1)]
        public DateTime? addedon;

        [Field("updatedby"), SqlType("varchar", 20)]
        public string updatedby;

        [Field("updatedon"), SqlType("datetime", -1)]
        public DateTime? updatedon;

        /// <summary>
        /// The smallint column is held in an int?, so the field accepts values outside
        /// -32768..32767 that the column cannot store.
        /// </summary>
        [Field("displaysequence"), SqlType("smallint", -1)]
        public int? displaysequence;
        #endregion

        #region Methods
        /// <summary>
        /// The three overrides here have empty bodies, so this class adds no computation or
        /// validation of its own on add, edit or validate.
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
        #endregion

        #region Constructors
        /// <summary>
        /// This is the only constructor, so an instance cannot exist without a QueryParams, which
        /// is passed unchanged to RelationalMapping.
        /// </summary>
        public lookup_vat(QueryParams q) : base(q) { }
        #endregion
    }
    #endregion

    #region lookup_wagetype
    [MappingClass("lookup_wagetype"), Revision("1.0.0.0")]
    public class lookup_wagetype : RelationalMapping
    {
        #region Fields
        /// <summary>
        /// The string key is limited to 31 characters, while lookup_vat.vatcode allows 100.
        /// </summary>
        [Field("code"), SqlType("varchar", 31), NotNull, PrimaryKey]
        public string code;

        [Field("description"), SqlType("varchar", 100)]
        public string description;

        [Field("addedby"), SqlType("varchar", 20)]
        public string addedby;

        [Field("addedon"), SqlType("datetime", -1)]
        public DateTime? addedon;

        [Field("updatedby"), SqlType("varchar", 20)]
        public string updatedby;

        [Field("updatedon"), SqlType("datetime", -1)]
        public DateTime? updatedon;

        [Field("syncaction"), SqlType("varchar", 20)]
        public string syncaction;

        [Field("displaysequence"), SqlType("smallint", -1)]
        public int? displaysequence;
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
        public lookup_wagetype(QueryParams q) : base(q) { }
        #endregion
    }
    #endregion

    #region lookup_zipcodes
    [MappingClass("lookup_zipcodes"), Revision("1.0.0.0")]
    public class lookup_zipcodes: RelationalMapping
    {
        #region Fields
        /// <summary>
        /// Unlike the string keys in this file, this key is an int column exposed as int?, so it is
        /// null until assigned.
        /// </summary>
        [Field("zipid"), SqlType("int", -1), NotNull, PrimaryKey]
        public int? zipid;

        [Field("zipcode"), SqlType("varchar", 10)]
        public string zipcode;

        /// <summary>
        /// At varchar 2, a longer state value cannot be stored in the column.
        /// </summary>
        [Field("state"), SqlType("varchar", 2)]
        public string state;

        [Field("city"), SqlType("varchar", 30)]
        public string city;

        [Field("country"), SqlType("varchar", 20)]
        public string country;

        [Field("addedby"), SqlType("varchar", 20)]
        public string addedby;

        [Field("ziptype"), SqlType("varchar", 10)]
        public string ziptype;

        [Field("addedon"), SqlType("datetime", -1)]
        public DateTime? addedon;

        [Field("updatedby"), SqlType("varchar", 20)]
        public string updatedby;

        [Field("updatedon"), SqlType("datetime", -1)]
        public DateTime? updatedon;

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
        public lookup_zipcodes(QueryParams q) : base(q) {}
        #endregion
    }
    #endregion

    #region lookup_zipcodes_vcode
    [MappingClass("lookup_zipcodes_vcode"), Revision("1.0.0.0")]
    public class lookup_zipcodes_vcode : RelationalMapping
    {
        #region Fields
        /// <summary>
        /// This key is limited to two characters, the same width as lookup_zipcodes.state.
        /// </summary>
        [Field("vcode"), SqlType("varchar", 2), NotNull, PrimaryKey]
        public string vcode;

        [Field("description"), SqlType("varchar", 100)]
        public string description;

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
        public lookup_zipcodes_vcode(QueryParams q) : base(q) { }
        #endregion
    }
    #endregion
}
