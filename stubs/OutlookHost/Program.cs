// Example host for the Outlook add-in (025 + 004). Outlook is a host program that is not had here, so this does its part
// and no more: it creates ThisAddIn and starts it on the Outlook stand-in (stubs/Outlook), loads the ribbon XML that the
// add-in returns, selects an item and presses a button, calling the callbacks that the XML names as Office does.
// Usage: OutlookHost [mail|appointment|contact] [QuickAddButton|BlankButton|ConfigButton]
using System;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;
using Microsoft.Office.Core;
using Outlook = Microsoft.Office.Interop.Outlook;

public class Ribbon : IRibbonUI
{
    private readonly object callbacks;
    private readonly XElement ui;
    public Ribbon(IRibbonExtensibility extensibility, string ribbonID)
    {
        callbacks = extensibility;
        ui = XElement.Parse(extensibility.GetCustomUI(ribbonID));
        Call((string)ui.Attribute("onLoad"), this);
    }
    private class Control : IRibbonControl { public string Id { get; set; } public object Context { get; set; } public string Tag { get; set; } }
    private object Call(string name, params object[] args) =>
        name == null ? null : callbacks.GetType().GetMethod(name).Invoke(callbacks, args);
    private object Get(string id, string attribute, object fallback = null)
    {
        var e = ui.Descendants().Single(x => (string)x.Attribute("id") == id);
        var name = (string)e.Attribute(attribute);
        return name == null ? fallback : Call(name, new Control { Id = id });
    }
    public string Label(string id) => (string)Get(id, "getLabel");
    public bool Visible(string id) => (bool)Get(id, "getVisible", true);
    /// <summary>Office runs a button's onAction only while the button is visible.</summary>
    public void Press(string id) { if (!Visible(id)) throw new InvalidOperationException(id + " is hidden"); Get(id, "onAction"); }
    public void Invalidate() { }
    public void InvalidateControl(string ControlID) { }
}

public static class Program
{
    [STAThread]
    public static void Main(string[] args)
    {
        var app = new Outlook.Application();
        var addIn = new QA_VSTO_2010.ThisAddIn();
        addIn.Start(app);
        var ribbon = new Ribbon(addIn.RequestRibbon(), "Microsoft.Outlook.Explorer");

        var kind = args.Length > 0 ? args[0] : "mail";
        var folder = app.Session.GetDefaultFolder(kind == "contact" ? Outlook.OlDefaultFolders.olFolderContacts : kind == "appointment" ? Outlook.OlDefaultFolders.olFolderCalendar : Outlook.OlDefaultFolders.olFolderInbox);
        var item = folder.Items.Add();
        if (item is Outlook.ContactItem c) { c.FirstName = "Ann"; c.LastName = "Lee"; c.Email1Address = "ann@example.com"; }
        else if (item is Outlook.AppointmentItem a) { a.Subject = "Review"; a.Start = DateTime.Today.AddHours(10); a.Duration = 60; }
        else if (item is Outlook.MailItem m) { m.Subject = "Quote"; m.Body = "Please send the quote."; m.SenderEmailAddress = "ann@example.com"; m.ReceivedTime = m.SentOn = DateTime.Now; }
        var explorer = app.ActiveExplorer();
        explorer.CurrentFolder = folder;
        explorer.AddToSelection(item);

        var button = args.Length > 1 ? args[1] : "QuickAddButton";
        Console.WriteLine(ribbon.Label(button) + (ribbon.Visible(button) ? "" : " (hidden)"));
        ribbon.Press(button);
        addIn.Stop();
    }
}
