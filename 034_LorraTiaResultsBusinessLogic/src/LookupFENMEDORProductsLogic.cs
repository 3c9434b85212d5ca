/*
 * Binds the Lookup_FENMEDOR_Products table to the fenmedor_products endpoint, using only the
 * inherited base logic.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Logic]
    [Table("Lookup_FENMEDOR_Products")]
    [Endpoint("fenmedor_products")]
    [Revision("1.0.0.0")]
    public class LookupFENMEDORProductsLogic : ResultsBaseBusinessLogic
    {

    }
}
