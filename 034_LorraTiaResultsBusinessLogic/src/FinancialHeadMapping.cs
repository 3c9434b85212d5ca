/*
 * Sums a financial header's child line items into a taxable subtotal, a tax total and a gross
 * total, and can fold in one pending line-item change before it is saved. getTotals reads the
 * child rows that point at the header. If the pending FinancialLineItemMapping matches a row, its
 * values replace that row's values. If it matches no row, it is added as an extra row.
 * CalculateTotals is an empty virtual hook for subclasses, and the compute and validate overrides
 * do nothing here.
 */
using System;
using System.Collections.Generic;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    public class FinancialHeadMapping : RelationalMapping
    {

        public override void computeAdd()
        {

        }

        public override void computeEdit()
        {
            
        }

        public override void validate()
        {
            
        }

        public Tuple<double?, double?, double?> getTotals(String childTable, String primaryKey, int? id, FinancialLineItemMapping modified = null)
        {
            double taxable = 0;
            double tax = 0;
            double total = 0;

            bool replaced = false;

            // The key column is the child table name followed by "id". For example, childTable
            // "salesordersdetail" with primaryKey "salesordersid" gives SELECT
            // salesordersdetailid,... FROM Results_salesordersdetail WHERE salesordersid=@id.
            var descendants = String.Format(@"SELECT {0}id,totalprice,taxable,vatcode,taxamount " +
                                            @"FROM Results_{1} WHERE {2}=@id", childTable, childTable, primaryKey);
            var parameters = new Dictionary<String, Object>();
            parameters["id"] = id;

            var tLines = DatabaseHelper.Read(descendants,parameters,true); // TablePrefix added forcefully
            foreach (var tLine in tLines)
            {
                double amount = 0;

                // The pending item takes the place of the stored row it matches, so that row is
                // not counted twice.
                if (modified != null && modified.MatchesRow(tLine))
                {
                    replaced = true;
                    modified.UpdateRow(tLine);

                    // These values are unboxed straight to double, so UpdateRow is expected to
                    // write doubles, unlike the database path below.
                    amount = (double)tLine["totalprice"];
                    tax += (double)tLine["taxamount"];
                }
                else
                {
                    // The database returns boxed decimals, and a boxed decimal must be unboxed as
                    // Decimal before converting; a direct (double) cast would throw
                    // InvalidCastException.
                    amount = (double)(Decimal)tLine["totalprice"];
                    tax += (double)(Decimal)tLine["taxamount"];
                }


                total += amount;
                // A line counts as taxable if its flag is "Y" or if it has any non-empty VAT code,
                // so a line with taxable "N" and vatcode "S" still adds its amount.
                if ((string)tLine["taxable"] == "Y" || !string.IsNullOrEmpty( (string)tLine["vatcode"]))
                {
                    taxable += amount;
                }
            }

            // No stored row matched, so the pending item is a new line; it is built from an empty
            // row and counted once.
            if ( modified != null && !replaced)
            {
                var oThing = new Dictionary<string, Object>();
                modified.UpdateRow(oThing);
                SanitizeRow(oThing);

                double amount = (double)oThing["totalprice"];
                tax += (double)oThing["taxamount"];

                total += amount;
                if ((string)oThing["taxable"] == "Y" || !string.IsNullOrEmpty( (string)oThing["vatcode"]))
                {
                    taxable += amount;
                }
            }


            // Taxable stays net of tax, but the third value includes tax. Lines of 100 (taxable,
            // tax 20) and 50 (untaxed, tax 0) give (100, 20, 170).
            return new Tuple<double?, double?, double?>(taxable, tax, total + tax);
        }

        public virtual void CalculateTotals(FinancialLineItemMapping modified = null)
        {
        }

        /// <summary>
        /// Indexes each key directly, so UpdateRow must already have written all four keys. Null
        /// values are replaced so the casts in getTotals do not fail, and an empty vatcode then
        /// counts as having no VAT code.
        /// </summary>
        private void SanitizeRow(Dictionary<string, Object> row)
        {
            if ( row["totalprice"] == null)
            {
                row["totalprice"] = 0.0;
            }
            if ( row["taxamount"] == null )
            {
                row["taxamount"] = 0.0;
            }
            if ( row["taxable"] == null )
            {
                row["taxable"] = "N";
            }
            if ( row["vatcode"] == null || row["vatcode"].ToString() == "" )
            {
                row["vatcode"] = "";
            }
        }

        public FinancialHeadMapping(QueryParams q) : base(q)
        {
        }

        public FinancialHeadMapping(Dictionary<string,Object> q) : base(q)
        {
        }
    }

}
