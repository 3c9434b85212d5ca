/*
 * Registers the pricelevelsdetail endpoint for Results_PriceLevelsDetail; all behaviour comes from
 * ResultsBaseBusinessLogic without overrides.
 */
using LorraTia.Results.Framework;
using Newtonsoft.Json.Linq;

namespace LorraTia.Results.BusinessLogic
{
	[Logic(),
	Table("Results_PriceLevelsDetail"),
    Endpoint("pricelevelsdetail"),
	Revision("1.0.0.0")]
	public class ResultsPriceLevelsDetailLogic : ResultsBaseBusinessLogic
	{

	}

}
