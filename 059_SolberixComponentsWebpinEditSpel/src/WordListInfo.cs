/*
 * Declares an empty public class with no members or behaviour.
 */
namespace Solberix.Components.Web.pinEdit.Spell
{
	public class WordListInfo
	{
	}
}
