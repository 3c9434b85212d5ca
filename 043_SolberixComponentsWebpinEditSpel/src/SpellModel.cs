using System;
using System.Collections;
using System.IO;
using System.Text.RegularExpressions;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Solberix.Components.Web.pinEdit.Spell
{
	/// <summary>A word the engine reports: its text, its place in the checked text and why.</summary>
	public class BadWord
	{
		public const int REASON_SPELLING = 0;
		public const int REASON_DUPLICATE = 1;
		private readonly string word;
		private readonly int start, end;
		public BadWord(string word, int start, int end, int reason) { this.word = word; this.start = start; this.end = end; Reason = reason; }
		public int Reason { get; private set; }
		public string GetWord() { return word; }
		public int GetStartPosition() { return start; }
		public int GetEndPosition() { return end; }
	}

	/// <summary>The user's own words, one a line in a text file; Add writes them to the file.</summary>
	public class UserDictionary
	{
		private readonly string file;
		private readonly ArrayList words = new ArrayList();
		public UserDictionary(string file)
		{
			this.file = file;
			if (IsValid() && File.Exists(file))
				foreach (string l in File.ReadAllLines(file)) if (l.Trim() != "") words.Add(l.Trim());
		}
		public ArrayList Words { get { return words; } }
		/// <summary>True when the file exists or can be made in an existing folder.</summary>
		public bool IsValid()
		{
			return file != null && file.Trim() != "" && (File.Exists(file) || Directory.Exists(Path.GetDirectoryName(Path.GetFullPath(file))));
		}
		public bool Contains(string word)
		{
			foreach (string w in words) if (w == word || w.ToLower() == word.ToLower() && w.ToLower() == w) return true;
			return false;
		}
		public bool AddWord(string word)
		{
			if (!IsValid()) throw new IOException("The user dictionary " + file + " cannot be written.");
			if (words.Contains(word)) return false;
			File.AppendAllText(file, word + Environment.NewLine);
			words.Add(word);
			return true;
		}
	}

	/// <summary>Holds no settings.</summary>
	public class K { }

	public class RSGenericBuilder : ControlBuilder
	{
		public override bool AllowWhitespaceLiterals() { return false; }
	}

	/// <summary>Shows the dialog's layout at design time.</summary>
	public class RapidSpellWebDesigner : System.Web.UI.Design.ControlDesigner
	{
		public override string GetDesignTimeHtml()
		{
			StringWriter sw = new StringWriter();
			((SpellWeb)Component).RenderForDesign(new HtmlTextWriter(sw));
			return sw.ToString();
		}
	}

	/// <summary>Html is a layout template; tags such as &lt;IgnoreButton/&gt; mark where SpellWeb puts its parts.</summary>
	public class Layout
	{
		private string html = "";
		public string Html { get { return html; } set { html = value == null ? "" : value; } }
		public string[] HtmlArray { get { return Regex.Split(html, "(<[A-Za-z]+/>)"); } }
	}

	/// <summary>Style of the preview frame; rendered as the script variable previewStyle.</summary>
	public class PreviewPaneStyle : Style
	{
		private string badWordHighlightStyle = "color:red;text-decoration:underline";
		public PreviewPaneStyle() { Width = new Unit(330, UnitType.Pixel); Height = new Unit(100, UnitType.Pixel); }
		public string BadWordHighlightStyle { get { return badWordHighlightStyle; } set { badWordHighlightStyle = value; } }
		public string GetStyleOfBody()
		{
			string s = "";
			CssStyleCollection c = GetStyleAttributes(null);
			foreach (string k in c.Keys) if (k != "width" && k != "height") s += k + ":" + c[k] + ";";
			return s;
		}
		public new void AddAttributesToRender(HtmlTextWriter writer)
		{
			writer.Write("var previewStyle=\"" + GetStyleOfBody().Replace("\"", "'") + "\";var badWordStyle=\"" + badWordHighlightStyle.Replace("\"", "'") + "\";");
		}
	}

	internal static class StyleCSSStyleCollectionMerger
	{
		/// <summary>Copies the typed style settings into the control's style attribute.</summary>
		public static void SetCollection(Style style, CssStyleCollection collection)
		{
			CssStyleCollection c = style.GetStyleAttributes(null);
			foreach (string k in c.Keys) collection[k] = c[k];
		}
	}

	/// <summary>Texts of the dialog in the GUI language; only English texts are held, so other languages show them too.</summary>
	internal static class CultureText
	{
		public static string Get(string text, LanguageType language) { return text; }
	}
}

namespace FrameWorkSpecific
{
	/// <summary>Finds the words of a text: letters and digits, with inner apostrophes and (unless separated) hyphens.</summary>
	public class AdvancedTextBoundary
	{
		public bool NextWord(string text, int from, bool ignoreXml, bool separateHyphens, out int start, out int end)
		{
			int i = from;
			while (i < text.Length)
			{
				char c = text[i];
				if (ignoreXml && c == '<') { int j = text.IndexOf('>', i); i = j < 0 ? text.Length : j + 1; continue; }
				if (ignoreXml && c == '&') { Match m = Regex.Match(text.Substring(i), "^&#?[a-zA-Z0-9]+;"); if (m.Success) { i += m.Length; continue; } }
				if (char.IsLetterOrDigit(c)) break;
				i++;
			}
			start = end = i;
			if (i >= text.Length) return false;
			while (end < text.Length && (char.IsLetterOrDigit(text[end]) || ((text[end] == '\'' || (text[end] == '-' && !separateHyphens))
				&& end + 1 < text.Length && char.IsLetter(text[end + 1]))))
				end++;
			return true;
		}
	}
}
