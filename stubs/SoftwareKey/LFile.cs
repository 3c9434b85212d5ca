// Stand-in for the SoftwareKey SKCLNET licence file (LFile). It reads no licence file and accepts no trigger code, so
// the program's activation and demo-expiry checks stay in force: the licence shows as not activated and expired.
using System;
using System.Collections.Generic;

namespace SKCLNET
{
    public class LFile
    {
        private readonly Dictionary<int, string> strings = new Dictionary<int, string>();
        private readonly Dictionary<int, int> numbers = new Dictionary<int, int>();
        public string SerialText { get; set; } = "";
        public int SerialNum { get; set; }
        public string RegUser { get; set; } = "";
        public string RegCompany { get; set; } = "";
        public string RegAddress1 { get; set; } = "";
        public string RegAddress2 { get; set; } = "";
        public string RegAddress3 { get; set; } = "";
        public string RegPhone1 { get; set; } = "";
        public string RegPhone2 { get; set; } = "";
        public int CPCompNo => Math.Abs(Environment.MachineName.GetHashCode() % 100000000);
        public int TCSessionCode { get; } = new Random().Next(1, int.MaxValue);
        public DateTime ExpireDateHard { get; set; } = DateTime.MinValue;
        public int FloatingUsersAllowed { get; set; }
        public bool UseEZTrigger { get; set; }
        public int LastErrorNumber { get; private set; }
        public string GetUserString(int index) => strings.TryGetValue(index, out var s) ? s : "";
        public void SetUserString(int index, string value) => strings[index] = value;
        public void SetUserNumber(int index, int value) => numbers[index] = value;
        public void ForceStatusChanged() => StatusChanged?.Invoke(this, EventArgs.Empty);
        // Trigger codes are never accepted: there is no licence server to validate them.
        public int TCode(object key1, object key2, int sessionCode, int extra1, int extra2) { LastErrorNumber = -1; return 0; }
        public event EventHandler StatusChanged;
    }
    public static class WinAPI { }
    public class ApplicationConfigBase { }
}
