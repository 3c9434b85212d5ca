using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
	[Logic]
	[Table("Results_Recurrences")]
	[Endpoint("recurrences")]
	[Revision("1.0.0.0")]

    //EXTEND THE BASE BUSINESS LOGIC FOR RESULTS DESKTOP
	public class ResultsRecurrencesLogic : ResultsBaseBusinessLogic
	{

		public ResultsRecurrencesLogic()
		{
		}
	}

   }
