/*
 * Maps a results_payments row and, when a payment is added or edited, passes the change in amount
 * on to the related contact totals, the linked order and the product sale counts. computeAdd and
 * computeEdit both run compute before they stamp the audit fields. computeAfterAdd then records
 * the payment's paymentid on its contact. compute works by differences: on an update it reloads
 * the stored row as it was before the edit and reverses or offsets that row's old effects, so each
 * running total moves only by the change. Each related row that is touched is saved with its own
 * persist call.
 */
using System;
using LorraTia.Results.Framework;
namespace LorraTia.Results.BusinessLogic
{
 [MappingClass("results_payments")]
 [Revision("1.0.0.0")]
 public class results_payments : RelationalMapping
  {
   [Field("paymentid")][SqlType("int",-1)][NotNull][PrimaryKey]public int? @paymentid;
   [Field("contactid")][SqlType("int",-1)]public int? @contactid;
   [Field("invoiceid")][SqlType("int",-1)]public int? @invoiceid;
   [Field("associateid")][SqlType("int",-1)]public int? @associateid;
   [Field("billtocontactid")][SqlType("int",-1)]public int? @billtocontactid;
   [Field("categorycode")][SqlType("varchar",85)]public string @categorycode;
   [Field("productcode")][SqlType("varchar",35)]public string @productcode;
   [Field("classcode")][SqlType("varchar",159)]public string @classcode;
   [Field("paymentamount")][SqlType("money",-1)]public double? @paymentamount;
   [Field("paymentdate")][SqlType("datetime",-1)]public DateTime? @paymentdate;
   [Field("paymenttype")][SqlType("varchar",20)]public string @paymenttype;
   [Field("paymentreference")][SqlType("varchar",20)]public string @paymentreference;
   [Field("ccexpiration")][SqlType("datetime",-1)]public DateTime? @ccexpiration;
   [Field("ccauthorization")][SqlType("varchar",10)]public string @ccauthorization;
   [Field("paymentdescription")][SqlType("varchar",100)]public string @paymentdescription;
   [Field("batchnumber")][SqlType("varchar",30)]public string @batchnumber;
   [Field("qbi_txnid")][SqlType("varchar",36)]public string @qbi_txnid;
   [Field("qbi_exportby")][SqlType("varchar",20)]public string @qbi_exportby;
   [Field("qbi_exporton")][SqlType("datetime",-1)]public DateTime? @qbi_exporton;
   [Field("qbi_importby")][SqlType("varchar",20)]public string @qbi_importby;
   [Field("qbi_importon")][SqlType("datetime",-1)]public DateTime? @qbi_importon;
   [Field("qbi_match")][SqlType("varchar",254)]public string @qbi_match;
   [Field("qbi_detaillineid")][SqlType("varchar",36)]public string @qbi_detaillineid;
   [Field("assoicateid")][SqlType("int",-1)]public int? @assoicateid;
   [Field("isunapplied")][SqlType("varchar",1)]public string @isunapplied;
   [Field("ccnumber")][SqlType("varchar",50)]public string @ccnumber;
   [Field("ccexpirationmonth")][SqlType("int",-1)]public int? @ccexpirationmonth;
   [Field("ccexpirationyear")][SqlType("int",-1)]public int? @ccexpirationyear;
   [Field("ccpinnumber")][SqlType("varchar",20)]public string @ccpinnumber;
   [Field("ccfirstname")][SqlType("varchar",30)]public string @ccfirstname;
   [Field("cclastname")][SqlType("varchar",30)]public string @cclastname;
   [Field("ccnameoncard")][SqlType("varchar",41)]public string @ccnameoncard;
   [Field("cccompanyname")][SqlType("varchar",120)]public string @cccompanyname;
   [Field("ccaddress")][SqlType("varchar",41)]public string @ccaddress;
   [Field("cccity")][SqlType("varchar",30)]public string @cccity;
   [Field("ccstateprovince")][SqlType("varchar",30)]public string @ccstateprovince;
   [Field("ccpostalcode")][SqlType("varchar",18)]public string @ccpostalcode;
   [Field("cccountry")][SqlType("varchar",50)]public string @cccountry;
   [Field("ccphonenumber")][SqlType("varchar",20)]public string @ccphonenumber;
   [Field("ccfaxnumber")][SqlType("varchar",20)]public string @ccfaxnumber;
   [Field("ccemailaddress")][SqlType("varchar",120)]public string @ccemailaddress;
   [Field("cccommercialcardcode")][SqlType("varchar",24)]public string @cccommercialcardcode;
   [Field("cctransactionmode")][SqlType("varchar",20)]public string @cctransactionmode;
   [Field("cctxntype")][SqlType("varchar",20)]public string @cctxntype;
   [Field("ccduty")][SqlType("money",-1)]public double? @ccduty;
   [Field("ccfreight")][SqlType("money",-1)]public double? @ccfreight;
   [Field("ccponumber")][SqlType("varchar",30)]public string @ccponumber;
   [Field("ccsalestax")][SqlType("money",-1)]public double? @ccsalestax;
   [Field("ccresultcode")][SqlType("int",-1)]public int? @ccresultcode;
   [Field("ccresultmessage")][SqlType("varchar",60)]public string @ccresultmessage;
   [Field("cctransid")][SqlType("varchar",24)]public string @cctransid;
   [Field("ccmerchantaccountnumber")][SqlType("varchar",32)]public string @ccmerchantaccountnumber;
   [Field("ccauthorizationcode")][SqlType("varchar",12)]public string @ccauthorizationcode;
   [Field("ccavsstreet")][SqlType("varchar",15)]public string @ccavsstreet;
   [Field("ccavszip")][SqlType("varchar",15)]public string @ccavszip;
   [Field("cccardsecuritycodematch")][SqlType("varchar",15)]public string @cccardsecuritycodematch;
   [Field("ccreconbatchid")][SqlType("varchar",84)]public string @ccreconbatchid;
   [Field("ccpaymentgroupingcode")][SqlType("int",-1)]public int? @ccpaymentgroupingcode;
   [Field("ccpaymentstatus")][SqlType("varchar",15)]public string @ccpaymentstatus;
   [Field("cctxnauthorizationtime")][SqlType("datetime",-1)]public DateTime? @cctxnauthorizationtime;
   [Field("cctxnauthorizationstamp")][SqlType("int",-1)]public int? @cctxnauthorizationstamp;
   [Field("ccclienttransid")][SqlType("varchar",16)]public string @ccclienttransid;
   [Field("ccprocessedon")][SqlType("datetime",-1)]public DateTime? @ccprocessedon;
   [Field("ccprocessedby")][SqlType("varchar",20)]public string @ccprocessedby;
   [Field("syncaction")][SqlType("varchar",20)]public string @syncaction;
   [Field("addedby")][SqlType("varchar",20)]public string @addedby;
   [Field("addedon")][SqlType("datetime",-1)]public DateTime? @addedon;
   [Field("updatedby")][SqlType("varchar",20)]public string @updatedby;
   [Field("updatedon")][SqlType("datetime",-1)]public DateTime? @updatedon;
   
   public void compute()//Compute
   {
    results_payments before = null;
    // Only an update has a prior row. On an add, before stays null, so every total below moves by
    // the full paymentamount.
    if(request.verb == QueryCommand.UPDATE)before = (results_payments)MappingMeta.get("results_payments",paymentid);
    double? newamount = paymentamount;
    // Despite its name, oldc is the contact the payment now points at. It is loaded before any
    // branch so that it takes the new amount in every case.
    results_contacts oldc=(results_contacts)MappingMeta.get("results_contacts",contactid);
    
    // When the contact changes, the previous contact loses the whole old amount from its paid
    // totals. It also gets that amount back on its balance if the old payment was applied to an
    // invoice. The current contact then takes the full new amount below.
    if(before != null && before.contactid != contactid)
      {
      results_contacts c=(results_contacts)MappingMeta.get("results_contacts",before.contactid);
      c.invytdpaid=c.invytdpaid - before.paymentamount;
      c.invhtdpaid=c.invhtdpaid - before.paymentamount;
      if(before.invoiceid.HasValue && before.invoiceid>0)
       c.invbalancedue = c.invbalancedue + before.paymentamount;
      c.persist();
      }
    else
     if(before != null)
      newamount -= before.paymentamount;
   
    // For an unchanged contact on an update, newamount is already the difference; for example,
    // editing 100 to 150 adds 50 to both paid totals. Otherwise it is the full amount.
    oldc.invytdpaid=oldc.invytdpaid + newamount;
    oldc.invhtdpaid=oldc.invhtdpaid + newamount;
    // Balance due is first reduced by the full new amount, and the old amount is added back in the
    // next condition, so for an unchanged contact the net change is the difference. An invoiceid
    // of zero or null leaves the balance alone.
    if(invoiceid.HasValue && invoiceid>0)
     oldc.invbalancedue = oldc.invbalancedue - paymentamount;
    // The old invoice amount is restored here only when the contact stayed the same, because a
    // moved payment already had its old amount restored on the previous contact.
    if(before != null && before.contactid == contactid && before.invoiceid.HasValue && before.invoiceid>0)
     oldc.invbalancedue = oldc.invbalancedue + before.paymentamount;
    oldc.persist();
    
    if(invoiceid.HasValue && invoiceid>0)
     {
     results_orders old = (results_orders)MappingMeta.get("results_orders",invoiceid);
     // For the same invoice, editing 100 to 150 adds 50 to the order's paymentamount and takes 50
     // off its balancedueamount. A new or changed invoice gets the full amount.
     newamount = paymentamount;
     if(before != null && before.invoiceid == invoiceid)
      newamount -= before.paymentamount;
     old.paymentamount=old.paymentamount + newamount;
     old.balancedueamount=old.balancedueamount - newamount;
     old.persist();
     }
    
    // When the payment moved off a previous invoice, that order has the whole old amount taken
    // back out of its paymentamount and returned to its balance.
    if(before != null && before.invoiceid.HasValue && before.invoiceid>0 && before.invoiceid != invoiceid)
     {
     results_orders old = (results_orders)MappingMeta.get("results_orders",before.invoiceid);
     old.paymentamount=old.paymentamount - before.paymentamount;
     old.balancedueamount=old.balancedueamount + before.paymentamount;
     old.persist();
     }
    
    // Product counts move by one per payment, not by amount. They change only when the product
    // code is set and differs from the stored one, so an edit that keeps the same product changes
    // no counts.
    if(!String.IsNullOrEmpty(productcode))//Modify product qtys
     if(before == null || before.productcode != productcode)
      {
      results_products newp = (results_products)MappingMeta.get("results_products",productcode,QueryCommand.UPDATE);
      newp.soldqtytodate = newp.soldqtytodate + 1;
      // qtyonhand changes only for products whose trackqtyonhand is exactly Y.
      if(newp.trackqtyonhand == "Y") newp.qtyonhand = newp.qtyonhand - 1;//If not, don't care
      newp.persist();
      }
    // Reverses the previous product's count when the code was changed or cleared, mirroring the
    // increment above.
    if(before != null && !String.IsNullOrEmpty(before.productcode) && before.productcode != productcode)//removing qty from previous products
      {
      results_products oldp = (results_products)MappingMeta.get("results_products",before.productcode,QueryCommand.UPDATE);
      oldp.soldqtytodate = oldp.soldqtytodate - 1;
      if(oldp.trackqtyonhand == "Y") oldp.qtyonhand = oldp.qtyonhand + 1;//If not, don't care
      oldp.persist();
      }
    }
    
   public override void computeAdd()
    {
     // compute runs before the stamps. On an add it finds no prior row and applies the full
     // amount.
     compute();
     addedby=((ResultsUser)user).userName;
     addedon=DateTime.Now;
     updatedby=((ResultsUser)user).userName;
     updatedon=DateTime.Now;
    }
   
   /// <summary>
   /// Called after the add. It points the payment's contact at this row by setting
   /// invlastpaymentadded from this object's paymentid.
   /// </summary>
   public override void computeAfterAdd()
    {
     results_contacts c = (results_contacts)MappingMeta.get("results_contacts",contactid);
     c.invlastpaymentadded=paymentid;
     c.persist();
    }
   
   public override void computeEdit()
    {
     // compute treats this as an update and reloads the stored row so that only the differences
     // are applied. addedby and addedon are not set here.
     compute();
     updatedby=((ResultsUser)user).userName;
     updatedon=DateTime.Now;
    }
   
   public override void validate()//Validate
    {
    }
   
   /// <summary>
   /// Passes the query parameters to the RelationalMapping base and does nothing else.
   /// </summary>
   public results_payments(QueryParams q):base(q)
    {
    }
    
  }
}
