/*
 * Registers the productgroupsdetail endpoint for Results_ProductGroupsDetail, adding nothing to
 * the operations inherited from ResultsBaseBusinessLogic.
 */
using LorraTia.Results.Framework;
using Newtonsoft.Json.Linq;

namespace LorraTia.Results.BusinessLogic
{
	[Logic(),
	Table("Results_ProductGroupsDetail"),
    Endpoint("productgroupsdetail"),
	Revision("1.0.0.0")]
	public class ResultsProductGroupsDetailLogic : ResultsBaseBusinessLogic
	{

	}

}
