using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Xunit;
using Outlook = Microsoft.Office.Interop.Outlook;

// The Outlook add-in (025 + 004) as the example host runs it: ThisAddIn started on the Outlook stand-in, buttons
// pressed through the callbacks that its ribbon XML names. The Results/QuickAdd exe is a script that records its
// command line. Settings live in <CommonApplicationData>\Results\ResultsQuickAdd_<user>.INI, as the add-in reads them.
public class AddInTests
{
    static readonly string Dir = Path.Combine(Path.GetTempPath(), "qavsto" + Guid.NewGuid().ToString("N"));
    static readonly string Win = Dir.Replace('/', '\\');
    static readonly string IniDir = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "/Results";
    static readonly string UserIni = IniDir + "/ResultsQuickAdd_QATEST.INI", SharedIni = IniDir + "/ResultsQuickAdd.INI";
    static readonly string Exe = Dir + "/rec.sh", Args = Dir + "/args.txt", Xml = Dir + "/ResultsQuickAdd_QATEST.XML";
    static readonly Outlook.Application App;
    static readonly Assembly AddIn = typeof(QA_VSTO_2010.ThisAddIn).Assembly;
    static readonly Ribbon Home, Compose;

    static AddInTests()
    {
        Environment.SetEnvironmentVariable("username", "QATEST");
        Directory.CreateDirectory(Dir + "/XML");
        File.WriteAllText(Exe, "#!/bin/sh\nprintf '%s\\n' \"$*\" > " + Args + "\n");
        new System.Diagnostics.Process { StartInfo = { FileName = "chmod", Arguments = "+x " + Exe, UseShellExecute = false } }.Start().ToString();
        Thread.Sleep(300);
        File.WriteAllText(Dir + "/results.ini", "[General]\nDIR_DATA=" + Win + "\\\n");
        Directory.CreateDirectory(IniDir);
        Settings();
        App = new Outlook.Application();
        var addIn = new QA_VSTO_2010.ThisAddIn();
        addIn.Start(App);
        var ui = addIn.RequestRibbon();
        Home = new Ribbon(ui, "Microsoft.Outlook.Explorer");
        Compose = new Ribbon(ui, "Microsoft.Outlook.Mail.Compose");
    }

    // Writes the user's INI (the given keys first, as the first of a repeated key counts; confirmations off, one own address, the recorder as both exes) and reloads it.
    static void Settings(params string[] extra)
    {
        File.Delete(SharedIni);
        File.WriteAllLines(UserIni, new[] { "[Init]" }.Concat(extra).Concat(new[] { "ResIniFile=" + Win + "\\results.ini", "ResUser=QATEST", "ResPWa=60787691789326", "OutputTo=0",
            "ResExeFile=" + Exe, "ResExeWebFile=" + Exe, "WebService=http://127.0.0.1:8080/ResultsQuickAdd.asmx", "Confirm=1", "SaveMsg=0", "ResEMailCount=1",
            "ResEMail_1=me@example.com", "ResDfltSource=WEB", "ResDfltContType=LEAD" }));
        if (App != null) AddIn.GetType("QA_VSTO_2010.MyIniCon").GetMethod("LoadIniTabFromINI").Invoke(null, null);
        File.Delete(Args); File.Delete(Xml);
    }

    // Runs the action and closes every dialog it opens (OK) unless handle takes it, returning "caption | text" of each.
    static List<string> Dialogs(Action action, Func<Form, bool> handle = null)
    {
        var shown = new List<string>();
        EventHandler idle = (s, e) =>
        {
            // Only the top one of nested modal dialogs is answered.
            var f = Application.OpenForms.Cast<Form>().LastOrDefault(x => x.Visible);
            if (f != null && (handle == null || !handle(f)))
            {
                var text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance)?.GetValue(f)
                    ?? string.Join(" ", f.Controls.OfType<Label>().Select(l => l.Text));
                shown.Add(f.Text + " | " + text);
                f.DialogResult = DialogResult.OK;
                f.Close();
            }
        };
        Application.Idle += idle;
        try { action(); }
        finally { Application.Idle -= idle; }
        return shown;
    }

    // PerformClick is dropped while a closing dialog still holds the form disabled; this is the click itself.
    static void Click(Button b) => typeof(Button).GetMethod("OnClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(b, new object[] { EventArgs.Empty });

    static string Started()
    {
        for (int i = 0; i < 100 && !(File.Exists(Args) && File.ReadAllText(Args).Contains("-QA=Y")); i++) Thread.Sleep(100);
        return File.Exists(Args) ? File.ReadAllText(Args).Trim() : null;
    }

    static string CommandLine => "/UserID:QATEST /PW:Secret1 / -INI=" + Win + "\\results.ini -QA=Y";

    static string Value(string xml, string tag)
    {
        int i = xml.IndexOf("<" + tag + ">", StringComparison.Ordinal);
        return i < 0 ? null : xml.Substring(i + tag.Length + 2).Split(new[] { "</" + tag + ">" }, StringSplitOptions.None)[0].Trim();
    }

    static T Select<T>(Outlook.OlDefaultFolders where, Action<T> fill, Outlook.MAPIFolder folder = null) where T : class
    {
        folder = folder ?? App.Session.GetDefaultFolder(where);
        var item = (T)folder.Items.Add();
        fill(item);
        var explorer = App.ActiveExplorer();
        explorer.ClearSelection();
        explorer.CurrentFolder = folder;
        explorer.AddToSelection(item);
        return item;
    }

    [Fact]
    public void QuickAddOfSelectedMailWritesTheXmlAndTheMessageFileAndStartsTheExe()
    {
        Settings("OutputTo=1");
        Select<Outlook.MailItem>(Outlook.OlDefaultFolders.olFolderInbox, m =>
        {
            m.Subject = "Quote & terms"; m.Body = "Hello\r\nsee <attached>"; m.SenderEmailAddress = "ann@example.com";
            m.ReceivedTime = m.SentOn = new DateTime(2024, 3, 2, 10, 15, 0); m.Recipients.Add("me@example.com");
        });
        Assert.Empty(Dialogs(() => Home.Press("QuickAddButton")));
        Assert.Equal(Exe + " " + CommandLine, Exe + " " + Started());
        var xml = File.ReadAllText(Xml);
        Assert.Equal("EMailInActivity", Value(xml, "DoWhat"));
        Assert.Equal("ann@example.com", Value(xml, "From"));
        Assert.Equal("Quote &amp; terms", Value(xml, "Subject"));
        Assert.Equal("Hello&#13;&#10;\r\nsee &lt;attached&gt;", Value(xml, "Body"));
        Assert.Equal("March 02, 2024 10:15:00", Value(xml, "Time"));
        Assert.EndsWith("</AnEMail>\r\n</DMARequest>\r\n</XML>\r\n", xml);
        var msg = Value(xml, "MsgFile");
        Assert.Equal(Win + "\\ResultsQuickAdd_QATEST_1QATEST.MSG", msg);
        Assert.True(new FileInfo(Dir + "/ResultsQuickAdd_QATEST_1QATEST.MSG").Length > 0);
    }

    [Fact]
    public void QuickAddOfSelectedAppointmentFindsItsLinkedContactInASubfolder()
    {
        Settings();
        var sub = App.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts).Folders.Add("Clients");
        var contact = (Outlook.ContactItem)sub.Items.Add();
        contact.FirstName = "Bob"; contact.LastName = "Ray"; contact.Email1Address = "bob@example.com";
        Select<Outlook.AppointmentItem>(Outlook.OlDefaultFolders.olFolderCalendar, a =>
        {
            a.Subject = "Review"; a.Start = new DateTime(2024, 5, 6, 9, 0, 0); a.Duration = 45; a.Location = "Room 1"; a.Links.Add(contact);
        });
        Assert.Empty(Dialogs(() => Home.Press("QuickAddButton")));
        Assert.Equal(CommandLine, Started());
        var xml = File.ReadAllText(Xml);
        Assert.Equal("AddCalAppointment", Value(xml, "DoWhat"));
        Assert.Equal("QATEST", Value(xml, "UserID"));
        Assert.Equal("45", Value(xml, "Duration"));
        Assert.Equal("Ray, Bob", Value(xml, "ContactName1"));
        Assert.Equal("bob@example.com", Value(xml, "ContactEMail1"));
        Assert.Equal(App.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar).StoreID, Value(xml, "FStoreID"));
    }

    [Fact]
    public void QuickAddOfSelectedContactWritesItsAddressLinesAndDefaults()
    {
        Settings();
        Select<Outlook.ContactItem>(Outlook.OlDefaultFolders.olFolderContacts, c =>
        {
            c.FirstName = "Ann"; c.LastName = "Lee"; c.Email1Address = "ann@example.com"; c.CompanyName = "Lee & Co";
            c.BusinessAddress = "1 Main St\r\nSuite 2\r\nSpringfield IL 62701"; c.BusinessAddressCity = "Springfield";
        });
        Assert.Empty(Dialogs(() => Home.Press("QuickAddButton")));
        Assert.Equal(CommandLine, Started());
        var xml = File.ReadAllText(Xml);
        Assert.Equal("AddContact", Value(xml, "DoWhat"));
        Assert.Equal("Ann Lee", Value(xml, "FullName"));
        Assert.Equal("ann@example.com", Value(xml, "EMailAddress"));
        Assert.Equal("Lee &amp; Co", Value(xml, "CompanyName"));
        Assert.Equal("WEB", Value(xml, "ContactSource"));
        Assert.Equal("LEAD", Value(xml, "ContactType"));
        Assert.Equal("Contacts", Value(xml, "Parent1"));
        Assert.Equal("2", Value(xml, "ParentCount"));
        Assert.Equal("1 Main St", Value(xml, "AddrLine1"));
        Assert.Equal("Suite 2", Value(xml, "AddrLine2"));
        Assert.Equal("", Value(xml, "AddrLine3"));
    }

    [Fact]
    public void RibbonButtonsFollowTheSettings()
    {
        Settings("OutputTo=0", "QANewMsg=0");
        Assert.Equal("QuickAdd 5.10b", Home.Label("QuickAddButton"));
        Assert.True(Home.Visible("BlankButton"));
        Assert.True(Compose.Visible("QuickAddButtonY1"));
        Assert.Empty(Dialogs(() => Home.Press("BlankButton")));
        Assert.Equal(CommandLine, Started());
        Assert.Equal("AddAppointment", Value(File.ReadAllText(Xml), "DoWhat"));
        Assert.DoesNotContain("DMARequest", File.ReadAllText(Xml));

        Settings("OutputTo=1", "QANewMsg=1");
        Assert.False(Home.Visible("BlankButton"));
        Assert.False(Compose.Visible("QuickAddButtonY1"));
        Assert.True(Home.Visible("QuickAddButton"));
    }

    [Fact]
    public void ComposeButtonAddsTheOpenMailFromTheFirstOwnAddress()
    {
        Settings("OutputTo=1", "QANewMsg=0");
        var mail = (Outlook.MailItem)App.CreateItem(Outlook.OlItemType.olMailItem);
        mail.Subject = "New offer"; mail.To = "carl@example.com";
        mail.Display();
        Assert.Empty(Dialogs(() => Compose.Press("QuickAddButtonY1")));
        Assert.Equal(CommandLine, Started());
        var xml = File.ReadAllText(Xml);
        Assert.Equal("EMailOutActivity", Value(xml, "DoWhat"));
        Assert.Equal("carl@example.com", Value(xml, "From"));
        App.ActiveInspector().Close(0);
    }

    [Fact]
    public void SettingsFormBrowsesSavesHelpsAndExits()
    {
        Settings();
        var steps = new Queue<string>(new[] { "cmdBrowseExe", "cmdBrowseWExe", "cmdBrowseIni", "cmdBrowseIni2", "cmdBrowseIni3", "cmdBrowseIni4", "cmdBrowseIni5", "cmdHelp", "cmdSave", "cmdExit2" });
        QA_VSTO_2010.frmIniTab2 form = null;
        var picked = new Dictionary<string, string> { { "cmdBrowseExe", "C:\\R\\Results.Exe" }, { "cmdBrowseWExe", "C:\\R\\ResultsQuickAdd.Exe" } };
        string pick = null;
        bool busy = false, exitLeftOpen = false;
        var shown = Dialogs(() => Home.Press("ConfigButton"), f =>
        {
            if (f is QA_VSTO_2010.frmIniTab2 ini)
            {
                form = ini;
                if (busy) return true;
                if (steps.Count == 0) { exitLeftOpen = true; f.Close(); return true; }
                var step = steps.Dequeue();
                pick = picked.ContainsKey(step) ? picked[step] : "C:\\R\\" + step + ".ini";
                busy = true;
                try { Click((Button)f.GetType().GetProperty(step).GetValue(f)); } finally { busy = false; }
                return true;
            }
            if (f.GetType().Name.Contains("FileDialog") || f.Text.StartsWith("Select/Identify"))
            {
                form.dlgConfigOpen.FileName = pick;
                f.Close();
                return true;
            }
            return false;
        });
        Assert.Equal(new[] { "QAVSTO2010 | Help form needed", "Results QuickAdd | Settings saved!" }, shown);
        var saved = File.ReadAllText(SharedIni);
        Assert.Contains("ResExeFile=C:\\R\\Results.Exe", saved);
        Assert.Contains("ResExeWebFile=C:\\R\\ResultsQuickAdd.Exe", saved);
        Assert.Contains("ResIniFile=C:\\R\\cmdBrowseIni.ini", saved);
        Assert.Contains("ResIniFile5=C:\\R\\cmdBrowseIni5.ini", saved);
        Assert.Contains("ResPWa=60787691789326", saved);
        Assert.False(File.Exists(UserIni));
        Assert.False(exitLeftOpen);
    }

    [Fact]
    public void RefusedSelectionsShowTheirMessageAndStartNothing()
    {
        Settings("OutputTo=1");
        App.ActiveExplorer().ClearSelection();
        Assert.Equal(new[] { "QAVSTO2010 | No Contact record, EMail or Calendar Appointment have been selected to add into Results.  Please select an Outlook item to QuickAdd." },
            Dialogs(() => Home.Press("QuickAddButton")));
        Select<Outlook.TaskItem>(Outlook.OlDefaultFolders.olFolderTasks, t => t.Subject = "Call back");
        Assert.Equal(new[] { "QAVSTO2010 | Results QuickAdd does not currently import Tasks into Results.  Please select an Appointment to Import into Results." },
            Dialogs(() => Home.Press("QuickAddButton")));
        // The web output takes no calendar items.
        Select<Outlook.AppointmentItem>(Outlook.OlDefaultFolders.olFolderCalendar, a => a.Subject = "Lunch");
        Assert.Equal(new[] { "QAVSTO2010 | ElriVia does not yet support Calendar transfer" }, Dialogs(() => Home.Press("QuickAddButton")));
        Assert.False(File.Exists(Xml));
        Assert.False(File.Exists(Args));

        Settings("ResExeFile=" + Win + "\\missing\\Results.Exe");
        var shown = Dialogs(() => Home.Press("QuickAddButton"));
        Assert.Single(shown);
        Assert.Contains("Can't find Results executable.  Please check your QuickAdd Configuration: " + Win + "\\missing\\Results.Exe", shown[0]);
        Assert.Equal("AddCalAppointment", Value(File.ReadAllText(Xml), "DoWhat"));
    }

    [Fact]
    public void CancelledConfirmationWritesNothingAndOwnMailIsOutgoing()
    {
        Settings("Confirm=0");
        Select<Outlook.MailItem>(Outlook.OlDefaultFolders.olFolderInbox, m => { m.Subject = "Hi"; m.SenderEmailAddress = "ann@example.com"; });
        var asked = new List<string>();
        Dialogs(() => Home.Press("QuickAddButton"), f => { asked.Add(f.Text); f.DialogResult = DialogResult.Cancel; f.Close(); return true; });
        Assert.Equal(new[] { "Results -- QuickAdd Confirmation" }, asked);
        Assert.False(File.Exists(Xml));
        Assert.False(File.Exists(Args));

        // A mail from one of the user's own addresses is outgoing: From is its first recipient.
        Settings();
        Select<Outlook.MailItem>(Outlook.OlDefaultFolders.olFolderInbox, m =>
        {
            m.Subject = "Offer"; m.SenderEmailAddress = "me@example.com"; m.ReceivedTime = m.SentOn = DateTime.Now; m.Recipients.Add("Dan <dan@example.com>");
        });
        Assert.Empty(Dialogs(() => Home.Press("QuickAddButton")));
        Assert.Equal(CommandLine, Started());
        Assert.Equal("EMailOutActivity", Value(File.ReadAllText(Xml), "DoWhat"));
        Assert.Equal("dan@example.com", Value(File.ReadAllText(Xml), "From"));
    }

    [Fact]
    public void ConflictingSettingsAreNotSaved()
    {
        Settings();
        bool busy = false;
        var shown = Dialogs(() => Home.Press("ConfigButton"), f =>
        {
            if (!(f is QA_VSTO_2010.frmIniTab2 form)) return false;
            if (busy) return true;
            busy = true;
            form._opbNoActivity_0.Checked = true;
            form._opbSaveMsg_1.Checked = true;
            Click(form.cmdSave);
            form.Close();
            return true;
        });
        Assert.Equal(new[] { "QuickAdd entry validation | Please answer either Yes to 'Create a Document', or No to 'Do Not create an Activity'" }, shown);
        Assert.False(File.Exists(SharedIni));
        Assert.True(File.Exists(UserIni));
    }
}
