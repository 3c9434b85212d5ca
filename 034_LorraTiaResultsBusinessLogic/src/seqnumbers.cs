/*
 * Maps the "seqnumbers" table to a RelationalMapping subclass, with one nullable int column per
 * field, declared only through Field and SqlType attributes. The class holds no logic: the compute
 * and validate overrides are empty, and the constructor passes its QueryParams straight to the
 * base class.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic {
    [MappingClass ("seqnumbers"), Revision ("1.0.0.0")]
    public class seqnumbers : RelationalMapping {
        /// <summary>
        /// Each C# field name matches its Field column name. The "int" type is given a length of
        /// -1, the same placeholder length this document uses for every fixed-size SQL type, while
        /// varchar columns carry a real length.
        /// </summary>
        [Field ("results_contacts"), SqlType ("int", -1)]
        public int? results_contacts;
        [Field ("results_contactassociates"), SqlType ("int", -1)]
        public int? results_contactassociates;
        [Field ("results_contactcategories"), SqlType ("int", -1)]
        public int? results_contactcategories;
        [Field ("results_activities"), SqlType ("int", -1)]
        public int? results_activities;
        [Field ("results_documents"), SqlType ("int", -1)]
        public int? results_documents;
        [Field ("results_expenses"), SqlType ("int", -1)]
        public int? results_expenses;
        [Field ("results_orders"), SqlType ("int", -1)]
        public int? results_orders;
        [Field ("results_ordersdetails"), SqlType ("int", -1)]
        public int? results_ordersdetails;
        [Field ("results_payments"), SqlType ("int", -1)]
        public int? results_payments;
        [Field ("results_products"), SqlType ("int", -1)]
        public int? results_products;
        [Field ("results_recurrences"), SqlType ("int", -1)]
        public int? results_recurrences;
        [Field ("results_reports"), SqlType ("int", -1)]
        public int? results_reports;
        [Field ("lookup_zipcodes"), SqlType ("int", -1)]
        public int? lookup_zipcodes;
        /// <summary>
        /// Unlike swletters and usersettings, no column here is marked NotNull or PrimaryKey.
        /// </summary>
        [Field ("secusers"), SqlType("int", -1)]
        public int? secusers;
        [Field ("secgroups"), SqlType("int", -1)]
        public int? secgroups;
        [Field ("usernbr"), SqlType("int", -1)]
        public int? usernbr;
        [Field ("queryid"), SqlType("int", -1)]
        public int? queryid;
        [Field ("activitiesproductsid"), SqlType("int", -1)]
        public int? activitiesproductsid;
        [Field ("eventid"), SqlType("int", -1)]
        public int? eventid;
        [Field ("eventsdetailid"), SqlType("int", -1)]
        public int? eventsdetailid;
        [Field ("results_homepages"), SqlType("int", -1)]
        public int? results_homepages;
        [Field ("results_quotes"), SqlType("int", -1)]
        public int? results_quotes;
        [Field ("results_quotesdetail"), SqlType("int", -1)]
        public int? results_quotesdetail;
        [Field ("col_id"), SqlType("int", -1)]
        public int? col_id;
        /// <summary>
        /// The column name tab_linkid also appears in swletters.
        /// </summary>
        [Field ("tab_linkid"), SqlType("int", -1)]
        public int? tab_linkid;
        [Field ("grid_id"), SqlType("int", -1)]
        public int? grid_id;
        [Field ("results_salesorders"), SqlType("int", -1)]
        public int? results_salesorders;
        [Field ("results_salesordersdetails"), SqlType("int", -1)]
        public int? results_salesordersdetails;
        [Field ("results_purchaseorders"), SqlType("int", -1)]
        public int? results_purchaseorders;
        [Field ("results_purchaseordersdetails"), SqlType("int", -1)]
        public int? results_purchaseordersdetails;
        [Field ("results_organizations"), SqlType("int", -1)]
        public int? results_organizations;
        [Field ("results_projects"), SqlType("int", -1)]
        public int? results_projects;
        [Field ("results_productgroups"), SqlType("int", -1)]
        public int? results_productgroups;
        [Field ("results_productgroupsdetail"), SqlType("int", -1)]
        public int? results_productgroupsdetail;
        [Field ("productsorderedid"), SqlType("int", -1)]
        public int? productsorderedid;
        [Field ("results_events"), SqlType("int", -1)]
        public int? results_events;
        [Field ("productsordereddetailid"), SqlType("int", -1)]
        public int? productsordereddetailid;
        [Field ("results_eventsdetail"), SqlType("int", -1)]
        public int? results_eventsdetail;
        /// <summary>
        /// When adding a column, both the Field attribute and the C# field need the new name,
        /// because this class declares both.
        /// </summary>
        [Field ("results_savedfilters"), SqlType("int", -1)]
        public int? results_savedfilters;

        /// <summary>
        /// Nothing is derived when a row is added.
        /// </summary>
        public override void computeAdd () {

        }

        /// <summary>
        /// Nothing is derived when a row is edited.
        /// </summary>
        public override void computeEdit () {

        }

        /// <summary>
        /// No class-level validation is added here.
        /// </summary>
        public override void validate () {

        }

        /// <summary>
        /// Adds no state of its own and hands the QueryParams to RelationalMapping unchanged.
        /// </summary>
        public seqnumbers(QueryParams q) : base(q) {

        }
    }
}
