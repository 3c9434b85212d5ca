/*
 * Holds string keys that DetailEditParameters reads from the HTTP request; a DetailType value must
 * name a DetailEditTypes member, parsed with Enum.Parse.
 */
namespace BRIRENEX.WebPlanner
{
	/// <summary>
	/// Summary description for Constants.
	/// </summary>
	public class Constants
	{
		public Constants()
		{
		}
		public const string CREATE = "Create";
		public const string DETAIL_TYPE = "DetailType";
		public const string EDIT = "Edit";
		public const string EVENT_KEY = "EventKey";
		public const string SEL_END = "SelEnd";
		public const string SEL_POS = "SelPos";
		public const string SEL_START = "SelStart";
	}
}
