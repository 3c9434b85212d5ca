using System.Text;

namespace Solberix.Components.Web.pinEdit.Spell
{
	/// <summary>Spell check of an HTML body for the desktop editor: spell() returns the HTML with each
	/// misspelled word in &lt;span class="pinEditSpell" id="__spellN"&gt;, and Suggestions lists
	/// "__spellN=word|suggestion,suggestion" one line a word.</summary>
	public class pinEditSpell
	{
		private RapidSpellChecker engine;
		public string DictionaryPath { get; set; }
		public string UserDictionaryPath { get; set; }
		public string SpellUrl { get; set; }
		public string LicenseKey { get; set; }
		public string Suggestions { get; private set; }

		private RapidSpellChecker Engine
		{
			get
			{
				if (engine == null)
				{
					engine = new RapidSpellChecker(LicenseKey);
					engine.DictFilePath = DictionaryPath;
					if (!string.IsNullOrEmpty(UserDictionaryPath)) engine.SetUserDictionary(UserDictionaryPath);
					engine.IgnoreXML = true;
				}
				return engine;
			}
		}

		public string spell(string html)
		{
			StringBuilder result = new StringBuilder(), suggestions = new StringBuilder();
			int last = 0, n = 0;
			Engine.Check(html);
			BadWord b;
			while ((b = Engine.NextBadWord()) != null)
			{
				string id = "__spell" + n++;
				result.Append(html, last, b.GetStartPosition() - last);
				result.Append("<span class=\"pinEditSpell\" id=\"" + id + "\">" + b.GetWord() + "</span>");
				last = b.GetEndPosition();
				suggestions.Append(id + "=" + b.GetWord() + "|" + string.Join(",", (string[])Engine.FindSuggestions().ToArray(typeof(string))) + "\n");
			}
			result.Append(html.Substring(last));
			Suggestions = suggestions.ToString();
			return result.ToString();
		}

		public bool addWord(string word) { return Engine.AddWord(word); }
		public void IgnoreAll(string word) { Engine.IgnoreAll(word); }
	}
}
