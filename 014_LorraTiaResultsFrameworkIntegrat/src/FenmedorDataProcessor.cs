using System;
using System.Collections.Generic;
using System.Linq;
using System.Security.Cryptography;
using System.Text;

namespace LorraTia.Results.Framework.Integrations.FENMEDORMaster
{
    /// <summary>
    /// Links the sales pulled from FENMEDOR Master to their licences (orders), matches each sale to
    /// a contact by its end-user CAN or else by company name, and writes them (with their order number,
    /// product, type and version) uncommitted into results_fenmedor_productsordered and
    /// results_fenmedor_productsordereddetail.
    /// </summary>
    public class FenmedorDataProcessor
    {
        private OptimizedOrdinalStore _sales;
        private OptimizedOrdinalStore _orders;

        public FenmedorDataProcessor(OptimizedOrdinalStore sales, OptimizedOrdinalStore orders)
        {
            _sales = sales;
            _orders = orders;
        }

        /// <summary>
        /// Returns the number of new sales that could not be matched to a contact. A sale whose
        /// checksum is already stored is unchanged and skipped.
        /// </summary>
        public int ProcessData(IntegrationMeta.IntegrationSubscriptionEvent progressEvent)
        {
            var relations = new SalesToOrderRelationBuilder(_sales, _orders, progressEvent).GetRelations();

            var contacts = OptimizedOrdinalStore.LoadFromContactsTable();
            var contactsAnalyzer = new HeuristicAnalyzer(contacts);
            var contactCans = contactsAnalyzer.FindFields("irpcan", null, "can");
            var contactNames = contactsAnalyzer.FindFields("companyname", null, "company");

            var salesAnalyzer = new HeuristicAnalyzer(_sales);
            var saleCans = salesAnalyzer.FindFields("end user can", null, "can");
            var saleNames = salesAnalyzer.FindFields("company name", null, "company");
            var saleOrderNumbers = salesAnalyzer.FindFields("order number", null, "order", "num");
            var saleProducts = salesAnalyzer.FindFields("product", "type", "product");
            var saleProductTypes = salesAnalyzer.FindFields("product type", null, "product", "type");
            var saleVersionYears = salesAnalyzer.FindFields("version year", null, "version");
            var licenseNumbers = new HeuristicAnalyzer(_orders).FindFields("license number", null, "licen");

            var orderedTable = Schema.get("results_fenmedor_productsordered");
            var detailTable = Schema.get("results_fenmedor_productsordereddetail");

            int unmatched = 0;
            int progress = 0;
            foreach (var relation in relations)
            {
                progressEvent?.Invoke(new FENMEDORProgressMadeArgs
                {
                    IsSteppedProgress = true,
                    Max = relations.Length,
                    Progress = progress,
                    Message = "Saving order " + progress + " of " + relations.Length + "."
                });
                progress++;

                string checksum = Checksum(_sales, relation.parent);
                if ((int)DatabaseHelper.ReadScalar("SELECT COUNT(*) FROM results_fenmedor_productsordered WHERE checksum = @checksum", new Dictionary<string, object> { { "checksum", checksum } }) > 0)
                {
                    continue;
                }

                string can = salesAnalyzer.FindFirstData(saleCans, relation.parent).Trim();
                var contact = can == "" ? null : contactsAnalyzer.FindExactMatches(contactCans, can).FirstOrDefault();
                string companyName = salesAnalyzer.FindFirstData(saleNames, relation.parent).Trim();
                if (contact == null && companyName != "")
                {
                    contact = contactsAnalyzer.FindByValue(contactNames, companyName, 3);
                }
                object contactId = contact == null ? null : (object)int.Parse(contact["contactid"]);
                if (contactId == null)
                {
                    unmatched++;
                }

                int orderedId = DatabaseHelper.Command(new QueryParams
                {
                    verb = QueryCommand.CREATE,
                    table = orderedTable,
                    values = new Dictionary<SqlColumn, object>
                    {
                        [orderedTable["endusercan"]] = can,
                        [orderedTable["contactid"]] = contactId,
                        [orderedTable["originalordernumber"]] = salesAnalyzer.FindFirstData(saleOrderNumbers, relation.parent).Trim(),
                        [orderedTable["irpproduct"]] = salesAnalyzer.FindFirstData(saleProducts, relation.parent).Trim(),
                        [orderedTable["irpproducttype"]] = salesAnalyzer.FindFirstData(saleProductTypes, relation.parent).Trim(),
                        [orderedTable["irpversionyear"]] = salesAnalyzer.FindFirstData(saleVersionYears, relation.parent).Trim(),
                        [orderedTable["checksum"]] = checksum,
                        [orderedTable["commited"]] = false
                    }
                });

                foreach (var license in relation.children)
                {
                    DatabaseHelper.Command(new QueryParams
                    {
                        verb = QueryCommand.CREATE,
                        table = detailTable,
                        values = new Dictionary<SqlColumn, object>
                        {
                            [detailTable["productsorderedid"]] = orderedId,
                            [detailTable["contactid"]] = contactId,
                            [detailTable["licensenumber"]] = new HeuristicAnalyzer(_orders).FindFirstData(licenseNumbers, license).Trim(),
                            [detailTable["checksum"]] = Checksum(_orders, license),
                            [detailTable["commited"]] = false
                        }
                    });
                }
            }
            return unmatched;
        }

        /// <summary>
        /// A hex SHA-1 of every column value of the record, in store column order.
        /// </summary>
        private static string Checksum(OptimizedOrdinalStore store, OptimizedOrdinalStoreRecord record)
        {
            string joined = string.Join("\u001f", store.Columns.Select(c => record[c] ?? ""));
            using (var sha = SHA1.Create())
            {
                return BitConverter.ToString(sha.ComputeHash(Encoding.UTF8.GetBytes(joined))).Replace("-", "");
            }
        }
    }
}
