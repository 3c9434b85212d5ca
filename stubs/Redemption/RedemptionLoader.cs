// Stand-in for Outlook Redemption's loader (Redemption.RedemptionLoader). Redemption wraps an Outlook item or MAPI
// session; Outlook is a host program (stubs/Outlook), so these read the wrapped item of that stand-in.
using System;
using System.Collections.Generic;
using System.Linq;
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
        public string Email1Address { get => email ?? (Item as ContactItem)?.Email1Address; set => email = value; }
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
    public class RDOMail
    {
        private readonly MailItem mail;
        internal RDOMail(MailItem m) { mail = m; }
        public string Subject => mail.Subject;
        public string SenderEmailAddress => mail.SenderEmailAddress;
        public RDOAddressEntry Sender => mail.SenderEmailAddress != "" ? new RDOAddressEntry(mail.SenderName, mail.SenderEmailAddress) : null;
        public List<RDORecipient> Recipients => mail.Recipients.Cast<Recipient>().Select(r => new RDORecipient(r)).ToList();
    }
    public class RDOSession
    {
        public object MAPIOBJECT { get; set; }
        public bool LoggedOn { get; private set; }
        public void Logon() => throw new InvalidOperationException("No MAPI profile is available");
        public void Logoff() { }
        /// <summary>The message through the Outlook session handed in as MAPIOBJECT.</summary>
        public RDOMail GetMessageFromID(string EntryID, object EntryIDStore = null) =>
            new RDOMail((MailItem)((NameSpace)(MAPIOBJECT ?? throw new InvalidOperationException("Not logged on"))).GetItemFromID(EntryID, EntryIDStore));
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
