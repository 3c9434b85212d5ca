/*
 * Binds Results_FENMEDOR_ProductsOrdered to the fenmedor_productsordered endpoint, relying
 * entirely on the inherited base logic.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Logic]
    [Table("Results_FENMEDOR_ProductsOrdered")]
    [Endpoint("fenmedor_productsordered")]
    [Revision("1.0.0.0")]
    class ResultsFENMEDORProductsOrderedLogic : ResultsBaseBusinessLogic
    {
    }
}
