/*
 * A ResultsBaseBusinessLogic subclass tagged Table Lookup_PaymentTypes and Endpoint paymenttypes,
 * whose constructor sets securityModule and childrenStructure.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Logic]
    [Table("Lookup_PaymentTypes")]
    [Endpoint("paymenttypes")]
    [Revision("1.0.0.0")]
    public class LookupPaymentTypesLogic : ResultsBaseBusinessLogic
    {
        public LookupPaymentTypesLogic()
        {
            securityModule = "&Lookup Table Maintenance";
            // Two pairs with different second strings: results_payments with paymenttype, and
            // results_expenses with expensepaymenttype.
            childrenStructure = new List<Tuple<String, String>>
            {
                new Tuple<String, String>("results_payments", "paymenttype"),
                new Tuple<String, String>("results_expenses", "expensepaymenttype")
            };
        }
    }
}
