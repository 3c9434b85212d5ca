/*
 * Maps one row of the results_activities table onto typed public fields and supplies the add and
 * edit hooks that prepare and check a row before and after it is written. On add, computeAdd first
 * fills blank fields from the activity type's Lookup_ActivityTypes row in setDefaults, then
 * compute derives the date, time and duration columns; computeEdit runs only compute. validate
 * checks the referenced ids, the billing fields, the duration sign and, when the user's
 * configuration asks for it, schedule conflicts. For an activity marked completed, it fires the
 * activity type's event, which creates follow-up activities. A stored row fires the event at once,
 * while a new row sets processPending so that computeAfterAdd fires it once an activityid exists.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace LorraTia.Results.BusinessLogic
{
    using Results.Framework;

    /// <summary>
    /// Each public field is bound to the column named in its Field attribute; nullable value types
    /// let a missing database value stay distinct from 0, false or a default date.
    /// </summary>
    [MappingClass("results_activities")]
    [Revision("1.0.0.0")]
    public class results_activities : RelationalMapping
    {
        /// <summary>
        /// Primary key; it is null on a row that has not been inserted yet, which is why
        /// checkConflicts substitutes 0 and why auto events for a new completed row wait for
        /// computeAfterAdd.
        /// </summary>
        [Field("activityid"), SqlType("int", -1), NotNull, PrimaryKey]
        public int? activityid;
        [Field("contactid"), SqlType("int", -1)]
        public int? contactid;
        [Field("associateid"), SqlType("int", -1)]
        public int? associateid;
        [Field("documentid"), SqlType("int", -1)]
        public int? documentid;
        [Field("recurrenceid"), SqlType("int", -1)]
        public int? recurrenceid;
        [Field("billedinvoiceid"), SqlType("int", -1)]
        public int? billedinvoiceid;
        [Field("categoryid"), SqlType("int", -1)]
        public int? categoryid;
        /// <summary>
        /// Overwritten in compute by setActivityGroup whenever the lookup row has an ActivityGroup,
        /// but setDefaults compares it with "Services" before that happens, so that check sees the
        /// value the caller supplied.
        /// </summary>
        [Field("activitygroup"), SqlType("varchar", 15)]
        public string activitygroup;
        [Field("isemail"), SqlType("varchar", 1)]
        public string isemail;
        [Field("categorycode"), SqlType("varchar", 85)]
        public string categorycode;
        /// <summary>
        /// Set by processAutoEvent to the activityid of the completed activity whose event created
        /// this row.
        /// </summary>
        [Field("followup_activityid"), SqlType("int", -1)]
        public int? followup_activityid;
        [Field("eventid"), SqlType("int", -1)]
        public int? eventid;
        [Field("eventsdetailid"), SqlType("int", -1)]
        public int? eventsdetailid;
        [Field("activitytype"), SqlType("varchar", 20)]
        public string activitytype;
        [Field("activitystatus"), SqlType("varchar", 20)]
        public string activitystatus;
        [Field("priority"), SqlType("varchar", 1)]
        public string priority;
        /// <summary>
        /// "Y" marks the activity done; validate uses it to decide whether the activity type's auto
        /// events must be fired.
        /// </summary>
        [Field("completed"), SqlType("varchar", 1)]
        public string completed;
        [Field("timerhasrun"), SqlType("bit", 1)]
        public bool? timerhasrun;
        [Field("startdate"), SqlType("datetime", -1)]
        public DateTime? startdate;
        [Field("starttime"), SqlType("varchar", 8)]
        public string starttime;
        /// <summary>
        /// startdatetime and enddatetime are the source values; compute derives startdate,
        /// starttime, enddate and endtime from them.
        /// </summary>
        [Field("startdatetime"), SqlType("datetime", -1)]
        public DateTime? startdatetime;
        [Field("enddate"), SqlType("datetime", -1)]
        public DateTime? enddate;
        [Field("endtime"), SqlType("varchar", 8)]
        public string endtime;
        [Field("enddatetime"), SqlType("datetime", -1)]
        public DateTime? enddatetime;
        [Field("timerstart"), SqlType("datetime", -1)]
        public DateTime? timerstart;
        [Field("durationdays"), SqlType("smallint", -1)]
        public int? durationdays;
        [Field("durationhours"), SqlType("smallint", -1)]
        public int? durationhours;
        [Field("durationminutes"), SqlType("smallint", -1)]
        public int? durationminutes;
        /// <summary>
        /// Length in whole minutes; compute stores the ceiling of the start-to-end span, for
        /// example 90 minutes 20 seconds becomes 91.
        /// </summary>
        [Field("durationtotal"), SqlType("float", -1)]
        public double? durationtotal;
        [Field("alldayactivity"), SqlType("varchar", 1)]
        public string alldayactivity;
        [Field("description"), SqlType("varchar", 254)]
        public string description;
        [Field("location"), SqlType("varchar", 254)]
        public string location;
        [Field("assignedto"), SqlType("varchar", 20)]
        public string assignedto;
        /// <summary>
        /// Holds the "private" column; setDefaults fills "N" when it is empty, and processAutoEvent
        /// copies it onto follow-up activities.
        /// </summary>
        [Field("private"), SqlType("varchar", 1)]
        public string _private;
        [Field("showincalendar"), SqlType("varchar", 1)]
        public string showincalendar;
        [Field("showintaskpad"), SqlType("varchar", 1)]
        public string showintaskpad;
        [Field("showlinkedinfo"), SqlType("varchar", 1)]
        public string showlinkedinfo;
        [Field("colorincalendar"), SqlType("int", -1)]
        public int? colorincalendar;
        [Field("alarmisset"), SqlType("varchar", 1)]
        public string alarmisset;
        [Field("alarmremindbefore"), SqlType("float", -1)]
        public double? alarmremindbefore;
        [Field("nextalarm"), SqlType("datetime", -1)]
        public DateTime? nextalarm;
        [Field("hideintimesheet"), SqlType("varchar", 1)]
        public string hideintimesheet;
        [Field("billableactivity"), SqlType("varchar", 1)]
        public string billableactivity;
        [Field("budgetedquantity"), SqlType("float", -1)]
        public double? budgetedquantity;
        [Field("billquantity"), SqlType("float", -1)]
        public double? billquantity;
        [Field("productcode"), SqlType("varchar", 35)]
        public string productcode;
        [Field("overrideproductprice"), SqlType("varchar", 1)]
        public string overrideproductprice;
        /// <summary>
        /// setDefaults treats a stored 0 the same as null and replaces it with the lookup's default
        /// unit price.
        /// </summary>
        [Field("billunitprice"), SqlType("money", -1)]
        public double? billunitprice;
        [Field("productstotalprice"), SqlType("money", -1)]
        public double? productstotalprice;
        [Field("productstaxamount"), SqlType("money", -1)]
        public double? productstaxamount;
        [Field("productscount"), SqlType("smallint", -1)]
        public int? productscount;
        [Field("notificationtobesent"), SqlType("varchar", 1)]
        public string notificationtobesent;
        [Field("notificationscheduled"), SqlType("datetime", -1)]
        public DateTime? notificationscheduled;
        [Field("notificationsenton"), SqlType("datetime", -1)]
        public DateTime? notificationsenton;
        [Field("notificationto"), SqlType("varchar", 254)]
        public string notificationto;
        [Field("notificationcc"), SqlType("varchar", 254)]
        public string notificationcc;
        [Field("notificationbcc"), SqlType("varchar", 254)]
        public string notificationbcc;
        [Field("notificationsubject"), SqlType("varchar", 120)]
        public string notificationsubject;
        [Field("notificationmessage"), SqlType("varchar", -1)]
        public string notificationmessage;
        [Field("notificationincludedoc"), SqlType("varchar", 1)]
        public string notificationincludedoc;
        [Field("notes"), SqlType("varchar", -1)]
        public string notes;
        [Field("resolution"), SqlType("varchar", -1)]
        public string resolution;
        [Field("internalnotes"), SqlType("varchar", -1)]
        public string internalnotes;
        [Field("estprovidedby"), SqlType("varchar", 20)]
        public string estprovidedby;
        [Field("estprovideddate"), SqlType("datetime", -1)]
        public DateTime? estprovideddate;
        [Field("estsalesrep"), SqlType("varchar", 20)]
        public string estsalesrep;
        [Field("estuser01"), SqlType("varchar", 254)]
        public string estuser01;
        [Field("estuser02"), SqlType("varchar", 254)]
        public string estuser02;
        [Field("estuser03"), SqlType("varchar", 254)]
        public string estuser03;
        [Field("estuser04"), SqlType("varchar", 254)]
        public string estuser04;
        [Field("estuser05"), SqlType("varchar", 254)]
        public string estuser05;
        [Field("estuser06"), SqlType("datetime", -1)]
        public DateTime? estuser06;
        [Field("estuser07"), SqlType("datetime", -1)]
        public DateTime? estuser07;
        [Field("estuser08"), SqlType("float", -1)]
        public double? estuser08;
        [Field("estuser09"), SqlType("float", -1)]
        public double? estuser09;
        [Field("estuser10"), SqlType("int", -1)]
        public int? estuser10;
        [Field("srvprovidedby"), SqlType("varchar", 20)]
        public string srvprovidedby;
        [Field("srvprovideddate"), SqlType("datetime", -1)]
        public DateTime? srvprovideddate;
        [Field("srvsalesrep"), SqlType("varchar", 20)]
        public string srvsalesrep;
        [Field("srvuser01"), SqlType("varchar", 254)]
        public string srvuser01;
        [Field("srvuser02"), SqlType("varchar", 254)]
        public string srvuser02;
        [Field("srvuser03"), SqlType("varchar", 254)]
        public string srvuser03;
        [Field("srvuser04"), SqlType("varchar", 254)]
        public string srvuser04;
        [Field("srvuser05"), SqlType("varchar", 254)]
        public string srvuser05;
        [Field("srvuser06"), SqlType("datetime", -1)]
        public DateTime? srvuser06;
        [Field("srvuser07"), SqlType("datetime", -1)]
        public DateTime? srvuser07;
        [Field("activitystatuscode"), SqlType("varchar", 20)]
        public string activitystatuscode;
        [Field("srvuser08"), SqlType("float", -1)]
        public double? srvuser08;
        [Field("srvuser09"), SqlType("float", -1)]
        public double? srvuser09;
        [Field("srvuser10"), SqlType("int", -1)]
        public int? srvuser10;
        [Field("qbi_wagetype"), SqlType("varchar", 31)]
        public string qbi_wagetype;
        [Field("qbi_listid"), SqlType("varchar", 36)]
        public string qbi_listid;
        [Field("qbi_exportby"), SqlType("varchar", 20)]
        public string qbi_exportby;
        [Field("qbi_exporton"), SqlType("datetime", -1)]
        public DateTime? qbi_exporton;
        [Field("tsapprovedon"), SqlType("datetime", -1)]
        public DateTime? tsapprovedon;
        [Field("tsapprovedby"), SqlType("varchar", 20)]
        public string tsapprovedby;
        [Field("convertedtopoon"), SqlType("datetime", -1)]
        public DateTime? convertedtopoon;
        [Field("convertedtopoby"), SqlType("varchar", 20)]
        public string convertedtopoby;
        [Field("convertedtopoid"), SqlType("int", -1)]
        public int? convertedtopoid;
        [Field("notifyofservice"), SqlType("varchar", 254)]
        public string notifyofservice;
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
        [Field("hidefrommobile"), SqlType("varchar", 1)]
        public string hidefrommobile;
        [Field("equipmentid"), SqlType("int", -1)]
        public int? equipmentid;
        [Field("tsheetsid"), SqlType("int", -1)]
        public int? tsheetsid;
        [Field("tsheetslastexportedon"), SqlType("datetime", -1)]
        public DateTime? tsheetslastexportedon;
        [Field("tsheetslastexportedby"), SqlType("varchar", 20)]
        public string tsheetslastexportedby;
        [Field("classcode"), SqlType("varchar", 159)]
        public string classcode;
        [Field("activityprogress"), SqlType("int", -1)]
        public int? activityprogress;
        
        /// <summary>
        /// Set by checkAutoActivities when a new row is completed, because activateAutoEvents needs
        /// activityid.Value, which only exists after the insert; computeAfterAdd reads it.
        /// </summary>
        private bool processPending;

        /// <summary>
        /// All request context (user, request flags, values) comes in through the QueryParams
        /// handed to the base mapping.
        /// </summary>
        public results_activities(QueryParams q) : base(q)
        {
        }
        
        /// <summary>
        /// Fills fields the caller left blank with the defaults stored on the activity type's row
        /// in Lookup_ActivityTypes, derives an end time and duration from them, and may replace
        /// productcode with the current user's default product. It throws a ValidationException
        /// when the activity type has no lookup row. computeAdd calls it before compute, so compute
        /// works on the filled-in start and end values.
        /// </summary>
        public void setDefaults()
        {
            // Requests marked fromClient keep exactly what was sent; only requests built with
            // fromClient false, such as the follow-up activities from processAutoEvent, get lookup
            // defaults.
            if (request.fromClient)
            {
                return;
            }
            string sql;
            Dictionary<string, object> param;
            List<Dictionary<string, object>> ret;

            // The lookup row is found by matching Code to activitytype; its default columns are
            // then read by lowercase key.
            sql = "SELECT * FROM Lookup_ActivityTypes WHERE Code = @type";
            param = new Dictionary<string, object>();
            param["type"] = activitytype;
            ret = DatabaseHelper.Read(sql, param, true);

            if (ret.Count > 0)
            {
                Dictionary<string, object> res = ret[0];
                // Each default below applies only when the field is null, empty or whitespace, so
                // values supplied by the caller are kept.
                if (String.IsNullOrWhiteSpace(completed))
                {
                    completed = res.get("defaultcompleted", "N") as string;
                }
                if (String.IsNullOrWhiteSpace(priority))
                {
                    priority = res.get("defaultpriority", "N") as string;
                }
                if (String.IsNullOrWhiteSpace(description))
                {
                    description = res.get("defaultdescription", "") as string;
                }
                if (String.IsNullOrWhiteSpace(notes))
                {
                    notes = res.get("defaultnotes", "") as string;
                }
                // Services activities with no provider are attributed to the user making the
                // request.
                if (activitygroup == "Services" && String.IsNullOrWhiteSpace(srvprovidedby))
                {
                    srvprovidedby = (user as ResultsUser).userName;
                }
                // A lookup value of "F" means a fixed assignee taken from defaultassignedtofixed;
                // any other non-empty value assigns the activity to the requesting user.
                if (String.IsNullOrWhiteSpace(assignedto) && res.filled("defaultassignedto"))
                {
                    if ((res["defaultassignedto"] as string) == "F")
                    {
                        assignedto = res.get("defaultassignedtofixed", "") as string;
                    }
                    else
                    {
                        assignedto = (user as ResultsUser).userName;
                    }
                }
                // Unlike the neighbouring fields, the private flag does not come from the lookup
                // row; a blank value simply becomes "N".
                if (empty(this._private))
                {
                    this._private = "N";
                }
                if (empty(this.billableactivity))
                {
                    this.billableactivity = res.get("defaultbillable", "N") as string;
                }
                if (!this.billquantity.HasValue)
                {
                    this.billquantity = res.get("defaultbillquantity", 0.0) as double?;
                }
                if (empty(this.productcode))
                {
                    this.productcode = res.get("defaultproductcode", null) as string;
                }
                if (empty(this.overrideproductprice))
                {
                    this.overrideproductprice = res.get("defaultoverrideproductprice", "N") as string;
                }
                // Both a missing price and a price of 0 count as unset here.
                if (!this.billunitprice.HasValue || this.billunitprice == 0.0)
                {
                    this.billunitprice = res.get("defaultbillunitprice", 0.0) as double?;
                }
                if (empty(this.showincalendar))
                {
                    this.showincalendar = res.get("defaultshowincalendar", "N") as string;
                }
                if (empty(this.showintaskpad))
                {
                    this.showintaskpad = res.get("defaultshowintaskpad", "N") as string;
                }
                if (empty(this.showlinkedinfo))
                {
                    this.showlinkedinfo = res.get("defaultshowlinkedinfo", "N") as string;
                }
                if (!this.colorincalendar.HasValue)
                {
                    this.colorincalendar = res.get("defaultcolorincalendar", 0) as int?;
                }
                if (empty(this.alarmisset))
                {
                    this.alarmisset = res.get("defaultalarmisset", "N") as string;
                }
                // Only a documentid equal to 0 is replaced; a null documentid does not match this
                // test and stays null.
                if (this.documentid == 0)
                {
                    this.documentid = res.get("documentid", null) as int?;
                }
                // A start date code of "C" means the current moment; any other code uses
                // defaultstartdate, falling back to now when that column is absent.
                if (this.startdatetime == null && res.filled("defaultstartdatecode"))
                {
                    if ((res.get("defaultstartdatecode", "") as string).Equals("C"))
                    {
                        this.startdatetime = DateTime.Now;
                    }
                    else
                    {
                        this.startdatetime = res.get("defaultstartdate", DateTime.Now) as DateTime?;
                    }
                }
                if (!this.durationtotal.HasValue)
                {
                    this.durationtotal = res.get("defaultdurationtotal", 0) as double?;
                }
                // The end is the start plus the whole minutes of durationtotal: a start of 09:00
                // with durationtotal 90.7 gives an end of 10:30.
                if (this.enddatetime == null && this.startdatetime != null)
                {
                    this.enddatetime = this.startdatetime + new TimeSpan(0, (int)Math.Floor(this.durationtotal ?? 0), 0);
                }
                // For timed activities the duration fields are recomputed from the span.
                // Continuing the example, 09:00 to 10:30 sets durationtotal to 90 (dropping the
                // .7), durationdays 0, durationhours 1 and durationminutes 30. When start equals
                // end, this step is skipped.
                if (alldayactivity != "Y")
                {
                    if (startdatetime.HasValue && enddatetime.HasValue && startdatetime != enddatetime)
                    {
                        this.durationtotal = Math.Ceiling(this.enddatetime.Value.Subtract(this.startdatetime.Value).TotalMinutes);
                        TimeSpan span = new TimeSpan(0, (int)this.durationtotal.Value, 0);
                        this.durationdays = span.Days;
                        this.durationhours = span.Hours;
                        this.durationminutes = span.Minutes;
                    }
                }
                // alldayactivity is defaulted only after the duration step, so that step saw the
                // caller's value, not the lookup's.
                if (empty(this.alldayactivity))
                {
                    this.alldayactivity = res.get("defaultalldayactivity", "N") as string;
                }
                // A new activity starts with no recurrence and no billed invoice, whatever the
                // caller sent.
                this.recurrenceid = 0;
                this.billedinvoiceid = 0;
                // When the type says the user's own product overrides the price, productcode is
                // taken from the requesting user's SecUsers row, and the method returns there. A
                // user row without that code, or no user row, throws an UnexpectedException
                // instead.
                if ((res.get("defaultoverridepricewithuser", "") as string).Equals("Y"))
                {
                    sql = "Select TSDEFAULTPRODUCTCODE from SecUsers where UserID = @user";
                    param = new Dictionary<string, object>();
                    param.Add("user", (user as ResultsUser).userName);
                    ret = DatabaseHelper.Read(sql, param, false);
                    if (ret.Count > 0)
                    {
                        res = ret[0];
                        if (res.filled("TSDEFAULTPRODUCTCODE"))
                        {
                            this.productcode = res["TSDEFAULTPRODUCTCODE"] as string;
                            return;
                        }
                        else
                        {
                            throw new UnexpectedException("The user " + (user as ResultsUser).userName + " does not have a value for TSDEFAULTPRODUCTCODE");
                        }
                    }
                    throw new UnexpectedException("The user " + (user as ResultsUser).userName + " could not be found in the database.");
                }
            }
            else
            {
                // Reached when the activity type's Code has no lookup row, including when
                // activitytype is null.
                throw new ValidationException("activitytype", "The specified activity type was not found in the database.");
            }

        }

        /// <summary>
        /// For each reference that is set (non-null and non-zero ids, non-empty category code),
        /// counts matching rows in the referenced table and throws a ValidationException naming the
        /// field when the count is below 1.
        /// </summary>
        private void validateIDs()
        {
            if (contactid != null && contactid != 0)
            {
                if ((int)DatabaseHelper.ReadScalar("SELECT COUNT(*) FROM Results_Contacts WHERE ContactID = @id", new Dictionary<string, object>() { { "id", contactid } }) < 1)
                {
                    throw new ValidationException("contactid", "The specified contact id does not exist.");
                }
            }
            if (associateid != null && associateid != 0)
            {
                if ((int)DatabaseHelper.ReadScalar("SELECT COUNT(*) FROM Results_ContactAssociates WHERE AssociateID = @id", new Dictionary<string, object>() { { "id", associateid } }) < 1)
                {
                    throw new ValidationException("associateid", "The specified associate id does not exist.");
                }
            }
            if (documentid != null && documentid != 0)
            {
                if ((int)DatabaseHelper.ReadScalar("SELECT COUNT(*) FROM Results_Documents WHERE DocumentID = @id", new Dictionary<string, object>() { { "id", documentid } }) < 1)
                {
                    throw new ValidationException("documentid", "The specified document id does not exist.");
                }
            }
            // categorycode is checked against the Code column of Results_Projects.
            if (categorycode != null && categorycode != "")
            {
                if ((int)DatabaseHelper.ReadScalar("SELECT COUNT(*) FROM Results_Projects WHERE Code = @id", new Dictionary<string, object>() { { "id", categorycode } }) < 1)
                {
                    throw new ValidationException("categorycode", "The specified categroy code does not exist.");
                }
            }
        }

        /// <summary>
        /// For billable activities with no assignee, re-applies the user-default product code rule
        /// from setDefaults. It runs on both add and edit through compute, and it reads only the
        /// DefaultOverridePriceWithUser column of the type's lookup row.
        /// </summary>
        private void setUserSpecificBillableRate()
        {
            // Set User specific rate:
            if (this.billableactivity == "Y")
            {
                var acttype = this.activitytype;
                // Only a null assignedto qualifies here; an empty string does not.
                if (this.assignedto == null && acttype != null)
                {
                    List<Dictionary<string, object>> ret = DatabaseHelper.Read("Select DefaultOverridePriceWithUser from Lookup_ActivityTypes where CODE = @acttype", new Dictionary<string, object>() { { "acttype", acttype } }, false);
                    if (ret.Count > 0)
                    {
                        Dictionary<string, object> res = ret[0];
                        if ((res.get("DefaultOverridePriceWithUser", "") as string ?? "").Equals("Y"))
                        {
                            // With no assignee, the requesting user's SecUsers row supplies the
                            // product code; the outcomes match setDefaults: set and return, or
                            // throw when the code is blank or the user is missing.
                            ret = DatabaseHelper.Read("Select TSDEFAULTPRODUCTCODE from SecUsers where UserID = @user", new Dictionary<string, object>() { { "user", (user as ResultsUser).userName } }, false);
                            if (ret.Count > 0)
                            {
                                res = ret[0];
                                if (res.filled("TSDEFAULTPRODUCTCODE"))
                                {
                                    this.productcode = res["TSDEFAULTPRODUCTCODE"] as string;
                                    return;
                                }
                                else
                                {
                                    throw new UnexpectedException("The user " + (user as ResultsUser).userName + " does not have a value for TSDEFAULTPRODUCTCODE");
                                }
                            }
                            throw new UnexpectedException("The user " + (user as ResultsUser).userName + " could not be found in the database.");
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Copies the activity type's ActivityGroup into activitygroup; when there is no lookup row
        /// or the column is empty, the current value is kept.
        /// </summary>
        private void setActivityGroup()
        {
            var ret = DatabaseHelper.Read("SELECT ActivityGroup FROM Lookup_ActivityTypes WHERE Code = @type", new Dictionary<string, object>() { { "type", this.activitytype } }, false);
            if (ret.Count > 0)
            {
                var res = ret[0];
                if (res.filled("ActivityGroup"))
                {
                    this.activitygroup = res["ActivityGroup"] as string;
                }
            }
        }

        /// <summary>
        /// Counts activities for the same assigned user, excluding this row, that overlap the range
        /// sdt..edt. One row starting before sdt and ending at or after sdt counts, as does one
        /// ending after edt and starting at or before edt, or one lying wholly inside the range.
        /// Touching endpoints count as a conflict. An unsaved row has no activityid yet, so 0 is
        /// used in its place.
        /// </summary>
        private void checkConflicts(DateTime sdt, DateTime edt)
        {
            // Users whose configuration allows conflicts skip the query entirely; validate also
            // calls this method only when CFG_Activity_CheckForConflicts is "Y".
            if (!(user as ResultsUser)["CFG_Activity_AllowConflicts"].Equals("Y"))
            {
                // Tracing the clauses: against a new 10:00 to 11:00 range, an existing 09:00 to
                // 10:00 row matches the first clause because 09:00 < 10:00 and 10:00 is not before
                // 10:00. A row from 11:30 to 12:00 fails all three clauses and does not conflict.
                string sql = "SELECT COUNT(*) FROM Results_Activities WHERE " +
                    " (AssignedTo = @user AND ActivityID <> @id) AND " +
                        "((StartDateTime < @sdt " +
                            " AND NOT (EndDateTime   < @sdt)) OR" +
                            "(EndDateTime   > @edt " +
                            " AND NOT (StartDateTime > @edt)) OR" +
                            "(StartDateTime >= @sdt AND" +
                            "      EndDateTime <= @edt))";


                Dictionary<string, object> param = new Dictionary<string, object>();
                var actid = this.activityid ?? 0;
                // Conflicts are checked against the assignee's schedule, or the requesting user's
                // schedule when no assignee is set.
                param.Add("user", String.IsNullOrWhiteSpace(this.assignedto) ? (user as ResultsUser).userName : this.assignedto);
                param.Add("id", actid);
                param.Add("sdt", sdt);
                param.Add("edt", edt);


                if ((int)DatabaseHelper.ReadScalar(sql, param) > 0)
                {
                    throw new ValidationException("startdatetime", "The activity conflicts with another activity.");
                }
            }
        }

        /// <summary>
        /// Creates one new activity for each detail row of the given event, in PrintSequence order,
        /// by sending a CREATE request through the results_activities process. Each new row is
        /// linked back through followup_activityid and carries the given contact, document and
        /// private flag.
        /// </summary>
        private void processAutoEvent(int eventid, int conid, string notes, int docid, int actid, string catcode, string priv)
        {
            
            string sql = "SELECT RED.EventsDetailID, RE.EventName, RED.EventsDetailType, RED.ActivityType, RED.DaysFromTrigger, RED.DefaultPriority, RED.DefaultDescription, RED.DefaultAssignedTo, RED.DefaultNotes FROM Results_EventsDetail RED INNER JOIN Results_Events RE ON RE.EventID = RED.EventID WHERE RED.EventID = @eid ORDER BY RED.PrintSequence";
            Dictionary<string, object> param = new Dictionary<string, object>();
            param["eid"] = eventid;
            List<Dictionary<string, object>> ret = DatabaseHelper.Read(sql, param, true);
            // Each detail row is turned into a separate insert; a failure from ProcessAdd
            // propagates out of the loop, leaving any rows already created.
            foreach(var result in ret)
            {
                // The values dictionary is keyed by schema column objects, so every column name
                // used below must exist in the results_activities schema.
                var fields = Schema.get("results_activities", false);
                var values = new Dictionary<SqlColumn, object>();
                if(result.ContainsKey("activitytype"))
                {
                    values.Add(fields["activitytype"], result["activitytype"]);
                }
                if (result.ContainsKey("defaultdescription"))
                {
                    values.Add(fields["description"], result["defaultdescription"]);
                }
                if (result.ContainsKey("daysfromtrigger"))
                {
                    // The follow-up starts DaysFromTrigger whole days after the moment this runs;
                    // a null value gives 0 days, meaning now.
                    values.Add(fields["startdatetime"], DateTime.Now.Add(new TimeSpan((int)(result["daysfromtrigger"] ?? 0), 0, 0, 0)));
                }
                if (result.ContainsKey("defaultassignedto"))
                {
                    values.Add(fields["assignedto"], result["defaultassignedto"]);
                }
                if (result.ContainsKey("defaultnotes"))
                {
                    values.Add(fields["notes"], result["defaultnotes"]);
                }
                if (result.ContainsKey("defaultpriority"))
                {
                    values.Add(fields["priority"], result["defaultpriority"]);
                }
                // These five columns are set on every follow-up regardless of the detail row.
                values.Add(fields["eventid"], eventid);
                values.Add(fields["documentid"], docid);
                values.Add(fields["private"], priv);
                values.Add(fields["followup_activityid"], actid);
                values.Add(fields["contactid"], conid);
                // The category code comes from this activity's own field and is added only when
                // non-empty.
                if (!empty(categorycode))
                {
                    values.Add(fields["categorycode"], categorycode);
                }

                // fromClient false lets the created rows pass through setDefaults, so blanks left
                // by the event detail are filled from their activity type's lookup row.
                var param2 = new QueryParams()
                {
                    table = fields,
                    verb = QueryCommand.CREATE,
                    user = this.user,
                    values = values,
                    fromClient = false
                };
                ProcessMeta.get("results_activities").ProcessAdd(param2);
            }
        }
        /// <summary>
        /// Decides when a completed activity fires its type's auto events. A stored row fires them
        /// now unless the stored copy already had the same type and was completed, which stops a
        /// repeat save from creating follow-ups again. A new row defers them through
        /// processPending.
        /// </summary>
        private void checkAutoActivities()
        {
            if (this.completed != "Y")
            {
                return;
            }
            if (this.activityid != null && this.activityid != 0)
            {
                // The stored version is loaded by id so the incoming values can be compared with
                // what is in the database.
                var current = MappingMeta.get("results_activities", this.activityid) as results_activities;
                if (current.activitytype == this.activitytype && current.completed == "Y")
                {
                    return;
                }
                activateAutoEvents();
                return;
            }
            // A new row has no activityid yet, so firing waits until computeAfterAdd.
            processPending = true;
        }


        /// <summary>
        /// Derives the split date, time and duration columns from startdatetime and enddatetime
        /// after refreshing the product code and activity group. A start without an end throws a
        /// ValidationException, and no start clears the split columns.
        /// </summary>
        public void compute()
        {
            // These lookups run first so the derived fields below are computed on an up-to-date
            // row.
            setUserSpecificBillableRate();
            setActivityGroup();
            if (this.startdatetime.HasValue)
            {
                if (this.enddatetime.HasValue)
                {
                    // All-day activities keep only the date parts and blank times; their duration
                    // fields are left as they are.
                    if (this.alldayactivity == "Y")
                    {
                        this.startdate = this.startdatetime.Value.Date;
                        this.enddate = this.enddatetime.Value.Date;


                        this.starttime = "";
                        this.endtime = "";
                    }
                    else
                    {

                        // Example: 09:00:00 to 10:30:20 gives a span of 5420 seconds. Because 5420
                        // % 60 is 20, correct is 1, durationtotal is ceil(90.33) = 91, and the
                        // parts are 0 days, 1 hour and 31 minutes, so a partial minute counts as a
                        // full one in both places.
                        var span = this.enddatetime.Value.Subtract(this.startdatetime.Value);
                        int correct = (span.TotalSeconds % 60 == 0) ? 0 : 1;
                        this.durationtotal = Math.Ceiling(span.TotalMinutes);
                        this.durationdays = span.Days;
                        this.durationminutes = span.Minutes + correct;
                        this.durationhours = span.Hours;
                        this.startdate = this.startdatetime.Value.Date;
                        this.starttime = this.startdatetime.Value.TimeOfDay.ToStringAMPM();
                        this.enddate = this.enddatetime.Value.Date;
                        this.endtime = this.enddatetime.Value.TimeOfDay.ToStringAMPM();
                        // Set End Date and Time to Start date and time, if the duration total is zero
                        if (this.durationtotal == 0)
                        {
                            this.enddatetime = this.startdatetime;
                        }
                    }


                }
                else
                {
                    // An end date without a start is accepted; only a start without an end is an
                    // error.
                    throw new ValidationException("enddatetime", "You cannot set a start date and time without setting an end date and time.");
                }
            }
            else
            {
                // Without a start, the derived date and time parts are cleared, but enddatetime
                // itself is not touched.
                this.startdate = null;
                this.starttime = "";
                this.enddate = null;
                this.endtime = "";
            }
        }
        /// <summary>
        /// Insert path: defaults must come before compute so compute sees the filled-in start, end
        /// and activity type; both audit pairs are then stamped with the requesting user and the
        /// current time.
        /// </summary>
        public override void computeAdd()
        {
            this.setDefaults();
            this.compute();
            this.updatedby = (this.user as ResultsUser).userName;
            this.updatedon = DateTime.Now;
            this.addedby = (this.user as ResultsUser).userName;
            this.addedon = DateTime.Now;
        }

        /// <summary>
        /// Edit path: no lookup defaults are applied; only derived fields and the updated stamp
        /// change, and the added stamp stays as stored.
        /// </summary>
        public override void computeEdit()
        {
            this.compute();
            this.updatedby = (this.user as ResultsUser).userName;
            this.updatedon = DateTime.Now;
        }

        /// <summary>
        /// Runs the row checks in order, with each failure thrown as a ValidationException naming
        /// the offending field. For completed activities it finally decides whether to fire the
        /// auto events.
        /// </summary>
        public override void validate()
        {
            validateIDs();

            if (billableactivity == "Y" && string.IsNullOrWhiteSpace(productcode))
            {
                throw new ValidationException("productcode", "Product code must be set for a billable activity.");
            }

            // A null durationtotal passes this check, since the lifted comparison is false; for
            // example an end 30 minutes before the start yields -30 from compute and is rejected
            // here.
            if (durationtotal < 0)
            {
                throw new ValidationException("durationtotal", "Duration total cannot be negative.");
            }

            if (startdatetime.HasValue && enddatetime.HasValue && startdatetime != enddatetime)
            {
                // The ContainsKey test guards the indexer, so a user with no configuration or
                // without this key skips conflict checks; zero-length activities never reach them
                // either.
                if (((user as ResultsUser).config?.ContainsKey("CFG_Activity_CheckForConflicts") ?? false) && (user as ResultsUser)["CFG_Activity_CheckForConflicts"].Equals("Y"))
                {
                    checkConflicts(startdatetime.Value, enddatetime.Value);
                }
            }
            if (completed == "Y")
            {
                checkAutoActivities();
            }

        }

        /// <summary>
        /// Runs after the insert, when activityid has been assigned, and fires the auto events that
        /// checkAutoActivities deferred for a new completed row.
        /// </summary>
        public override void computeAfterAdd()
        {
            if (this.processPending)
            {
                this.activateAutoEvents();
            }

        }

        /// <summary>
        /// Reads the event and document configured on the activity type's lookup row and, for each
        /// returned row with an event, creates the follow-up activities and reports the triggered
        /// process to the caller.
        /// </summary>
        private void activateAutoEvents()
        {
            string sql = "SELECT eventid, documentid from lookup_activitytypes WHERE Code = @atype";
            Dictionary<string, object> param = new Dictionary<string, object>();
            param["atype"] = this.activitytype;
            List<Dictionary<string, object>> ret = DatabaseHelper.Read(sql, param, false);
            foreach (var r in ret)
            {
                if (r["eventid"] != null)
                {
                    // activityid.Value throws when no id exists, which is why a new row defers
                    // this call until computeAfterAdd; a missing contact or document is passed as
                    // 0.
                    Extensions.processAutoEvent((int)r["eventid"], this.contactid ?? 0, this.notes, (int)(r["documentid"] ?? 0), this.activityid.Value, this.categorycode, this._private, this.user);
                    // userMessage and userCode are overwritten per triggered event, so the caller
                    // sees the message of the last one.
                    this.request.userMessage = string.Format("The \"{0}\" Process has been triggered!", ((int)r["eventid"]).GetResultsEventName());
                    this.request.userCode = 1;
                }
            }
        }
    }
}
