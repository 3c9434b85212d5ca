using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using LorraTia.Results.Licensing.Client;
using Xunit;

// The licence check against a licence-server stand-in on 127.0.0.1 that always refuses.
public class LicensingClientTests
{
    const string Host = "127.0.0.1:18038";

    static string NewDataDir()
    {
        var dir = Path.Combine(Path.GetTempPath(), "lic-" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(dir);
        return dir;
    }

    // Stand-in licence server: answers the internet probe, and refuses every licence check.
    static HttpListener StartRefusingServer(StringBuilder log)
    {
        var listener = new HttpListener();
        listener.Prefixes.Add("http://" + Host + "/");
        listener.Start();
        new Thread(() =>
        {
            try
            {
                while (listener.IsListening)
                {
                    var ctx = listener.GetContext();
                    using (var r = new StreamReader(ctx.Request.InputStream)) log.Append(ctx.Request.HttpMethod + " " + ctx.Request.Url.AbsolutePath + " " + r.ReadToEnd());
                    var body = Encoding.UTF8.GetBytes(ctx.Request.Url.AbsolutePath == "/public/checklicense" ? "{\"success\":false}" : "ok");
                    ctx.Response.OutputStream.Write(body, 0, body.Length);
                    ctx.Response.Close();
                }
            }
            catch (Exception) { }
        }) { IsBackground = true }.Start();
        return listener;
    }

    // Closes the client's message boxes as a user would, and returns their captions.
    static string[] ClosingMessageBoxes(Action action)
    {
        var captions = new System.Collections.Generic.List<string>();
        var timer = new System.Windows.Forms.Timer { Interval = 300 };
        timer.Tick += (s, e) =>
        {
            foreach (Form f in Application.OpenForms.Cast<Form>().ToArray()) { captions.Add(f.Text); f.Close(); }
        };
        timer.Start();
        try { action(); } finally { timer.Stop(); timer.Dispose(); }
        return captions.ToArray();
    }

    [Fact]
    public void RefusingServerLeavesNoLicence()
    {
        var log = new StringBuilder();
        var server = StartRefusingServer(log);
        try
        {
            var dir = NewDataDir();
            LicensingClient.init(Host, dir);
            Assert.False(LicensingClient.licenseKeySet());
            var ex = Assert.Throws<Exception>(() => LicensingClient.getLicenseProperties("NOT-A-KEY"));
            Assert.Equal("The server responded with an error!", ex.Message);
            Assert.Contains("POST /public/checklicense ", log.ToString());
            Assert.DoesNotContain("NOT-A-KEY", log.ToString()); // the body goes encrypted
            Assert.False(File.Exists(Path.Combine(dir, "properties.dat")));
            // with no key stored the check stops before asking the server
            Assert.Equal("License key not set.", Assert.Throws<Exception>(() => LicensingClient.getLicenseProperties()).Message);
        }
        finally { server.Close(); }
    }

    [Fact]
    public void OfflineFirstActivationIsRefused()
    {
        LicensingClient.init(Host, NewDataDir()); // nothing listens: the internet probe fails
        Exception ex = null;
        var captions = ClosingMessageBoxes(() => ex = Record.Exception(() => LicensingClient.getLicenseProperties("NOT-A-KEY")));
        Assert.Equal("First time activation without internet.", ex?.Message);
        Assert.Contains("Internet Connection Required", captions);
    }

    [Fact]
    public void OfflineWithCorruptCacheIsRefused()
    {
        var dir = NewDataDir();
        File.WriteAllText(Path.Combine(dir, "properties.dat"), "00");
        LicensingClient.init(Host, dir);
        Exception ex = null;
        var captions = ClosingMessageBoxes(() => ex = Record.Exception(() => LicensingClient.getLicenseProperties()));
        Assert.NotNull(ex);
        Assert.Contains("Corrupt File", captions);
    }
}
