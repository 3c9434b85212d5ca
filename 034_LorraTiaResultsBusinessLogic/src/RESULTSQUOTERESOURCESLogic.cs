using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
	[Logic]
	[Table("RESULTS_QUOTERESOURCES")]
	[Endpoint("quoteresources")]
	[Revision("1.0.0.0")]

    //EXTEND THE BASE BUSINESS LOGIC FOR RESULTS DESKTOP
	public class RESULTSQUOTERESOURCESLogic : ResultsBaseBusinessLogic
	{

		public RESULTSQUOTERESOURCESLogic()
		{
		}
	}

   }
