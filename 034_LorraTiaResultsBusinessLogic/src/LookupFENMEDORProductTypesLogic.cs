/*
 * Binds the Lookup_FENMEDOR_ProductTypes table to the fenmedor_producttypes endpoint, using only
 * the inherited base logic.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Logic]
    [Table("Lookup_FENMEDOR_ProductTypes")]
    [Endpoint("fenmedor_producttypes")]
    [Revision("1.0.0.0")]
    public class LookupFENMEDORProductTypesLogic : ResultsBaseBusinessLogic
    {

    }
}
