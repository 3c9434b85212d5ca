// Stand-in for Outlook Redemption's loader (Redemption.RedemptionLoader). Redemption wraps an Outlook item or MAPI
// session; Outlook is a host program that is not present, so these are plain holders of the item they wrap.
using System;

namespace Redemption
{
    public class SafeItem
    {
        public object Item { get; set; }
        public string Body { get; set; }
        public string HTMLBody { get; set; }
        public object Recipients { get; set; }
        public void Send() => throw new InvalidOperationException("Outlook is not available");
    }
    public class SafeMailItem : SafeItem { }
    public class SafeContactItem : SafeItem { public string Email1Address { get; set; } }
    public class SafeAppointmentItem : SafeItem { }
    public class RDOSession { public object MAPIOBJECT { get; set; } public bool LoggedOn { get; private set; } public void Logon() => throw new InvalidOperationException("No MAPI profile is available"); public void Logoff() { } }
    public class MAPIUtils { public object MAPIOBJECT { get; set; } public void Cleanup() { } public object GetItemFromID(string entryID) => null; }
    public static class RedemptionLoader
    {
        public static string DllLocation32Bit { get; set; }
        public static string DllLocation64Bit { get; set; }
        public static SafeMailItem new_SafeMailItem() => new SafeMailItem();
        public static SafeContactItem new_SafeContactItem() => new SafeContactItem();
        public static SafeAppointmentItem new_SafeAppointmentItem() => new SafeAppointmentItem();
        public static RDOSession new_RDOSession() => new RDOSession();
        public static MAPIUtils new_MAPIUtils() => new MAPIUtils();
    }
}
