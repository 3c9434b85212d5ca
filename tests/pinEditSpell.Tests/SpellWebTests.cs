using System;
using System.Collections.Specialized;
using System.Diagnostics;
using System.IO;
using System.Text.RegularExpressions;
using System.Text;
using System.Web;
using System.Web.Hosting;
using System.Web.UI;
using Solberix.Components.Web.pinEdit.Spell;
using Xunit;

public class SpellWebTests
{
	// A POST of form fields to the dialog page, as the editor's spell add-on sends it.
	class Post : SimpleWorkerRequest
	{
		readonly byte[] body;
		public Post(string form, TextWriter output) : base("/", AppFolder, "spell.aspx", "", output) { body = Encoding.UTF8.GetBytes(form); }
		public override string GetHttpVerbName() { return "POST"; }
		public override string GetKnownRequestHeader(int index)
		{
			if (index == HeaderContentType) return "application/x-www-form-urlencoded";
			if (index == HeaderContentLength) return body.Length.ToString();
			return base.GetKnownRequestHeader(index);
		}
		public override byte[] GetPreloadedEntityBody() { return body; }
		public override bool IsEntireEntityBodyIsPreloaded() { return true; }
	}

	class DialogPage : Page
	{
		public SpellWeb Spell = new SpellWeb();
		protected override void OnInit(EventArgs e) { Controls.Add(Spell); base.OnInit(e); }
	}

	// The dialog page's application folder, as a host sets it: a folder of its own in the temp folder.
	static readonly string AppFolder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "spellweb-app")).FullName;
	static SpellWebTests() { AppDomain.CurrentDomain.SetData(".appPath", AppFolder); }

	static string Render(string form)
	{
		StringWriter output = new StringWriter();
		HttpContext context = new HttpContext(new Post(form, output));
		new DialogPage().ProcessRequest(context);
		context.Response.Flush();
		return output.ToString();
	}

	[Fact]
	public void CheckListsBadWordsWithSuggestions()
	{
		string html = Render("textToCheck=" + HttpUtility.UrlEncode("This sentense is fine."));
		Assert.Contains("{text:\"sentense\",e:\"sentense\",start:5,end:13,suggestions:[", html);
		Assert.Contains("\"sentence\"", html);
		Assert.Contains("Unlicensed, for evaluation only!", html);
	}

	// The dialog's own script, run in node with a minimal window/document: change, ignore all, change all, finish.
	[Fact]
	public void DialogScriptChangesIgnoresAndFinishes()
	{
		string html = Render("InterfaceObject=iface&textToCheck=" + HttpUtility.UrlEncode("teh cat saw teh dgo and teh dgo"));
		StringBuilder js = new StringBuilder("var alerts=[];function alert(m){alerts.push(m);}function Option(t,v){this.text=t;this.value=v;}" +
			"var opener={iface:{setText:function(t){opener.result=t;}}},window={frames:{},opener:opener,close:function(){}},location={pathname:'/s'};" +
			"var document={forms:[{word:{value:''},suggestions:{options:[],selectedIndex:0},addButton:{}}]};\n");
		foreach (Match m in Regex.Matches(html, "<script[^>]*>([\\s\\S]*?)</script>")) js.Append(m.Groups[1].Value + "\n");
		js.Append("window.onload();var f=document.forms[0];f.word.value='the';change();ignoreAll();f.word.value='dog';changeAll();" +
			"console.log(opener.result+'|'+alerts[alerts.length-1]);");
		string file = Path.GetTempFileName();
		File.WriteAllText(file, js.ToString());
		Process p = Process.Start(new ProcessStartInfo("node", file) { UseShellExecute = false, RedirectStandardOutput = true });
		string result = p.StandardOutput.ReadToEnd().Trim();
		p.WaitForExit();
		Assert.Equal("the cat saw teh dog and teh dog|The Spelling Check Is Complete.", result);
	}

	[Fact]
	public void AddWordWritesTheUserDictionaryAndItIsThenAccepted()
	{
		string dict = Path.Combine(AppFolder, Path.GetRandomFileName());
		File.WriteAllText(dict, "");
		string reply = Render("fMessage=addWord&word=Zorvex&UserDictionaryFile=" + HttpUtility.UrlEncode(dict));
		Assert.Contains("addButton.value=\"Add\"", reply);
		Assert.Equal("Zorvex", File.ReadAllText(dict).Trim());
		string html = Render("textToCheck=Zorvex+Blorvex&UserDictionaryFile=" + HttpUtility.UrlEncode(dict));
		Assert.DoesNotContain("{text:\"Zorvex\"", html);
		Assert.Contains("{text:\"Blorvex\"", html);
		Assert.Contains("addCurrent()", html);
	}

	[Fact]
	public void AddWordToAnUnwritableDictionaryReportsTheError()
	{
		string reply = Render("fMessage=addWord&word=Zorvex&UserDictionaryFile=" + HttpUtility.UrlEncode(Path.Combine(AppFolder, "no/such/folder/user.dic")));
		Assert.Contains("An error occured writing to the user dictionary", reply);
	}

	// A file of the temp folder, outside the application folder.
	static string Outside(string name, string text)
	{
		string file = Path.Combine(Path.GetTempPath(), name);
		File.WriteAllText(file, text);
		return file;
	}

	[Fact]
	public void AddWordRefusesAUserDictionaryOutsideTheApplicationFolder()
	{
		string dict = Outside("outside.dict", "");
		string reply = Render("fMessage=addWord&word=Zorvex&UserDictionaryFile=" + HttpUtility.UrlEncode(dict));
		Assert.Contains("An error occured writing to the user dictionary", reply);
		Assert.Equal("", File.ReadAllText(dict));
	}

	[Fact]
	public void CheckRefusesAUserDictionaryOutsideTheApplicationFolder()
	{
		string dict = Outside("outside.dict", "Zorvex\n");
		Assert.ThrowsAny<Exception>(() => Render("textToCheck=Zorvex&UserDictionaryFile=" + HttpUtility.UrlEncode(dict)));
	}

	[Fact]
	public void CheckRefusesADictionaryOutsideTheApplicationFolder()
	{
		Outside("outside.aff", "SET UTF-8\n");
		string dict = Outside("outside.dic", "1\nZorvex\n");
		Assert.ThrowsAny<Exception>(() => Render("textToCheck=Zorvex&DictFile=" + HttpUtility.UrlEncode(dict)));
	}

	[Fact]
	public void NoErrorsAndFinishedMessagesFollowTheOptions()
	{
		string html = Render("textToCheck=All+fine+here.&ShowNoErrorsMessage=false");
		Assert.Contains("var badWords = [    ]", html);
		Assert.DoesNotContain("No Spelling Errors In Text.", html);
		Assert.Contains("The Spelling Check Is Complete.", html);
	}

	[Fact]
	public void IgnoreOptionsSkipCapsDigitsAndMarkup()
	{
		RapidSpellChecker engine = new RapidSpellChecker("");
		string text = "NASAX wrd2 <spann class=\"xq\">caat</spann> &eacute;";
		engine.Check(text);
		Assert.Equal(new[] { "NASAX", "wrd2", "spann", "xq", "caat", "spann", "eacute" }, Words(engine));
		engine.SetIgnoreCapitalizedWords(true);
		engine.IgnoreWordsWithDigits = true;
		engine.IgnoreXML = true;
		engine.Check(text);
		Assert.Equal(new[] { "caat" }, Words(engine));
	}

	[Fact]
	public void DuplicateWordIsReportedWithTheRemoveSuggestion()
	{
		string html = Render("textToCheck=" + HttpUtility.UrlEncode("It is is fine.") + "&WarnDuplicates=true");
		Assert.Contains("{text:\"is\",e:\"is\",start:6,end:8,suggestions:[\"Remove duplicate word\"]}", html);
	}

	[Fact]
	public void OtherLanguageWithoutDictionaryFails()
	{
		RapidSpellChecker engine = new RapidSpellChecker("");
		engine.LanguageParser = LanguageType.GERMAN;
		engine.Check("Haus");
		Assert.Throws<ApplicationException>(() => engine.NextBadWord());
	}

	[Fact]
	public void EditorSpellMarksWordsAndIgnoreAllClearsThem()
	{
		pinEditSpell spell = new pinEditSpell();
		string marked = spell.spell("<p class=\"x\">A smal dog</p>");
		Assert.Equal("<p class=\"x\">A <span class=\"pinEditSpell\" id=\"__spell0\">smal</span> dog</p>", marked);
		Assert.StartsWith("__spell0=smal|", spell.Suggestions);
		Assert.Contains(",small,", spell.Suggestions);
		spell.IgnoreAll("smal");
		Assert.Equal("<p>A smal dog</p>", spell.spell("<p>A smal dog</p>"));
		Assert.Equal("", spell.Suggestions);
	}

	static string[] Words(ICheckerEngine engine)
	{
		var list = new System.Collections.Generic.List<string>();
		BadWord b;
		while ((b = engine.NextBadWord()) != null) list.Add(b.GetWord());
		return list.ToArray();
	}
}
