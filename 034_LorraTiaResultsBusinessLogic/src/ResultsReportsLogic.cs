using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
	[Logic]
	[Table("Results_Reports")]
	[Endpoint("reports")]
	[Revision("1.0.0.0")]

    //EXTEND THE BASE BUSINESS LOGIC FOR RESULTS DESKTOP
	public class ResultsReportsLogic : ResultsBaseBusinessLogic
	{

		public ResultsReportsLogic()
		{
		}
	}

   }
