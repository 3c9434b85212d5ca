using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;
using WeCantSpell.Hunspell;

namespace Solberix.Components.Web.pinEdit.Spell
{
	/// <summary>
	/// The checker engine behind SpellWeb and pinEditSpell, on a Hunspell word list (WeCantSpell.Hunspell).
	/// Without DictFilePath the English dictionary in the "pinEditSpell" resources (WordList.ReadAll) is used.
	/// </summary>
	public class RapidSpellChecker : ICheckerEngine
	{
		public const int HASHING_SUGGESTIONS = 0;
		public const int PHONETIC_SUGGESTIONS = 1;

		private static readonly Dictionary<string, WeCantSpell.Hunspell.WordList> cache = new Dictionary<string, WeCantSpell.Hunspell.WordList>();
		private WeCantSpell.Hunspell.WordList dictionary;
		private string licenseKey, dictFilePath, text = "", previousWord;
		private int position, previousEndPos, suggestionsMethod, considerationRange = -1;
		private bool includeUserDict, ignoreCaps, separateHyphens;
		private readonly ArrayList ignoreList = new ArrayList();
		private UserDictionary userDict;
		private BadWord current;

		public RapidSpellChecker(string licenseKey) { this.licenseKey = licenseKey; TextBoundary = new FrameWorkSpecific.AdvancedTextBoundary(); }

		public FrameWorkSpecific.AdvancedTextBoundary TextBoundary { get; set; }
		public bool IgnoreXML { get; set; }
		public LanguageType LanguageParser { get; set; }
		public bool LookIntoHyphenatedText { get; set; }
		public bool CheckCompoundWords { get; set; }
		public bool SuggestSplitWords { get; set; }
		public bool WarnDuplicates { get; set; }
		public bool IgnoreWordsWithDigits { get; set; }
		public bool AllowMixedCase { get; set; }
		public bool AllowAnyCase { get; set; }
		public BadWord CurrentBadWord { get { return current; } }
		public UserDictionary userDictionary { get { return userDict; } }
		/// <summary>The text as checked, with the changes made through ChangeBadWord.</summary>
		public string Text { get { return text; } }

		public string DictFilePath
		{
			get { return dictFilePath; }
			set { dictFilePath = value; dictionary = null; }
		}

		public void SetDictFileStream(Stream dictFileStream)
		{
			dictionary = WeCantSpell.Hunspell.WordList.CreateFromStreams(dictFileStream, new MemoryStream(WordList.ReadAll("en_US.aff")));
		}

		private WeCantSpell.Hunspell.WordList Dictionary
		{
			get
			{
				if (dictionary != null) return dictionary;
				string key = dictFilePath != null && dictFilePath != "" ? Path.GetFullPath(dictFilePath) : LanguageParser.ToString();
				lock (cache)
				{
					if (!cache.TryGetValue(key, out dictionary))
					{
						if (dictFilePath != null && dictFilePath != "")
							dictionary = WeCantSpell.Hunspell.WordList.CreateFromFiles(key, Path.ChangeExtension(key, ".aff"));
						else if (LanguageParser == LanguageType.ENGLISH)
							dictionary = WeCantSpell.Hunspell.WordList.CreateFromStreams(new MemoryStream(WordList.ReadAll("en_US.dic")), new MemoryStream(WordList.ReadAll("en_US.aff")));
						else
							throw new ApplicationException("No dictionary for " + LanguageParser + ": set DictFilePath.");
						cache[key] = dictionary;
					}
				}
				return dictionary;
			}
		}

		public void Check(string text)
		{
			this.text = text == null ? "" : text;
			position = 0;
			current = null;
			previousWord = null;
		}

		public bool LookUp(string word)
		{
			if (ignoreList.Contains(word.ToLower()) || (userDict != null && userDict.Contains(word))) return true;
			if (Dictionary.Check(word)) return true;
			return (AllowMixedCase || AllowAnyCase) && Dictionary.Check(word.ToLower());
		}

		public BadWord NextBadWord()
		{
			int start, end;
			while (TextBoundary.NextWord(text, position, IgnoreXML, separateHyphens, out start, out end))
			{
				position = end;
				string word = text.Substring(start, end - start);
				string previous = previousWord;
				int previousEnd = previousEndPos;
				previousWord = word;
				previousEndPos = end;
				if (WarnDuplicates && previous != null && string.Equals(previous, word, StringComparison.OrdinalIgnoreCase)
					&& text.Substring(previousEnd, start - previousEnd).Trim() == "")
					return current = new BadWord(word, start, end, BadWord.REASON_DUPLICATE);
				if (IgnoreWordsWithDigits && Regex.IsMatch(word, "[0-9]")) continue;
				if (ignoreCaps && word.ToUpper() == word) continue;
				if (Regex.IsMatch(word, "^[0-9]+$") || LookUp(word)) continue;
				return current = new BadWord(word, start, end, BadWord.REASON_SPELLING);
			}
			return current = null;
		}

		public ArrayList FindSuggestions()
		{
			ArrayList list = new ArrayList();
			if (current == null) return list;
			foreach (string s in Dictionary.Suggest(current.GetWord())) list.Add(s);
			if (includeUserDict && userDict != null)
				foreach (string w in userDict.Words)
					if (Distance(w.ToLower(), current.GetWord().ToLower()) <= 2 && !list.Contains(w)) list.Add(w);
			return list;
		}

		private static int Distance(string a, string b)
		{
			int[,] d = new int[a.Length + 1, b.Length + 1];
			for (int i = 0; i <= a.Length; i++) d[i, 0] = i;
			for (int j = 0; j <= b.Length; j++) d[0, j] = j;
			for (int i = 1; i <= a.Length; i++)
				for (int j = 1; j <= b.Length; j++)
					d[i, j] = Math.Min(Math.Min(d[i - 1, j] + 1, d[i, j - 1] + 1), d[i - 1, j - 1] + (a[i - 1] == b[j - 1] ? 0 : 1));
			return d[a.Length, b.Length];
		}

		public void ChangeBadWord(string newWord)
		{
			if (current == null) return;
			text = text.Substring(0, current.GetStartPosition()) + newWord + text.Substring(current.GetEndPosition());
			position = current.GetStartPosition() + newWord.Length;
			previousWord = null;
		}

		public void IgnoreAll(string word) { if (!ignoreList.Contains(word.ToLower())) ignoreList.Add(word.ToLower()); }

		public bool AddWord(string word)
		{
			if (userDict == null || word == null || word.Trim() == "") return false;
			return userDict.AddWord(word.Trim());
		}

		public void SetIncludeUserDictionaryInSuggestions(bool include) { includeUserDict = include; }
		public bool GetIncludeUserDictionaryInSuggestions() { return includeUserDict; }
		public void SetUserDictionary(UserDictionary userDictionary) { userDict = userDictionary; }
		public void SetUserDictionary(string userDictionary) { userDict = new UserDictionary(userDictionary); }
		public void SetSuggestionsMethod(int method) { suggestionsMethod = method; }
		public void SetIgnoreCapitalizedWords(bool ignore) { ignoreCaps = ignore; }
		public bool GetIgnoreCapitalizedWords() { return ignoreCaps; }
		public void SetConsiderationRange(int range) { considerationRange = range; }
		public int GetConsiderationRange() { return considerationRange; }
		public void SetSeparateHyphenWords(bool separate) { separateHyphens = separate; }
		public void SetPosition(int pos) { position = pos; previousWord = null; }

		/// <summary>Turns character entities (&amp;eacute; &amp;#233;) into their characters; &amp;lt; &amp;gt; &amp;amp; &amp;quot; stay, as they hold the markup.</summary>
		public static string convertHtmlEntities(string text)
		{
			return Regex.Replace(text, "&(#[0-9]+|#x[0-9a-fA-F]+|[a-zA-Z]+[0-9]*);", delegate (Match m)
			{
				string n = m.Groups[1].Value.ToLower();
				return n == "lt" || n == "gt" || n == "amp" || n == "quot" ? m.Value : System.Web.HttpUtility.HtmlDecode(m.Value);
			});
		}
	}
}
