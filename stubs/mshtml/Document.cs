// Stand-in for Microsoft.mshtml, the document model of Internet Explorer: elements, documents, text ranges and the
// selection of an HTML document held on HtmlAgilityPack. Called members only.
using System.Collections.Generic;
using System.Linq;
using HtmlAgilityPack;

namespace mshtml
{
	public interface IHTMLElement
	{
		string tagName { get; }
		string id { get; set; }
		IHTMLElement parentElement { get; }
		string innerHTML { get; set; }
		string innerText { get; set; }
		string outerHTML { get; }
		object getAttribute(string name, int flags = 0);
		void setAttribute(string name, object value, int flags = 1);
		bool removeAttribute(string name, int flags = 1);
	}
	public interface IHTMLDOMNode { IHTMLDOMNode removeNode(bool deep = false); }
	public interface IHTMLBodyElement { IHTMLTxtRange createTextRange(); }
	public interface HTMLAnchorElement : IHTMLElement, IHTMLDOMNode { string href { get; set; } string target { get; set; } }
	public interface HTMLImg : IHTMLElement, IHTMLDOMNode { string src { get; set; } }
	public interface HTMLIFrame : IHTMLElement { IHTMLWindow2 contentWindow { get; } }
	public interface IHTMLWindow2 { HTMLDocument document { get; } object execScript(string code, string language = "JScript"); }
	public interface IHTMLSelectionObject { string type { get; } void clear(); object createRange(); }
	public interface IHTMLControlRange { IHTMLElement item(int index); }
	public interface IHTMLTxtRange
	{
		string text { get; set; }
		string htmlText { get; }
		bool findText(string text, int count = 1, int flags = 0);
		void select();
		IHTMLElement parentElement();
	}
	public interface IHTMLEventObj { bool altKey { get; } int keyCode { get; } bool cancelBubble { get; set; } object returnValue { get; set; } }
	public interface HTMLDocument
	{
		IHTMLElement getElementById(string id);
		IHTMLElement body { get; }
		IHTMLElement documentElement { get; }
		IHTMLSelectionObject selection { get; }
		IHTMLWindow2 parentWindow { get; }
	}

	/// <summary>An element of a Document; also the anchor, image, frame and body views of it.</summary>
	internal class Element : HTMLAnchorElement, HTMLImg, HTMLIFrame, IHTMLBodyElement
	{
		internal readonly HtmlNode Node;
		private readonly Document owner;
		internal Element(HtmlNode node, Document owner) { Node = node; this.owner = owner; }
		public string tagName { get { return Node.Name.ToUpper(); } }
		public string id { get { return Node.GetAttributeValue("id", ""); } set { Node.SetAttributeValue("id", value); } }
		public IHTMLElement parentElement { get { return Node.ParentNode == null || Node.ParentNode.NodeType != HtmlNodeType.Element ? null : new Element(Node.ParentNode, owner); } }
		public string innerHTML { get { return Node.InnerHtml; } set { Node.InnerHtml = value; } }
		public string innerText { get { return HtmlEntity.DeEntitize(Node.InnerText); } set { Node.InnerHtml = HtmlDocument.HtmlEncode(value); } }
		public string outerHTML { get { return Node.OuterHtml; } }
		public object getAttribute(string name, int flags = 0) { return Node.GetAttributeValue(name, null); }
		public void setAttribute(string name, object value, int flags = 1) { Node.SetAttributeValue(name, System.Convert.ToString(value)); }
		public bool removeAttribute(string name, int flags = 1) { if (Node.Attributes[name] == null) return false; Node.Attributes.Remove(name); return true; }
		public IHTMLDOMNode removeNode(bool deep = false)
		{
			if (!deep) foreach (HtmlNode c in Node.ChildNodes.ToList()) Node.ParentNode.InsertBefore(c, Node);
			Node.Remove();
			return this;
		}
		public string href { get { return Node.GetAttributeValue("href", ""); } set { Node.SetAttributeValue("href", value); } }
		public string target { get { return Node.GetAttributeValue("target", ""); } set { Node.SetAttributeValue("target", value); } }
		public string src { get { return Node.GetAttributeValue("src", ""); } set { Node.SetAttributeValue("src", value); } }
		public IHTMLWindow2 contentWindow { get { return owner.FrameWindow; } }
		public IHTMLTxtRange createTextRange() { return new TextRange(owner, 0, owner.BodyHtml.Length, 0); }
	}

	/// <summary>A document: the editor page, or the editable document inside its frame.</summary>
	internal class Document : HTMLDocument, IHTMLWindow2, IHTMLSelectionObject
	{
		internal readonly HtmlDocument Html = new HtmlDocument();
		internal IHTMLWindow2 FrameWindow;
		internal System.Func<string, object> Script;
		/// <summary>The selection, as offsets into BodyHtml; a change of the markup through its elements may shorten it.</summary>
		private int selStart, selEnd;
		internal int SelStart { get { return System.Math.Min(selStart, BodyHtml.Length); } set { selStart = value; } }
		internal int SelEnd { get { return System.Math.Max(SelStart, System.Math.Min(selEnd, BodyHtml.Length)); } set { selEnd = value; } }
		internal TextRange Selected;

		internal Document(string html) { Html.OptionWriteEmptyNodes = false; Load(html); }
		internal void Load(string html)
		{
			Html.LoadHtml(html.IndexOf("<body", System.StringComparison.OrdinalIgnoreCase) < 0 ? "<html><head></head><body>" + html + "</body></html>" : html);
			SelStart = SelEnd = 0;
		}
		internal HtmlNode BodyNode { get { return Html.DocumentNode.SelectSingleNode("//body"); } }
		internal string BodyHtml { get { return BodyNode.InnerHtml; } set { BodyNode.InnerHtml = value; } }

		/// <summary>The element holding the offsets start..end of BodyHtml.</summary>
		internal IHTMLElement ElementAt(int start, int end)
		{
			HtmlDocument copy = new HtmlDocument();
			copy.LoadHtml(BodyHtml);
			List<int> path = new List<int>();
			HtmlNode node = copy.DocumentNode;
			for (bool found = true; found; )
			{
				found = false;
				for (int i = 0; i < node.ChildNodes.Count; i++)
				{
					HtmlNode c = node.ChildNodes[i];
					if (c.NodeType == HtmlNodeType.Element && c.InnerStartIndex <= start && end <= c.InnerStartIndex + c.InnerLength) { path.Add(i); node = c; found = true; break; }
				}
			}
			HtmlNode live = BodyNode;
			foreach (int i in path) live = live.ChildNodes[i];
			return new Element(live, this);
		}

		public IHTMLElement getElementById(string id) { HtmlNode n = Html.GetElementbyId(id); return n == null ? null : new Element(n, this); }
		public IHTMLElement body { get { return new Element(BodyNode, this); } }
		public IHTMLElement documentElement { get { return new Element(Html.DocumentNode.SelectSingleNode("//html") ?? Html.DocumentNode, this); } }
		public IHTMLSelectionObject selection { get { return this; } }
		public IHTMLWindow2 parentWindow { get { return this; } }
		public HTMLDocument document { get { return this; } }
		public object execScript(string code, string language = "JScript") { return Script == null ? null : Script(code); }
		public string type { get { return SelStart == SelEnd ? "None" : "Text"; } }
		public void clear() { BodyHtml = BodyHtml.Remove(SelStart, SelEnd - SelStart); SelEnd = SelStart; if (Selected != null) Selected.Collapse(); }
		public object createRange() { return new TextRange(this, SelStart, SelEnd, SelEnd); }
	}

	/// <summary>A stretch of the body's HTML; findText moves it to the next match outside the markup.</summary>
	internal class TextRange : IHTMLTxtRange
	{
		private readonly Document doc;
		private int start, end, from;
		internal TextRange(Document doc, int start, int end, int from) { this.doc = doc; this.start = start; this.end = end; this.from = from; }
		public string htmlText { get { return doc.BodyHtml.Substring(start, end - start); } }
		public string text
		{
			get { return HtmlEntity.DeEntitize(HtmlNode.CreateNode("<span>" + htmlText + "</span>").InnerText); }
			set { string h = HtmlDocument.HtmlEncode(value); doc.BodyHtml = doc.BodyHtml.Remove(start, end - start).Insert(start, h); end = from = start + h.Length; }
		}
		public bool findText(string text, int count = 1, int flags = 0)
		{
			string html = doc.BodyHtml;
			System.StringComparison cmp = (flags & 4) != 0 ? System.StringComparison.Ordinal : System.StringComparison.OrdinalIgnoreCase;
			for (int i = html.IndexOf(text, from, cmp); i >= 0; i = html.IndexOf(text, i + 1, cmp))
				if (html.LastIndexOf('<', i) <= html.LastIndexOf('>', i) || html.LastIndexOf('<', i) < 0)
				{
					start = i; end = from = i + text.Length;
					return true;
				}
			return false;
		}
		public void select() { doc.SelStart = start; doc.SelEnd = end; doc.Selected = this; }
		internal void Collapse() { end = from = start; }
		public IHTMLElement parentElement() { return doc.ElementAt(start, end); }
	}
}
