// Stand-in for Outlook Redemption's loader (Redemption.RedemptionLoader). Redemption wraps an Outlook item or MAPI
// session; Outlook is a host program (stubs/Outlook), so these read and write the items of that stand-in (a new RDOMail is a draft there).
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using Microsoft.Office.Interop.Outlook;

namespace Redemption
{
    public class SafeItem
    {
        private object recipients;
        public object Item { get; set; }
        public string Body { get; set; }
        public string HTMLBody { get; set; }
        public object Recipients { get => recipients ?? (Item as ItemBase)?.Recipients; set => recipients = value; }
        public void Send() => throw new InvalidOperationException("Outlook is not available");
        /// <summary>A MAPI property of the wrapped item by its tag: PR_SENDER_EMAIL_ADDRESS; others are not held.</summary>
        public object Fields(int PropTag) => PropTag == 0x0C1F001E ? (Item as MailItem)?.SenderEmailAddress : null;
        public RDOAddressEntry Sender => Item is MailItem m && m.SenderEmailAddress != "" ? new RDOAddressEntry(m.SenderName, m.SenderEmailAddress) : null;
    }
    public class SafeMailItem : SafeItem { }
    public class SafePostItem : SafeItem { }
    public class SafeTaskItem : SafeItem { }
    public class SafeContactItem : SafeItem
    {
        private string email;
        /// <summary>Set on the wrapped Outlook contact (kept here only while none is wrapped).</summary>
        public string Email1Address { get => email ?? (Item as ContactItem)?.Email1Address; set { if (Item is ContactItem c) c.Email1Address = value; else email = value; } }
    }
    public class SafeAppointmentItem : SafeItem { }
    public interface MAPIFolder { string Name { get; } object Parent { get; } }
    public class RDOAddressEntry
    {
        public RDOAddressEntry(string name, string address) { Name = name; Address = address; }
        public string Name { get; }
        public string Address { get; }
        public string SMTPAddress => Address != null && Address.Contains("@") ? Address : "";
    }
    public class RDORecipient
    {
        internal RDORecipient(Recipient r) { AddressEntry = new RDOAddressEntry(r.Name, r.Address); }
        public RDOAddressEntry AddressEntry { get; }
        public object Fields(int PropTag) => PropTag == 0x39FE001E ? AddressEntry.SMTPAddress : null;
    }
    /// <summary>A message of the Outlook store; a new one is a draft until Send files it in Sent Items.</summary>
    public class RDOMail
    {
        private readonly MailItem mail;
        internal RDOMail(MailItem m) { mail = m; Recipients = new RDORecipients(m); }
        public string Subject { get => mail.Subject; set => mail.Subject = value; }
        public string Body { get => mail.Body; set => mail.Body = value; }
        public string HTMLBody { get; set; } = "";
        public string CC { get; set; } = "";
        public string BCC { get; set; } = "";
        public bool ReadReceiptRequested { get; set; }
        public bool OriginatorDeliveryReportRequested { get; set; }
        public bool Sent => mail.SentOn.Year < 4501;
        public string SenderEmailAddress => mail.SenderEmailAddress;
        public RDOAddressEntry Sender => mail.SenderEmailAddress != "" ? new RDOAddressEntry(mail.SenderName, mail.SenderEmailAddress) : null;
        public RDORecipients Recipients { get; }
        public Attachments Attachments => mail.Attachments;
        /// <summary>MAPI properties by tag.</summary>
        public RDOFields Fields { get; } = new RDOFields();
        /// <summary>The tag of a named property: its id in the high word (no type).</summary>
        public int GetIDsFromNames(string GUID, int ID) => (ID & 0xFFFF) << 16;
        public void Save() => mail.Save();
        public void Display(object Modal = null) => mail.Display(Modal);
        public void Delete() => mail.Delete();
        public void SaveAs(string Path, object Type = null) => mail.SaveAs(Path, Type);
        public void Send()
        {
            if (mail.Recipients.Count == 0 && CC == "" && BCC == "") throw new COMException("There must be at least one name or contact group in the To, Cc, or Bcc box.");
            if (!mail.Recipients.ResolveAll()) throw new COMException("Outlook does not recognize one or more names.");
            var sent = ((NameSpace)mail.Application.Session).GetDefaultFolder(OlDefaultFolders.olFolderSentMail);
            if (mail.Parent != sent) mail.Move(sent);
            mail.SentOn = DateTime.Now;
        }
    }
    public class RDOFields
    {
        private readonly Dictionary<int, object> values = new Dictionary<int, object>();
        public object this[int PropTag] { get => values.TryGetValue(PropTag, out var v) ? v : null; set => values[PropTag] = value; }
    }
    public class RDORecipients : System.Collections.IEnumerable
    {
        private readonly MailItem mail;
        internal RDORecipients(MailItem m) { mail = m; }
        public int Count => mail.Recipients.Count;
        public RDORecipient Add(string Name) => new RDORecipient(mail.Recipients.Add(Name));
        public bool ResolveAll() => mail.Recipients.ResolveAll();
        public System.Collections.IEnumerator GetEnumerator() => mail.Recipients.Cast<Recipient>().Select(r => new RDORecipient(r)).GetEnumerator();
    }
    public class RDOFolder
    {
        internal RDOFolder(Microsoft.Office.Interop.Outlook.MAPIFolder f) { Items = new RDOItems(f); }
        public RDOItems Items { get; }
    }
    public class RDOItems
    {
        private readonly Microsoft.Office.Interop.Outlook.MAPIFolder folder;
        internal RDOItems(Microsoft.Office.Interop.Outlook.MAPIFolder f) { folder = f; }
        public RDOMail Add(object Type = null) => new RDOMail((MailItem)folder.Items.Add(OlItemType.olMailItem));
    }
    public class RDOSession
    {
        public object MAPIOBJECT { get; set; }
        public bool LoggedOn { get; private set; }
        public void Logon() => throw new InvalidOperationException("No MAPI profile is available");
        public void Logoff() { }
        private NameSpace Session => (NameSpace)(MAPIOBJECT ?? throw new InvalidOperationException("Not logged on"));
        /// <summary>The message through the Outlook session handed in as MAPIOBJECT.</summary>
        public RDOMail GetMessageFromID(string EntryID, object EntryIDStore = null) => new RDOMail((MailItem)Session.GetItemFromID(EntryID, EntryIDStore));
        public RDOFolder GetDefaultFolder(int FolderType) => new RDOFolder(Session.GetDefaultFolder((OlDefaultFolders)FolderType));
    }
    public class MAPIUtils { public object MAPIOBJECT { get; set; } public void Cleanup() { } public object GetItemFromID(string entryID) => null; }
    public static class RedemptionLoader
    {
        public static string DllLocation32Bit { get; set; }
        public static string DllLocation64Bit { get; set; }
        public static string DllLocation32Bit2 { get; set; }
        public static string DllLocation64Bit2 { get; set; }
        public static SafeMailItem new_SafeMailItem() => new SafeMailItem();
        public static SafePostItem new_SafePostItem() => new SafePostItem();
        public static SafeContactItem new_SafeContactItem() => new SafeContactItem();
        public static SafeAppointmentItem new_SafeAppointmentItem() => new SafeAppointmentItem();
        public static RDOSession new_RDOSession() => new RDOSession();
        public static MAPIUtils new_MAPIUtils() => new MAPIUtils();
    }
}
