using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using Solberix.Components.Desktop.pinEdit;
using Xunit;

public class pinEditTests
{
	// The editor on a form, loaded from the editor folder beside the tests, as a host form places it.
	static pinEditWinFormControl Editor(string html, Action<pinEditWinFormControl> setup = null)
	{
		Form form = new Form();
		pinEditWinFormControl editor = new pinEditWinFormControl();
		if (setup != null) setup(editor);
		editor.EditorDirectory = AppDomain.CurrentDomain.BaseDirectory;
		form.Controls.Add(editor);
		form.Show();
		for (int i = 0; i < 500 && !editor.ReadyState; i++) { Application.DoEvents(); Thread.Sleep(5); }
		Assert.True(editor.ReadyState);
		editor.Text = html;
		return editor;
	}

	static string Body(pinEditWinFormControl editor) { editor.TextMode = pinEditWinFormControl.enTextMode.HTMLBody; return editor.Text; }

	[Fact]
	public void LoadFormatAndReadBackRaisesChanged()
	{
		pinEditWinFormControl editor = Editor("<p>Hello world</p>");
		int changed = 0;
		editor.Changed += s => changed++;
		editor.EditSelectAll();
		editor.EditBold(true);
		Assert.Equal("<b><p>Hello world</p></b>", Body(editor));
		Assert.Equal(1, changed);
		editor.EditBold(false);
		Assert.Equal("<p>Hello world</p>", Body(editor));
	}

	[Fact]
	public void UndoAndRedo()
	{
		pinEditWinFormControl editor = Editor("one");
		editor.EditSetCursorEnd();
		editor.EditInsertText(" & two");
		Assert.Equal("one &amp; two", Body(editor));
		editor.EditUndo();
		Assert.Equal("one", Body(editor));
		editor.EditRedo();
		Assert.Equal("one &amp; two", Body(editor));
	}

	[Fact]
	public void ReplaceTextSkipsMarkupAndFollowsCase()
	{
		pinEditWinFormControl editor = Editor("<p class=\"cat\">Cat and cat</p>");
		editor.EditReplaceText("cat", "dog", true);
		Assert.Equal("<p class=\"cat\">Cat and dog</p>", Body(editor));
		editor.EditReplaceText("cat", "cats");
		Assert.Equal("<p class=\"cat\">cats and dog</p>", Body(editor));
	}

	[Fact]
	public void ListsTablesLinksAndImages()
	{
		pinEditWinFormControl editor = Editor("a<br>b");
		editor.EditSelectAll();
		editor.EditOrderedList();
		Assert.Equal("<ol><li>a</li><li>b</li></ol>", Body(editor));

		editor.Text = "";
		bool cancel = true;
		editor.CreateTable += (object s, int rows, int cols, ref bool c) => c = cancel;
		editor.EditInsertTable(2, 2);
		Assert.Equal("", Body(editor));
		cancel = false;
		editor.EditInsertTable(1, 2);
		editor.EditSetCursorHome();
		editor.EditInsertText("x");
		Assert.StartsWith("x<table", Body(editor));
		editor.Text = "<table border=\"1\"><tr><td>c1</td><td>c2</td></tr></table>";
		editor.EditReplaceText("c1", "c1");
		editor.EditInsertRowAfter();
		Assert.Equal("<table border=\"1\"><tr><td>c1</td><td>c2</td></tr><tr><td>&nbsp;</td><td>&nbsp;</td></tr></table>", Body(editor));

		editor.Text = "here";
		editor.EditSelectAll();
		editor.EditCreateLink("http://example.org/", "_blank");
		Assert.Equal("<a href=\"http://example.org/\" target=\"_blank\">here</a>", Body(editor));
		Assert.True(editor.EditIsLinkActive());
		Assert.True(editor.EditRemoveActiveLink());
		Assert.Equal("", Body(editor));
		mshtml.HTMLImg img = (mshtml.HTMLImg)editor.EditAddImage("pic.png");
		Assert.Equal("pic.png", img.src);
		Assert.Equal("<img src='pic.png' border=0>", Body(editor));
	}

	[Fact]
	public void ToolbarClicksRaiseToolbarAction()
	{
		pinEditWinFormControl editor = Editor("");
		string key = null;
		editor.ToolbarAction += (s, k) => key = k;
		editor.ClientInterface("T", "SAVE", "", "", "", "", "");
		Assert.Equal("SAVE", key);
	}

	[Fact]
	public void PdfExportWritesTheDocumentText()
	{
		// The PDF settings reach the page when it loads.
		pinEditWinFormControl editor = Editor("<p>Quarterly &amp; yearly report</p>", e => e.PdfTitle = "Report");
		string dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());
		Directory.CreateDirectory(dir);
		string created = null;
		editor.PDFCreated += (s, path) => created = path;
		editor.PdfOutputPath = dir;
		editor.PdfOutputFileName = "report.pdf";
		editor.ClientInterface("", "PDF", "", "", "", "", "");
		Assert.NotNull(created);
		using (var pdf = UglyToad.PdfPig.PdfDocument.Open(Path.Combine(dir, "report.pdf")))
		{
			Assert.Equal("Report", pdf.Information.Title);
			Assert.Contains("Quarterly & yearly report", pdf.GetPage(1).Text);
		}
	}

	[Fact]
	public void FtpUploadSendsTheFile()
	{
		TcpListener control = new TcpListener(IPAddress.Loopback, 0), data = new TcpListener(IPAddress.Loopback, 0);
		control.Start(); data.Start();
		string received = null, user = null;
		// A small FTP server on this machine: login, passive mode and STOR.
		Thread server = new Thread(() =>
		{
			using (TcpClient c = control.AcceptTcpClient())
			{
				StreamReader r = new StreamReader(c.GetStream());
				StreamWriter w = new StreamWriter(c.GetStream()) { AutoFlush = true, NewLine = "\r\n" };
				w.WriteLine("220 ready");
				for (string line; (line = r.ReadLine()) != null; )
				{
					string cmd = line.Split(' ')[0].ToUpper();
					if (cmd == "USER") { user = line.Substring(5); w.WriteLine("331 password"); }
					else if (cmd == "PASS") w.WriteLine("230 logged in");
					else if (cmd == "PWD") w.WriteLine("257 \"/\"");
					else if (cmd == "PASV") { int p = ((IPEndPoint)data.LocalEndpoint).Port; w.WriteLine("227 Entering Passive Mode (127,0,0,1," + p / 256 + "," + p % 256 + ")"); }
					else if (cmd == "STOR")
					{
						w.WriteLine("150 open");
						using (TcpClient d = data.AcceptTcpClient()) received = new StreamReader(d.GetStream()).ReadToEnd();
						w.WriteLine("226 done");
					}
					else if (cmd == "QUIT") { w.WriteLine("221 bye"); break; }
					else w.WriteLine("200 ok");
				}
			}
		});
		server.Start();
		string file = Path.GetTempFileName();
		File.WriteAllText(file, "<p>letter</p>");
		clsFTP ftp = new pinEditWinFormControl().Ftp;
		ftp.Server = "127.0.0.1";
		ftp.Port = ((IPEndPoint)control.LocalEndpoint).Port;
		ftp.UserName = "editor";
		ftp.Upload(file, "letters/letter.html");
		server.Join(5000);
		Assert.Equal("editor", user);
		Assert.Equal("<p>letter</p>", received);
	}
}
