/*
 * Binds the Lookup_FENMEDOR_VersionYear table to the fenmedor_versionyear endpoint, using only the
 * inherited base logic.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [Logic]
    [Table("Lookup_FENMEDOR_VersionYear")]
    [Endpoint("fenmedor_versionyear")]
    [Revision("1.0.0.0")]
    public class LookupFENMEDORVersionYearLogic : ResultsBaseBusinessLogic
    {

    }
}
