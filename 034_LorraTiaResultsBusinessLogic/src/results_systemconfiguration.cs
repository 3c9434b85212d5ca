/*
 * Maps the results_systemconfiguration table onto a class in which each public field stands for
 * one column, bound by its Field and SqlType attributes. The class holds no logic of its own. Its
 * three overrides are empty, and its constructor only hands the QueryParams to RelationalMapping,
 * so all loading, saving and checking comes from the base class. No field carries a PrimaryKey
 * attribute, so nothing here names a row key. Value-type columns use nullable C# types, so an
 * empty column has a null to land in.
 */
using LorraTia.Results.Framework;
using System;

namespace LorraTia.Results.BusinessLogic
{
    [Revision("1.0.0.0")]
    [MappingClass("results_systemconfiguration")]
    public class results_systemconfiguration : RelationalMapping
    {
        /// <summary>
        /// The six version columns are smallint in the table but int? here, so the field accepts
        /// values the column cannot store. Smallint runs from -32768 to 32767, so a value of 40000
        /// fits the field but not the column. The size is given as -1 wherever no fixed length is
        /// set, which here includes the long varchar text columns further down.
        /// </summary>
        [Field("ref_majorver"), SqlType("smallint", -1)]
        public int? ref_majorver;
        [Field("ref_minorver"), SqlType("smallint", -1)]
        public int? ref_minorver;
        [Field("ref_revision"), SqlType("smallint", -1)]
        public int? ref_revision;
        /// <summary>
        /// This second set of major, minor and revision values is stored exactly like the three
        /// above, so the two sets line up field by field.
        /// </summary>
        [Field("dconv_majorver"), SqlType("smallint", -1)]
        public int? dconv_majorver;
        [Field("dconv_minorver"), SqlType("smallint", -1)]
        public int? dconv_minorver;
        [Field("dconv_revision"), SqlType("smallint", -1)]
        public int? dconv_revision;
        /// <summary>
        /// user01desc to user18desc allow 15 characters each, while user19desc and user20desc allow
        /// 20. A 16-character label therefore fits only the last two.
        /// </summary>
        [Field("user01desc"), SqlType("varchar", 15)]
        public string user01desc;
        [Field("user02desc"), SqlType("varchar", 15)]
        public string user02desc;
        [Field("user03desc"), SqlType("varchar", 15)]
        public string user03desc;
        [Field("user04desc"), SqlType("varchar", 15)]
        public string user04desc;
        [Field("user05desc"), SqlType("varchar", 15)]
        public string user05desc;
        [Field("user06desc"), SqlType("varchar", 15)]
        public string user06desc;
        [Field("user07desc"), SqlType("varchar", 15)]
        public string user07desc;
        [Field("user08desc"), SqlType("varchar", 15)]
        public string user08desc;
        [Field("user09desc"), SqlType("varchar", 15)]
        public string user09desc;
        [Field("user10desc"), SqlType("varchar", 15)]
        public string user10desc;
        [Field("user11desc"), SqlType("varchar", 15)]
        public string user11desc;
        [Field("user12desc"), SqlType("varchar", 15)]
        public string user12desc;
        [Field("user13desc"), SqlType("varchar", 15)]
        public string user13desc;
        [Field("user14desc"), SqlType("varchar", 15)]
        public string user14desc;
        [Field("user15desc"), SqlType("varchar", 15)]
        public string user15desc;
        [Field("user16desc"), SqlType("varchar", 15)]
        public string user16desc;
        [Field("user17desc"), SqlType("varchar", 15)]
        public string user17desc;
        [Field("user18desc"), SqlType("varchar", 15)]
        public string user18desc;
        [Field("user19desc"), SqlType("varchar", 20)]
        public string user19desc;
        [Field("user20desc"), SqlType("varchar", 20)]
        public string user20desc;
        /// <summary>
        /// The four event description columns allow 25 characters, more than any user description
        /// column.
        /// </summary>
        [Field("event01desc"), SqlType("varchar", 25)]
        public string event01desc;
        [Field("event02desc"), SqlType("varchar", 25)]
        public string event02desc;
        [Field("event03desc"), SqlType("varchar", 25)]
        public string event03desc;
        [Field("event04desc"), SqlType("varchar", 25)]
        public string event04desc;
        /// <summary>
        /// Nothing in this class writes the added and updated pairs, because computeAdd and
        /// computeEdit are empty. They hold only what is assigned to the object, or null.
        /// </summary>
        [Field("addedby"), SqlType("varchar", 20)]
        public string addedby;
        [Field("addedon"), SqlType("datetime", -1)]
        public DateTime? addedon;
        [Field("updatedby"), SqlType("varchar", 20)]
        public string updatedby;
        [Field("updatedon"), SqlType("datetime", -1)]
        public DateTime? updatedon;
        /// <summary>
        /// Every lic_ column is text except lic_reports. The counts, lic_isdemo and lic_demoexpires
        /// are varchar, so code that needs a number, a flag or a date from them must parse the
        /// string.
        /// </summary>
        [Field("lic_serial"), SqlType("varchar", 100)]
        public string lic_serial;
        [Field("lic_regname"), SqlType("varchar", 100)]
        public string lic_regname;
        [Field("lic_regcompany"), SqlType("varchar", 100)]
        public string lic_regcompany;
        [Field("lic_regaddress1"), SqlType("varchar", 100)]
        public string lic_regaddress1;
        [Field("lic_regaddress2"), SqlType("varchar", 100)]
        public string lic_regaddress2;
        [Field("lic_regaddress3"), SqlType("varchar", 100)]
        public string lic_regaddress3;
        [Field("lic_regaddress4"), SqlType("varchar", 100)]
        public string lic_regaddress4;
        [Field("lic_typecode"), SqlType("varchar", 20)]
        public string lic_typecode;
        [Field("lic_typename"), SqlType("varchar", 100)]
        public string lic_typename;
        [Field("lic_crm_count"), SqlType("varchar", 20)]
        public string lic_crm_count;
        [Field("lic_opt_count"), SqlType("varchar", 20)]
        public string lic_opt_count;
        [Field("lic_qbi_count"), SqlType("varchar", 20)]
        public string lic_qbi_count;
        [Field("lic_wam_count"), SqlType("varchar", 20)]
        public string lic_wam_count;
        [Field("lic_oim_count"), SqlType("varchar", 20)]
        public string lic_oim_count;
        [Field("lic_dbtype"), SqlType("varchar", 20)]
        public string lic_dbtype;
        [Field("lic_isdemo"), SqlType("varchar", 10)]
        public string lic_isdemo;
        [Field("lic_demoexpires"), SqlType("varchar", 20)]
        public string lic_demoexpires;
        /// <summary>
        /// A nullable bit has three states: true, false, or null when the column holds nothing.
        /// </summary>
        [Field("lic_reports"), SqlType("bit", -1)]
        public bool? lic_reports;
        /// <summary>
        /// A single-character column: any value longer than one character does not fit its length
        /// of 1.
        /// </summary>
        [Field("usersencrypted"), SqlType("varchar", 1)]
        public string usersencrypted;
        /// <summary>
        /// smtpserver, smtpto and smtpfrom each allow 254 characters, while supportemail below
        /// allows only 100.
        /// </summary>
        [Field("smtpserver"), SqlType("varchar", 254)]
        public string smtpserver;
        [Field("smtpto"), SqlType("varchar", 254)]
        public string smtpto;
        [Field("smtpfrom"), SqlType("varchar", 254)]
        public string smtpfrom;
        [Field("supportemail"), SqlType("varchar", 100)]
        public string supportemail;
        /// <summary>
        /// Each document email pairs a subject of up to 254 characters with a body that has no
        /// fixed length set. The -1 size marks that absence of a length, so bodies are not bound by
        /// the subject's limit.
        /// </summary>
        [Field("invoiceemailsubject"), SqlType("varchar", 254)]
        public string invoiceemailsubject;
        [Field("invoiceemailbody"), SqlType("varchar", -1)]
        public string invoiceemailbody;
        [Field("quoteemailsubject"), SqlType("varchar", 254)]
        public string quoteemailsubject;
        [Field("quoteemailbody"), SqlType("varchar", -1)]
        public string quoteemailbody;
        [Field("salesorderemailsubject"), SqlType("varchar", 254)]
        public string salesorderemailsubject;
        [Field("salesorderemailbody"), SqlType("varchar", -1)]
        public string salesorderemailbody;
        [Field("serviceorderemailsubject"), SqlType("varchar", 254)]
        public string serviceorderemailsubject;
        [Field("serviceorderemailbody"), SqlType("varchar", -1)]
        public string serviceorderemailbody;
        [Field("purchaseorderemailsubject"), SqlType("varchar", 254)]
        public string purchaseorderemailsubject;
        [Field("purchaseorderemailbody"), SqlType("varchar", -1)]
        public string purchaseorderemailbody;
        [Field("smtppassword"), SqlType("varchar", 250)]
        public string smtppassword;
        [Field("smtpuserid"), SqlType("varchar", 50)]
        public string smtpuserid;
        /// <summary>
        /// Both notification settings are nullable ints, so code reading them must handle a missing
        /// value instead of assuming zero.
        /// </summary>
        [Field("notificationinterval"), SqlType("int", -1)]
        public int? notificationinterval;
        [Field("notificationauditmaxsize"), SqlType("int", -1)]
        public int? notificationauditmaxsize;
        /// <summary>
        /// A null here means the column holds no time at all.
        /// </summary>
        [Field("notificationlastchecked"), SqlType("datetime", -1)]
        public DateTime? notificationlastchecked;
        [Field("belnorenid"), SqlType("varchar", 50)]
        public string belnorenid;
        [Field("attachmentsdefaultfolder"), SqlType("varchar", 254)]
        public string attachmentsdefaultfolder;
        [Field("syncaction"), SqlType("varchar", 20)]
        public string syncaction;
        /// <summary>
        /// A single varchar column with no fixed length set: its whole content is carried as one
        /// string, and this class neither splits nor parses it.
        /// </summary>
        [Field("companylevelconfigurationsettings"), SqlType("varchar", -1)]
        public string companylevelconfigurationsettings;
        /// <summary>
        /// The ccinvpmt_ columns allow 200 characters for the recipient list, the subject and the
        /// sender, and 250 for the two HTML fragments. invpmt_portalhomepageurl below also allows
        /// 200.
        /// </summary>
        [Field("ccinvpmt_sendnotificationemailsto"), SqlType("varchar", 200)]
        public string ccinvpmt_sendnotificationemailsto;
        [Field("ccinvpmt_emailsubject"), SqlType("varchar", 200)]
        public string ccinvpmt_emailsubject;
        [Field("ccinvpmt_emailpreamblehtml"), SqlType("varchar", 250)]
        public string ccinvpmt_emailpreamblehtml;
        [Field("ccinvpmt_emailpostscripthtml"), SqlType("varchar", 250)]
        public string ccinvpmt_emailpostscripthtml;
        [Field("ccinvpmt_emailfrom"), SqlType("varchar", 200)]
        public string ccinvpmt_emailfrom;
        [Field("invpmt_portalhomepageurl"), SqlType("varchar", 200)]
        public string invpmt_portalhomepageurl;
        [Field("tsheetsclientid"), SqlType("varchar", 254)]
        public string tsheetsclientid;
        [Field("tsheetsclientsecret"), SqlType("varchar", 254)]
        public string tsheetsclientsecret;
        [Field("tsheetsredirecturi"), SqlType("varchar", 200)]
        public string tsheetsredirecturi;
        [Field("tsheetstoken"), SqlType("varchar", 254)]
        public string tsheetstoken;
        [Field("tsheetsrefreshtoken"), SqlType("varchar", 254)]
        public string tsheetsrefreshtoken;
        [Field("geocodingkey"), SqlType("varchar", -1)]
        public string geocodingkey;
        [Field("qboerel"), SqlType("varchar", 250)]
        public string qboerel;
        [Field("qboeaccy"), SqlType("varchar", 250)]
        public string qboeaccy;
        [Field("qboesec"), SqlType("varchar", 250)]
        public string qboesec;
        [Field("belnorenrestpin"), SqlType("varchar", 20)]
        public string belnorenrestpin;
        [Field("belnorenqbfileid"), SqlType("varchar", 50)]
        public string belnorenqbfileid;
        [Field("belnorenrestemail"), SqlType("varchar", 50)]
        public string belnorenrestemail;
        /// <summary>
        /// The activity subject and body use the same sizes as the other document emails: 254 for
        /// the subject and no fixed length for the body.
        /// </summary>
        [Field("activityemailsubject"), SqlType("varchar", 254)]
        public string activityemailsubject;
        [Field("activityemailbody"), SqlType("varchar", -1)]
        public string activityemailbody;
        [Field("qboeacc"), SqlType("varchar", 250)]
        public string qboeacc;
        /// <summary>
        /// companyname allows 128 characters and customerID allows 20.
        /// </summary>
        [Field("companyname"), SqlType("varchar", 128)]
        public string companyname;
        [Field("customerID"), SqlType("varchar", 20)]
        public string customerID;
        /// <summary>
        /// Unlike the smallint version columns, client_port is int in both the field and the
        /// column, so the two ranges match.
        /// </summary>
        [Field("client_port"), SqlType("int", -1)]
        public int? client_port;
        [Field("wcf_server_name"), SqlType("varchar", 15)]
        public string wcf_server_name;
        /// <summary>
        /// This override is empty, so whatever the base class runs through this hook does nothing
        /// extra for this table.
        /// </summary>
        public override void computeAdd()
        {
        }

        /// <summary>
        /// This override is empty as well, so no field is derived or stamped on edit; updatedby and
        /// updatedon keep whatever was assigned.
        /// </summary>
        public override void computeEdit()
        {
        }

        /// <summary>
        /// No check runs here beyond what the base class and the column attributes impose. For
        /// example, a 16-character user01desc is not rejected by this method.
        /// </summary>
        public override void validate()
        {
        }

        /// <summary>
        /// The constructor forwards the QueryParams to RelationalMapping and sets no field itself.
        /// </summary>
        public results_systemconfiguration (QueryParams q)
            : base(q)
        {
        }
    }
}
