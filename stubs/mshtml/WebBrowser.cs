// Stand-in for the Internet Explorer WebBrowser control hosting the pinEdit editor page: Navigate loads the page file,
// the editable document lives in its "pinEdit" frame, and execScript carries out the page's editor functions
// (edit*, __edit*) on that document. The page talks back through ObjectForScripting.ClientInterface, as
// window.external does. Editor functions that only touch the page's own UI (dialogs, toolbars, focus) do nothing.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using HtmlAgilityPack;
using HtmlDocument = HtmlAgilityPack.HtmlDocument;

namespace mshtml
{
	public class WebBrowser : Control
	{
		private const string Data = "document.getElementById('__editData').value";
		private Document page, edit;
		private readonly Dictionary<string, object> globals = new Dictionary<string, object>();
		private readonly Stack<string> undo = new Stack<string>(), redo = new Stack<string>();
		private string url;

		public event WebBrowserDocumentCompletedEventHandler DocumentCompleted;
		public object ObjectForScripting { get; set; }
		public bool IsWebBrowserContextMenuEnabled { get; set; }
		public bool ScriptErrorsSuppressed { get; set; }
		public bool WebBrowserShortcutsEnabled { get; set; }
		public BrowserDocument Document { get { return page == null ? null : new BrowserDocument(page); } }
		public void ShowPageSetupDialog() { }
		public void ShowPrintPreviewDialog() { }

		/// <summary>Loads the page once the control has a window, as the browser does after the call returns.</summary>
		public void Navigate(string address)
		{
			url = address;
			if (IsHandleCreated) BeginInvoke(new MethodInvoker(Complete));
			else HandleCreated += delegate { if (url != null) BeginInvoke(new MethodInvoker(Complete)); };
		}

		private void Complete()
		{
			if (url == null) return;
			string address = url; url = null;
			string path = Regex.Replace(address.Split('?')[0], "^file:/*", "/").Replace("%20", " ");
			if (Regex.IsMatch(path, "^/[A-Za-z]:")) path = path.Substring(1);
			page = new Document(File.ReadAllText(path));
			edit = new Document("");
			page.FrameWindow = edit;
			page.Script = edit.Script = Run;
			globals.Clear(); undo.Clear(); redo.Clear();
			External("", "INIT");
			External("", "LOADED");
			if (DocumentCompleted != null) DocumentCompleted(this, new WebBrowserDocumentCompletedEventArgs(new Uri("file://" + path)));
		}

		private object External(string mode, string key, string param1 = "", string param2 = "")
		{
			if (ObjectForScripting == null) return null;
			return ObjectForScripting.GetType().GetMethod("ClientInterface").Invoke(ObjectForScripting, new object[] { mode, key, param1, param2, "", "", "" });
		}

		#region script
		private object Run(string code)
		{
			code = code.Trim();
			Match m = Regex.Match(code, @"^try\s*\{(.*)\}\s*catch\s*\(\s*\w*\s*\)\s*\{\s*\}\s*;?$", RegexOptions.Singleline);
			if (m.Success) { try { return Run(m.Groups[1].Value); } catch (Exception) { return null; } }
			object last = null;
			foreach (string st in Split(code, ';')) if (st.Trim() != "") last = Statement(st.Trim());
			return last;
		}

		/// <summary>Splits at sep outside strings and brackets.</summary>
		private static List<string> Split(string s, char sep)
		{
			List<string> parts = new List<string>();
			int depth = 0, last = 0;
			char quote = '\0';
			for (int i = 0; i < s.Length; i++)
			{
				char c = s[i];
				if (quote != '\0') { if (c == '\\') i++; else if (c == quote) quote = '\0'; }
				else if (c == '\'' || c == '"') quote = c;
				else if (c == '(' || c == '[' || c == '{') depth++;
				else if (c == ')' || c == ']' || c == '}') depth--;
				else if (c == sep && depth == 0) { parts.Add(s.Substring(last, i - last)); last = i + 1; }
			}
			parts.Add(s.Substring(last));
			return parts;
		}

		private object Statement(string s)
		{
			List<string> sides = Split(s, '=');
			if (sides.Count == 2)
			{
				string target = sides[0].Trim();
				object v = Eval(sides[1].Trim());
				if (target == Data) page.Html.GetElementbyId("__editData").SetAttributeValue("value", Str(v));
				else if (target.StartsWith("editGetActiveObject().")) Active().setAttribute(target.Substring(22), v);
				else if (Regex.IsMatch(target, @"^\w+$")) globals[target] = v;
				else if (target == "editGetDocument().body.style.backgroundColor") edit.BodyNode.SetAttributeValue("style", "background-color:" + Str(v));
				return v;
			}
			return Eval(s);
		}

		private object Eval(string e)
		{
			if (e.Length > 1 && (e[0] == '\'' || e[0] == '"')) return Unescape(e.Substring(1, e.Length - 2));
			if (e == "true" || e == "false") return e == "true";
			double d;
			if (double.TryParse(e, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out d)) return d;
			if (e == Data) return page.Html.GetElementbyId("__editData").GetAttributeValue("value", "");
			if (e == "getDoc().documentElement.innerHTML") return edit.documentElement.innerHTML;
			if (e.StartsWith("editGetActiveObject().")) { IHTMLElement a = Active(); return a == null ? null : a.getAttribute(e.Substring(22)); }
			Match m = Regex.Match(e, @"^([\w$]+)\((.*)\)$", RegexOptions.Singleline);
			if (m.Success) return Call(m.Groups[1].Value, m.Groups[2].Value.Trim() == "" ? new object[0] : Split(m.Groups[2].Value, ',').Select(a => Eval(a.Trim())).ToArray());
			if (Regex.IsMatch(e, @"^\w+$")) { object v; return globals.TryGetValue(e, out v) ? v : null; }
			throw new NotSupportedException("Script: " + e);
		}

		private static string Unescape(string s)
		{
			return Regex.Replace(s, @"\\(u[0-9a-fA-F]{4}|.)", m => m.Value[1] == 'u' ? ((char)Convert.ToInt32(m.Value.Substring(2), 16)).ToString()
				: m.Value[1] == 'n' ? "\n" : m.Value[1] == 'r' ? "\r" : m.Value[1] == 't' ? "\t" : m.Value.Substring(1));
		}

		private static string Str(object v) { return v is double ? ((double)v).ToString(System.Globalization.CultureInfo.InvariantCulture) : Convert.ToString(v); }
		#endregion

		#region editor functions
		private string Body { get { return edit.BodyHtml; } }
		private string Selected { get { return Body.Substring(edit.SelStart, edit.SelEnd - edit.SelStart); } }
		private IHTMLElement Active() { return edit.ElementAt(edit.SelStart, edit.SelEnd); }

		private void Change(string body, int selStart, int selEnd)
		{
			undo.Push(Body); redo.Clear();
			edit.BodyHtml = body; edit.SelStart = selStart; edit.SelEnd = selEnd;
			External("", "CHANGED");
		}

		private void Replace(string html) { int s = edit.SelStart; Change(Body.Remove(s, edit.SelEnd - s).Insert(s, html), s + html.Length, s + html.Length); }

		private void Wrap(string open, string close)
		{
			if (edit.SelStart == edit.SelEnd) return;
			int s = edit.SelStart;
			Change(Body.Substring(0, s) + open + Selected + close + Body.Substring(edit.SelEnd), s, edit.SelEnd + open.Length + close.Length);
		}

		private void Format(string tag, bool on)
		{
			if (on) { Wrap("<" + tag + ">", "</" + tag + ">"); return; }
			int s = edit.SelStart, e = edit.SelEnd;
			string open = "<" + tag + ">", close = "</" + tag + ">";
			if (s >= open.Length && Body.Substring(s - open.Length, open.Length) == open && Body.Substring(e).StartsWith(close)) { s -= open.Length; e += close.Length; }
			string inner = Regex.Replace(Body.Substring(s, e - s), "</?" + tag + ">", "", RegexOptions.IgnoreCase);
			Change(Body.Substring(0, s) + inner + Body.Substring(e), s, s + inner.Length);
		}

		private void List(string tag)
		{
			if (edit.SelStart == edit.SelEnd) return;
			IEnumerable<string> items = Regex.Split(Regex.Replace(Selected, @"^\s*<p[^>]*>|</p>\s*$", ""), @"<br\s*/?>|</p>\s*<p[^>]*>|\r?\n").Where(i => i.Trim() != "");
			int s = edit.SelStart;
			string html = "<" + tag + ">" + string.Concat(items.Select(i => "<li>" + i.Trim() + "</li>")) + "</" + tag + ">";
			Change(Body.Substring(0, s) + html + Body.Substring(edit.SelEnd), s, s + html.Length);
		}

		/// <summary>The cell and row holding the selection, and the row's place among its table's rows.</summary>
		private HtmlNode Cell()
		{
			HtmlNode n = ((Element)Active()).Node;
			while (n != null && n.Name != "td" && n.Name != "th") n = n.ParentNode;
			return n;
		}

		private void Table(Action<HtmlNode> action)
		{
			HtmlNode cell = Cell();
			if (cell == null) return;
			undo.Push(Body); redo.Clear();
			action(cell);
			External("", "CHANGED");
		}

		private object Call(string name, object[] a)
		{
			string html;
			switch (name)
			{
				case "editSetHtml": edit.Load(Str(a[0])); undo.Clear(); redo.Clear(); return null;
				case "editNew": Change("", 0, 0); return null;
				case "editGetHtml": case "editGetXHtml": return edit.Html.DocumentNode.OuterHtml;
				case "editGetHtmlBody": case "editGetXHtmlBody": return Body;
				case "editGetText": return edit.body.innerText;
				case "editGetCharCount": return (double)edit.body.innerText.Length;
				case "editGetMode": object mode; return globals.TryGetValue("__mode", out mode) ? mode : "EDIT";
				case "editSetMode": globals["__mode"] = a[0]; return null;
				case "editSelectAll": edit.SelStart = 0; edit.SelEnd = Body.Length; return null;
				case "editSetCursorHome": edit.SelStart = edit.SelEnd = 0; return null;
				case "editSetCursorEnd": edit.SelStart = edit.SelEnd = Body.Length; return null;
				case "editGetSelectedHtml": page.Html.GetElementbyId("__editData").SetAttributeValue("value", Selected); return null;
				case "editGetSelectedText": page.Html.GetElementbyId("__editData").SetAttributeValue("value", HtmlEntity.DeEntitize(HtmlNode.CreateNode("<span>" + Selected + "</span>").InnerText)); return null;
				case "editInsertHtml": Replace(Str(a[0])); return null;
				case "editInsertText": Replace(HtmlDocument.HtmlEncode(Str(a[0]))); return null;
				case "editBold": Format("b", (bool)a[0]); return null;
				case "editItalic": Format("i", (bool)a[0]); return null;
				case "editUnderline": Format("u", (bool)a[0]); return null;
				case "editStrikeThrough": Format("strike", (bool)a[0]); return null;
				case "editSuperscript": Format("sup", (bool)a[0]); return null;
				case "editSubscript": Format("sub", (bool)a[0]); return null;
				case "editFont": Wrap("<span style=\"font-family:" + Str(a[0]) + "\">", "</span>"); return null;
				case "editFontSize": Wrap("<span style=\"font-size:" + Str(a[0]) + "\">", "</span>"); return null;
				case "editColor": Wrap("<span style=\"color:" + Str(a[0]) + "\">", "</span>"); return null;
				case "editBackColor": Wrap("<span style=\"background-color:" + Str(a[0]) + "\">", "</span>"); return null;
				case "editJustifyLeft": case "editJustifyCenter": case "editJustifyRight": case "editJustifyFull":
					Wrap("<div style=\"text-align:" + name.Substring(11).ToLower().Replace("full", "justify") + "\">", "</div>"); return null;
				case "editIndent": Wrap("<blockquote>", "</blockquote>"); return null;
				case "editOutdent": Format("blockquote", false); return null;
				case "editOrderedList": List("ol"); return null;
				case "editUnorderedList": List("ul"); return null;
				case "editCreateTable":
					if (Convert.ToString(External("", "CREATETABLE", Str(a[0]), Str(a[1]))) == "1") return null;
					string row = "<tr>" + string.Concat(Enumerable.Repeat("<td>&nbsp;</td>", Convert.ToInt32(a[1]))) + "</tr>";
					Replace("<table border=\"1\">" + string.Concat(Enumerable.Repeat(row, Convert.ToInt32(a[0]))) + "</table>"); return null;
				case "__editInsertRow":
					bool after = Convert.ToInt32(a[0]) != 0;
					Table(c => { HtmlNode tr = c.ParentNode, copy = tr.CloneNode(true); foreach (HtmlNode td in copy.ChildNodes) td.InnerHtml = "&nbsp;"; if (after) tr.ParentNode.InsertAfter(copy, tr); else tr.ParentNode.InsertBefore(copy, tr); }); return null;
				case "__editDeleteRow": Table(c => c.ParentNode.Remove()); return null;
				case "__editInsertColumn":
					bool right = Convert.ToInt32(a[0]) != 0;
					Table(c => { int i = c.ParentNode.ChildNodes.IndexOf(c); foreach (HtmlNode tr in c.ParentNode.ParentNode.ChildNodes.Where(n => n.Name == "tr")) { HtmlNode td = tr.ChildNodes[i], n = HtmlNode.CreateNode("<td>&nbsp;</td>"); if (right) tr.InsertAfter(n, td); else tr.InsertBefore(n, td); } }); return null;
				case "__editDeleteColumn":
					Table(c => { int i = c.ParentNode.ChildNodes.IndexOf(c); foreach (HtmlNode tr in c.ParentNode.ParentNode.ChildNodes.Where(n => n.Name == "tr").ToList()) tr.ChildNodes[i].Remove(); }); return null;
				case "editCreateLink":
					html = Str(a[4]) != "" ? Str(a[4]) : Str(a[3]) != "" ? HtmlDocument.HtmlEncode(Str(a[3])) : Selected != "" ? Selected : HtmlDocument.HtmlEncode(Str(a[0]));
					string open = "<a href=\"" + Str(a[0]) + "\"" + (Str(a[1]) != "" ? " target=\"" + Str(a[1]) + "\"" : "") + (Str(a[2]) != "" ? " title=\"" + Str(a[2]) + "\"" : "")
						+ (Str(a[5]) != "" ? " id=\"" + Str(a[5]) + "\"" : "") + ">";
					int at = edit.SelStart;
					Replace(open + html + "</a>");
					edit.SelStart = at + open.Length; edit.SelEnd = edit.SelStart + html.Length;
					return null;
				case "editUndo": if (undo.Count > 0) { redo.Push(Body); edit.BodyHtml = undo.Pop(); edit.SelStart = edit.SelEnd = 0; External("", "CHANGED"); } return null;
				case "editRedo": if (redo.Count > 0) { undo.Push(Body); edit.BodyHtml = redo.Pop(); edit.SelStart = edit.SelEnd = 0; External("", "CHANGED"); } return null;
				case "editGetActiveObject": return Active();
				case "editGetDocument": case "getDoc": return edit;
				default: return null;
			}
		}
		#endregion
	}

	/// <summary>The page as the WinForms HtmlDocument shows it.</summary>
	public class BrowserDocument
	{
		private readonly Document page;
		internal BrowserDocument(Document page) { this.page = page; }
		public object DomDocument { get { return page; } }
		public BrowserElement GetElementById(string id) { HtmlNode n = page.Html.GetElementbyId(id); return n == null ? null : new BrowserElement(n); }
	}

	public class BrowserElement
	{
		private readonly HtmlNode node;
		internal BrowserElement(HtmlNode node) { this.node = node; }
		public string GetAttribute(string name) { return node.GetAttributeValue(name, ""); }
		public void SetAttribute(string name, string value) { node.SetAttributeValue(name, value); }
	}
}
