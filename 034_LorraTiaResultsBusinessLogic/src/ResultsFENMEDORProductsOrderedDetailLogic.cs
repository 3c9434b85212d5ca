/*
 * Binds Results_FENMEDOR_ProductsOrderedDetail to the fenmedor_productsordereddetail endpoint,
 * relying entirely on the inherited base logic.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Logic]
    [Table("Results_FENMEDOR_ProductsOrderedDetail")]
    [Endpoint("fenmedor_productsordereddetail")]
    [Revision("1.0.0.0")]
    class ResultsFENMEDORProductsOrderedDetailLogic : ResultsBaseBusinessLogic
    {
    }
}
