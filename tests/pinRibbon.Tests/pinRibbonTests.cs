using System;
using System.IO;
using System.Linq;
using System.Web;
using System.Web.Hosting;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Xml;
using Solberix.Components.Web.pinRibbon;
using Xunit;

public class pinRibbonTests
{
	const string Xml = "<customUI><ribbon><tabs><tab id='tHome' tag='home' label='Home'><group id='gClip' tag='clip' label='Clipboard'>" +
		"<button id='bPaste' tag='paste' label='Paste' screentip='Paste it' enabled='true'/><button id='bCut' tag='cut' label='Cut' enabled='true'/>" +
		"<button id='bCopy' label='Copy' enabled='true'/></group></tab></tabs></ribbon></customUI>";

	class RibbonPage : Page
	{
		public pinRibbon Ribbon = new pinRibbon { ID = "rib" };
		protected override void OnInit(EventArgs e) { var form = new HtmlForm(); Controls.Add(new HtmlHead()); Controls.Add(form); form.Controls.Add(Ribbon); base.OnInit(e); }
	}

	// Runs the page in an ASP.NET application domain, as the site's host does.
	public class Host : MarshalByRefObject
	{
		public string Run(string scenario)
		{
			StringWriter output = new StringWriter();
			RibbonPage page = new RibbonPage();
			if (scenario == "job")
			{
				string file = Path.GetTempFileName();
				File.WriteAllText(file, Xml);
				page.Ribbon.RibbonXMLPath = file;
				page.Ribbon.Localize += (s, e) => { if (e.Tag == "paste" && e.Type == RibbonEvent.EnType.Label) e.Value = "Einfuegen"; };
				page.Ribbon.ControlStatus += (s, e) => { if (e.Tag == "cut" && e.Type == RibbonEvent.EnType.Enabled) e.Value = "false"; };
			}
			else if (scenario == "events")
			{
				page.Ribbon.RibbonXMLString = Xml;
				var ids = new System.Collections.Generic.List<string>();
				page.Ribbon.Localize += (s, e) => ids.Add(e.Id + ":" + e.Type);
				page.Unload += (s, e) => output.Write(string.Join(",", ids) + "|");
			}
			else if (scenario == "comment")
			{
				page.Ribbon.RibbonXMLString = "<customUI><ribbon><tabs><tab id='tHome' tag='home' label='Home'><!-- clipboard --><group id='gClip' tag='clip' label='Clipboard'/></tab></tabs></ribbon></customUI>";
				page.Ribbon.Localize += (s, e) => { if (e.Tag == "clip") e.Value = "Zwischenablage"; };
			}
			else page.Ribbon.RibbonXMLString = "<tab id='x'";
			HttpContext context = new HttpContext(new SimpleWorkerRequest("ribbon.aspx", "", output));
			HttpContext.Current = context;
			try { page.ProcessRequest(context); context.Response.Flush(); }
			catch (Exception ex) { while (ex.InnerException != null) ex = ex.InnerException; return ex.GetType().Name; }
			return output.ToString();
		}
	}

	static Host host;
	static string Render(string scenario)
	{
		if (host == null)
		{
			string dir = AppDomain.CurrentDomain.BaseDirectory;
			Directory.CreateDirectory(Path.Combine(dir, "bin"));
			foreach (string f in Directory.GetFiles(dir, "*.dll")) File.Copy(f, Path.Combine(dir, "bin", Path.GetFileName(f)), true);
			host = (Host)ApplicationHost.CreateApplicationHost(typeof(Host), "/", dir);
		}
		return host.Run(scenario);
	}

	[Fact]
	public void RibbonFromXmlFileIsLocalizedAndButtonDisabledButNotDrawnWithoutLicence()
	{
		string html = Render("job");
		Assert.Contains("var rib = new pinRibbon('rib');", html);
		Assert.Contains("<button id=\"bPaste\" tag=\"paste\" label=\"Einfuegen\" screentip=\"Paste it\" enabled=\"true\" />", html);
		Assert.Contains("<button id=\"bCut\" tag=\"cut\" label=\"Cut\" enabled=\"false\" />", html);
		Assert.Contains("pinRibbon: License expired!", html);
		Assert.DoesNotContain("rib.create();", html);
	}

	[Fact]
	public void EmptyAnswerKeepsTheValueAndNodesWithoutTagRaiseNothing()
	{
		string html = Render("events");
		Assert.StartsWith("tHome:Label,gClip:Label,bPaste:Label,bPaste:ScreenTip,bCut:Label|", html);
		Assert.Contains("label=\"Paste\"", html);
	}

	[Fact]
	public void CommentInsideATabIsPassedOverWhenLocalizing()
	{
		Assert.Contains("<group id=\"gClip\" tag=\"clip\" label=\"Zwischenablage\" />", Render("comment"));
	}

	[Fact]
	public void MalformedXmlStringFails()
	{
		Assert.Equal("XmlException", Render("bad"));
	}

	[Fact]
	public void EveryScriptStyleAndSkinImageIsAWebResource()
	{
		var asm = typeof(pinRibbon).Assembly;
		var declared = asm.GetCustomAttributes(typeof(WebResourceAttribute), false).Cast<WebResourceAttribute>().Select(a => a.WebResource).ToList();
		string source = File.ReadAllText("../../../../../055_SolberixComponentsWebpinRibbon/src/pinRibbon.cs");
		foreach (System.Text.RegularExpressions.Match m in System.Text.RegularExpressions.Regex.Matches(source, "\"(pinRibbon\\.[A-Za-z]+\\.(js|css))\"|\"\\.([A-Za-z0-9_]+\\.(png|gif))\""))
			foreach (string name in m.Groups[1].Success ? new[] { m.Groups[1].Value } : new[] { "pinRibbon.style0." + m.Groups[3].Value, "pinRibbon.style1." + m.Groups[3].Value })
			{
				Assert.Contains(name, declared);
				Assert.NotNull(asm.GetManifestResourceStream(name));
			}
	}
}
