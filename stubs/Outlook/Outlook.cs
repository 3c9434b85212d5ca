// Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook). Outlook is a host program, so this is a plain
// stand-in: one store whose folders hold mails, posts, appointments, contacts and tasks in memory, an explorer with a
// selection, and inspectors that raise their events. CreateObject("Outlook.Application") finds Application by ProgId.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlObjectClass { olAppointment = 26, olContact = 40, olMail = 43, olPost = 45, olTask = 48, olDistributionList = 69 }
    public enum OlItemType { olMailItem = 0, olAppointmentItem = 1, olContactItem = 2, olTaskItem = 3, olPostItem = 6 }
    public enum OlSaveAsType { olTXT = 0, olMSG = 3 }
    public enum OlDefaultFolders { olFolderDeletedItems = 3, olFolderOutbox = 4, olFolderSentMail = 5, olFolderInbox = 6, olFolderCalendar = 9, olFolderContacts = 10, olFolderTasks = 13, olFolderDrafts = 16 }
    public delegate void InspectorsEvents_NewInspectorEventHandler(Inspector Inspector);
    public delegate void InspectorEvents_10_CloseEventHandler();
    public interface InspectorEvents_10_Event { event InspectorEvents_10_CloseEventHandler Close; }

    [ProgId("Outlook.Application")]
    public class Application
    {
        private Explorer explorer;
        internal Inspector active;
        private static NameSpace running;
        // Outlook runs once: each Application made (CreateObject) reaches the one running profile's store.
        public Application() { Session = running ?? (running = new NameSpace(this)); }
        public NameSpace Session { get; }
        public Inspectors Inspectors { get; } = new Inspectors();
        public NameSpace GetNamespace(string Type) => Session;
        public Explorer ActiveExplorer() => explorer ?? (explorer = new Explorer(this, Session.GetDefaultFolder(OlDefaultFolders.olFolderInbox)));
        public Inspector ActiveInspector() => active;
        public object CreateItem(OlItemType ItemType)
        {
            var folder = Session.GetDefaultFolder(ItemType == OlItemType.olMailItem ? OlDefaultFolders.olFolderDrafts : ItemType == OlItemType.olAppointmentItem ? OlDefaultFolders.olFolderCalendar
                : ItemType == OlItemType.olContactItem ? OlDefaultFolders.olFolderContacts : ItemType == OlItemType.olTaskItem ? OlDefaultFolders.olFolderTasks : OlDefaultFolders.olFolderInbox);
            return ItemBase.Create(ItemType, this, folder);
        }
    }

    public class NameSpace
    {
        internal NameSpace(Application app)
        {
            Application = app;
            var store = new Folder(app, "Personal Folders", this, OlItemType.olMailItem, Guid.NewGuid().ToString("N").ToUpper());
            Folders.list.Add(store);
            foreach (var f in new[] { (3, "Deleted Items", OlItemType.olMailItem), (4, "Outbox", OlItemType.olMailItem), (5, "Sent Items", OlItemType.olMailItem), (6, "Inbox", OlItemType.olMailItem),
                (9, "Calendar", OlItemType.olAppointmentItem), (10, "Contacts", OlItemType.olContactItem), (13, "Tasks", OlItemType.olTaskItem), (16, "Drafts", OlItemType.olMailItem) })
                defaults[(OlDefaultFolders)f.Item1] = store.Folders.Add(f.Item2, f.Item3);
        }
        private readonly Dictionary<OlDefaultFolders, MAPIFolder> defaults = new Dictionary<OlDefaultFolders, MAPIFolder>();
        public Application Application { get; }
        public string Type => "MAPI";
        public Folders Folders { get; } = new Folders();
        public object MAPIOBJECT => this;
        /// <summary>The one profile is always open.</summary>
        public void Logon(object Profile = null, object Password = null, object ShowDialog = null, object NewSession = null) { }
        public MAPIFolder GetDefaultFolder(OlDefaultFolders FolderType) => defaults[FolderType];
        /// <summary>Opens a personal folders file as one more store, named after the file.</summary>
        public void AddStore(object Store) => Folders.list.Add(new Folder(Application, Path.GetFileNameWithoutExtension(Convert.ToString(Store)), this, OlItemType.olMailItem, Guid.NewGuid().ToString("N").ToUpper()));
        public object GetItemFromID(string EntryIDItem, object EntryIDStore = null)
        {
            IEnumerable<MAPIFolder> All(Folders fs) => fs.list.SelectMany(f => new[] { f }.Concat(All(f.Folders)));
            return All(Folders).Where(f => EntryIDStore == null || f.StoreID == (string)EntryIDStore).SelectMany(f => f.Items.list).FirstOrDefault(i => i.EntryID == EntryIDItem)
                ?? throw new COMException("The operation failed. An object could not be found.");
        }
    }

    public class MAPIFolder
    {
        internal MAPIFolder(Application app, string name, object parent, OlItemType type, string storeID) { Application = app; Name = name; Parent = parent; DefaultItemType = type; StoreID = storeID; Items = new Items(this); Folders = new Folders { parentFolder = this }; }
        public Application Application { get; }
        public string Name { get; set; }
        public object Parent { get; }
        public string StoreID { get; }
        public string EntryID { get; } = Guid.NewGuid().ToString("N").ToUpper();
        public OlItemType DefaultItemType { get; }
        public Items Items { get; }
        public Folders Folders { get; }
        public Explorer GetExplorer() => new Explorer(Application, this);
    }
    public class Folder : MAPIFolder { internal Folder(Application app, string name, object parent, OlItemType type, string storeID) : base(app, name, parent, type, storeID) { } }

    public class Folders : IEnumerable
    {
        internal readonly List<MAPIFolder> list = new List<MAPIFolder>();
        public int Count => list.Count;
        public MAPIFolder this[object Index] => Index is string s ? list.FirstOrDefault(f => string.Equals(f.Name, s, StringComparison.OrdinalIgnoreCase)) : list[Convert.ToInt32(Index) - 1];
        public MAPIFolder Add(string Name, object Type = null)
        {
            var owner = parentFolder ?? throw new COMException("Cannot create a folder here.");
            // Type is the kind of folder (OlDefaultFolders: 9 calendar, 10 contacts, 13 tasks, else mail).
            var kind = Type == null ? owner.DefaultItemType : Type is OlItemType t ? t : Convert.ToInt32(Type) == 9 ? OlItemType.olAppointmentItem : Convert.ToInt32(Type) == 10 ? OlItemType.olContactItem : Convert.ToInt32(Type) == 13 ? OlItemType.olTaskItem : OlItemType.olMailItem;
            var f = new Folder(owner.Application, Name, owner, kind, owner.StoreID);
            list.Add(f);
            return f;
        }
        internal MAPIFolder parentFolder;
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class Items : IEnumerable
    {
        private readonly MAPIFolder folder;
        internal readonly List<ItemBase> list = new List<ItemBase>();
        internal Items(MAPIFolder f) { folder = f; }
        public int Count => list.Count;
        public object this[object Index] => list[Convert.ToInt32(Index) - 1];
        public object Add(object Type = null)
        {
            var item = ItemBase.Create(Type == null ? folder.DefaultItemType : (OlItemType)Type, folder.Application, folder);
            item.Save();
            return item;
        }
        /// <summary>Filters of the form [Property] = "value" joined by and, or and brackets ([Customer ID] is CustomerID); the first matching item or null.</summary>
        public object Find(string Filter)
        {
            const string term = "\\[([\\w ]+)\\]\\s*=\\s*(\"[^\"]*\"|'[^']*'|[^\\s)]+)";
            if (!Regex.IsMatch(Filter, term)) throw new COMException("Cannot parse condition. Error at \"" + Filter + "\".");
            bool Has(ItemBase i, Match t)
            {
                var p = i.GetType().GetProperty(t.Groups[1].Value.Replace(" ", ""));
                return p != null && string.Equals(Convert.ToString(p.GetValue(i)), t.Groups[2].Value.Trim('"', '\''), StringComparison.OrdinalIgnoreCase);
            }
            return list.FirstOrDefault(i => (bool)new System.Data.DataTable().Compute(Regex.Replace(Filter, term, t => Has(i, t) ? "true" : "false"), null));
        }
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class Explorer
    {
        private readonly List<object> selection = new List<object>();
        internal Explorer(Application app, MAPIFolder folder) { Application = app; CurrentFolder = folder; }
        public Application Application { get; }
        public MAPIFolder CurrentFolder { get; set; }
        public string Caption => CurrentFolder.Name + " - Outlook";
        public Core.CommandBars CommandBars { get; } = new Core.CommandBars();
        public Selection Selection => new Selection(selection);
        public void AddToSelection(object Item) { if (!selection.Contains(Item)) selection.Add(Item); }
        public void ClearSelection() => selection.Clear();
    }

    public class Selection : IEnumerable
    {
        private readonly List<object> list;
        internal Selection(List<object> items) { list = new List<object>(items); }
        public int Count => list.Count;
        public object this[object Index] => list[Convert.ToInt32(Index) - 1];
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class Inspectors : IEnumerable
    {
        internal readonly List<Inspector> list = new List<Inspector>();
        public event InspectorsEvents_NewInspectorEventHandler NewInspector;
        public int Count => list.Count;
        internal void Open(Inspector i) { list.Add(i); NewInspector?.Invoke(i); }
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class Inspector : InspectorEvents_10_Event
    {
        internal Inspector(ItemBase item) { CurrentItem = item; }
        public object CurrentItem { get; }
        public string Caption => ((ItemBase)CurrentItem).Subject;
        private event InspectorEvents_10_CloseEventHandler closing;
        event InspectorEvents_10_CloseEventHandler InspectorEvents_10_Event.Close { add => closing += value; remove => closing -= value; }
        public void Close(int SaveMode = 0)
        {
            var item = (ItemBase)CurrentItem;
            item.Application.Inspectors.list.Remove(this);
            if (item.Application.active == this) item.Application.active = item.Application.Inspectors.list.LastOrDefault();
            closing?.Invoke();
        }
    }

    public class Recipient
    {
        public string Name { get; set; }
        public string Address { get; set; }
        public bool Resolved => Address != null && Address.Contains("@");
        public AddressEntry AddressEntry => new AddressEntry { Name = Name, Address = Address };
    }
    public class AddressEntry
    {
        public string Name { get; set; }
        public string Address { get; set; }
        public object GetExchangeUser() => null;
    }
    public class Recipients : IEnumerable
    {
        internal readonly List<Recipient> list = new List<Recipient>();
        public int Count => list.Count;
        public Recipient this[object Index] => list[Convert.ToInt32(Index) - 1];
        public Recipient Add(string Name)
        {
            var m = Regex.Match(Name, "^(.*?)\\s*<([^>]+)>$");
            var r = m.Success ? new Recipient { Name = m.Groups[1].Value, Address = m.Groups[2].Value } : new Recipient { Name = Name, Address = Name };
            list.Add(r);
            return r;
        }
        public bool ResolveAll() => list.All(r => r.Resolved);
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class Link { public string Name { get; internal set; } public object Item { get; internal set; } }
    public class Links : IEnumerable
    {
        private readonly List<Link> list = new List<Link>();
        public int Count => list.Count;
        public Link this[object Index] => list[Convert.ToInt32(Index) - 1];
        public Link Add(object Item) { var l = new Link { Item = Item, Name = (Item as ContactItem)?.FileAs }; list.Add(l); return l; }
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class Attachment { public string FileName { get; internal set; } public string PathName { get; internal set; } }
    /// <summary>The files attached to an item; a file that isn't there can't be attached.</summary>
    public class Attachments : IEnumerable
    {
        private readonly List<Attachment> list = new List<Attachment>();
        public int Count => list.Count;
        public Attachment this[object Index] => list[Convert.ToInt32(Index) - 1];
        public Attachment Add(object Source, object Type = null, object Position = null, object DisplayName = null)
        {
            var path = Convert.ToString(Source);
            if (!File.Exists(path)) throw new COMException("Cannot find this file. Verify the path and file name are correct.");
            var a = new Attachment { FileName = Path.GetFileName(path), PathName = path }; list.Add(a); return a;
        }
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class UserProperty { internal UserProperties owner; public string Name { get; internal set; } public object Value { get => owner.values[Name]; set => owner.values[Name] = value; } }
    public class UserProperties
    {
        internal readonly Dictionary<string, object> values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        public int Count => values.Count;
        /// <summary>The property's value, or null when the item has no such property.</summary>
        public object this[object Index] => values.TryGetValue(Convert.ToString(Index), out var v) ? v : null;
        public UserProperty Add(string Name, object Type = null) { values[Name] = null; return new UserProperty { owner = this, Name = Name }; }
    }

    /// <summary>What every Outlook item holds (the PIA repeats these on each item interface).</summary>
    public abstract class ItemBase
    {
        internal static ItemBase Create(OlItemType type, Application app, MAPIFolder folder)
        {
            ItemBase i = type == OlItemType.olMailItem ? new MailItem() : type == OlItemType.olAppointmentItem ? new AppointmentItem() : type == OlItemType.olContactItem ? (ItemBase)new ContactItem()
                : type == OlItemType.olTaskItem ? new TaskItem() : new PostItem();
            i.Application = app; i.Parent = folder;
            return i;
        }
        public Application Application { get; private set; }
        public abstract OlObjectClass Class { get; }
        public object Parent { get; private set; }
        public string EntryID { get; private set; } = "";
        public string Subject { get; set; } = "";
        public string Body { get; set; } = "";
        public string Categories { get; set; } = "";
        public string Mileage { get; set; } = "";
        public string Companies { get; set; } = "";
        public int Importance { get; set; } = 1;
        public int Sensitivity { get; set; }
        public bool Saved { get; private set; }
        public Recipients Recipients { get; } = new Recipients();
        public Links Links { get; } = new Links();
        public UserProperties UserProperties { get; } = new UserProperties();
        public Attachments Attachments { get; } = new Attachments();
        public void Save()
        {
            if (EntryID == "") { EntryID = Guid.NewGuid().ToString("N").ToUpper(); ((MAPIFolder)Parent).Items.list.Add(this); }
            Saved = true;
        }
        public void Display(object Modal = null)
        {
            var i = Application.Inspectors.list.FirstOrDefault(x => x.CurrentItem == this);
            if (i == null) Application.Inspectors.Open(i = new Inspector(this));
            Application.active = i;
        }
        public void Delete() => ((MAPIFolder)Parent).Items.list.Remove(this);
        public object Move(MAPIFolder DestFldr) { Delete(); Parent = DestFldr; DestFldr.Items.list.Add(this); return this; }
        public void Close(int SaveMode) => Application.Inspectors.list.FirstOrDefault(x => x.CurrentItem == this)?.Close(SaveMode);
        /// <summary>olMSG writes an Outlook message file (MsgKit); olTXT the subject and body as text.</summary>
        public void SaveAs(string Path, object Type = null)
        {
            if (Type != null && (OlSaveAsType)Type == OlSaveAsType.olTXT) { File.WriteAllText(Path, "Subject:\t" + Subject + "\r\n\r\n" + Body); return; }
            var m = this as MailItem;
            using (var msg = new MsgKit.Email(new MsgKit.Sender(m?.SenderEmailAddress ?? "", m?.SenderName ?? ""), Subject ?? ""))
            {
                foreach (Recipient r in Recipients) msg.Recipients.AddTo(r.Address, r.Name);
                msg.BodyText = Body;
                if (m != null && m.SentOn.Year < 4501) msg.SentOn = m.SentOn;
                msg.Save(Path);
            }
        }
    }

    public class MailItem : ItemBase
    {
        public override OlObjectClass Class => OlObjectClass.olMail;
        public string SenderEmailAddress { get; set; } = "";
        public string SenderName { get; set; } = "";
        /// <summary>Outlook's "none" date (4501-01-01) until the mail is sent or received.</summary>
        public DateTime ReceivedTime { get; set; } = new DateTime(4501, 1, 1);
        public DateTime SentOn { get; set; } = new DateTime(4501, 1, 1);
        public string To { get => string.Join("; ", Recipients.list.Select(r => r.Name)); set { Recipients.list.Clear(); foreach (var n in (value ?? "").Split(';').Where(s => s.Trim() != "")) Recipients.Add(n.Trim()); } }
    }
    public class PostItem : MailItem { public override OlObjectClass Class => OlObjectClass.olPost; }

    public class AppointmentItem : ItemBase
    {
        public override OlObjectClass Class => OlObjectClass.olAppointment;
        public DateTime Start { get; set; } = DateTime.Today;
        public int Duration { get; set; } = 30;
        public DateTime End => Start.AddMinutes(Duration);
        public bool AllDayEvent { get; set; }
        public string Location { get; set; } = "";
        public int MeetingStatus { get; set; }
        public string Resources { get; set; } = "";
        public string BillingInformation { get; set; } = "";
        public bool ReminderSet { get; set; }
        public int ReminderMinutesBeforeStart { get; set; } = 15;
        public int RecurrenceState { get; set; }
        public bool IsRecurring => RecurrenceState != 0;
        public string RequiredAttendees { get; set; } = "";
        public string OptionalAttendees { get; set; } = "";
    }

    public class TaskItem : ItemBase
    {
        public override OlObjectClass Class => OlObjectClass.olTask;
        public DateTime StartDate { get; set; } = new DateTime(4501, 1, 1);
        public DateTime DueDate { get; set; } = new DateTime(4501, 1, 1);
        public bool ReminderSet { get; set; }
        public bool IsRecurring { get; set; }
    }

    public class ContactItem : ItemBase
    {
        private string fullName, fileAs;
        public override OlObjectClass Class => OlObjectClass.olContact;
        public string FirstName { get; set; } = "";
        public string MiddleName { get; set; } = "";
        public string LastName { get; set; } = "";
        public string Title { get; set; } = "";
        public string Suffix { get; set; } = "";
        public string FullName { get => fullName ?? string.Join(" ", new[] { FirstName, MiddleName, LastName }.Where(s => s != "")); set => fullName = value; }
        public string FileAs { get => fileAs ?? (LastName != "" && FirstName != "" ? LastName + ", " + FirstName : LastName + FirstName); set => fileAs = value; }
        public string CompanyName { get; set; } = "";
        public string JobTitle { get; set; } = "";
        public string CustomerID { get; set; } = "";
        public string User1 { get; set; } = "";
        public string WebPage { get; set; } = "";
        public string BusinessAddressStreet { get; set; } = "";
        public string OrganizationalIDNumber { get; set; } = "";
        public string Email1Address { get; set; } = "";
        public string BusinessTelephoneNumber { get; set; } = "";
        public string HomeTelephoneNumber { get; set; } = "";
        public string MobileTelephoneNumber { get; set; } = "";
        public string CarTelephoneNumber { get; set; } = "";
        public string BusinessFaxNumber { get; set; } = "";
        public string PagerNumber { get; set; } = "";
        public string OtherTelephoneNumber { get; set; } = "";
        public string BusinessHomePage { get; set; } = "";
        public string BusinessAddress { get; set; } = "";
        public string BusinessAddressCity { get; set; } = "";
        public string BusinessAddressState { get; set; } = "";
        public string BusinessAddressPostalCode { get; set; } = "";
        public string BusinessAddressCountry { get; set; } = "";
        public string HomeAddress { get; set; } = "";
        public string HomeAddressCity { get; set; } = "";
        public string HomeAddressState { get; set; } = "";
        public string HomeAddressPostalCode { get; set; } = "";
        public string HomeAddressCountry { get; set; } = "";
    }
}
