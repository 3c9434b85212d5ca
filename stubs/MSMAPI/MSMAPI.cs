// Stand-in for the MSMAPI (Simple MAPI) ActiveX controls: no mail system is present, so signing on gives an empty
// inbox and sent messages are kept in the session's Outbox.
using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace MSMAPI
{
    public class MapiMessage { public string Subject, NoteText, OrigAddress, OrigDisplayName, DateReceived; public List<(string Name, string Address)> Recips = new List<(string, string)>(); public List<(string Name, string Path, short Type)> Attachments = new List<(string, string, short)>(); }
    public class MAPISession : Component
    {
        internal static readonly Dictionary<int, List<MapiMessage>> Stores = new Dictionary<int, List<MapiMessage>>();
        public string UserName { get; set; }
        public string Password { get; set; }
        public bool LogonUI { get; set; }
        public bool DownLoadMail { get; set; }
        public int SessionID { get; private set; }
        public int Action { get; set; }
        public void SignOn() { SessionID = Math.Abs((UserName ?? "").GetHashCode()) | 1; if (!Stores.ContainsKey(SessionID)) Stores[SessionID] = new List<MapiMessage>(); }
    }
    public class MAPIMessages : Component
    {
        private readonly List<MapiMessage> fetched = new List<MapiMessage>();
        private MapiMessage compose = new MapiMessage();
        public int SessionID { get; set; }
        public bool FetchUnreadOnly { get; set; }
        public int MsgIndex { get; set; }
        public int MsgCount => fetched.Count;
        private MapiMessage Cur => MsgIndex < 0 || MsgIndex >= fetched.Count ? compose : fetched[MsgIndex];
        public string MsgSubject { get => Cur.Subject; set => Cur.Subject = value; }
        public string MsgNoteText { get => Cur.NoteText; set => Cur.NoteText = value; }
        public string MsgOrigAddress => Cur.OrigAddress;
        public string MsgOrigDisplayName => Cur.OrigDisplayName;
        public string MsgDateReceived => Cur.DateReceived;
        public int RecipIndex { get; set; }
        public int RecipCount => Cur.Recips.Count;
        private void EnsureRecip() { while (Cur.Recips.Count <= RecipIndex) Cur.Recips.Add((null, null)); }
        public string RecipDisplayName { get { EnsureRecip(); return Cur.Recips[RecipIndex].Name; } set { EnsureRecip(); Cur.Recips[RecipIndex] = (value, Cur.Recips[RecipIndex].Address); } }
        public string RecipAddress { get { EnsureRecip(); return Cur.Recips[RecipIndex].Address; } set { EnsureRecip(); Cur.Recips[RecipIndex] = (Cur.Recips[RecipIndex].Name, value); } }
        public int AttachmentIndex { get; set; }
        public int AttachmentCount => Cur.Attachments.Count;
        private void EnsureAtt() { while (Cur.Attachments.Count <= AttachmentIndex) Cur.Attachments.Add((null, null, 0)); }
        public string AttachmentName { get { EnsureAtt(); return Cur.Attachments[AttachmentIndex].Name; } set { EnsureAtt(); var a = Cur.Attachments[AttachmentIndex]; Cur.Attachments[AttachmentIndex] = (value, a.Path, a.Type); } }
        public string AttachmentPathName { get { EnsureAtt(); return Cur.Attachments[AttachmentIndex].Path; } set { EnsureAtt(); var a = Cur.Attachments[AttachmentIndex]; Cur.Attachments[AttachmentIndex] = (a.Name, value, a.Type); } }
        public short AttachmentType { get { EnsureAtt(); return Cur.Attachments[AttachmentIndex].Type; } set { EnsureAtt(); var a = Cur.Attachments[AttachmentIndex]; Cur.Attachments[AttachmentIndex] = (a.Name, a.Path, value); } }
        public void Fetch() { fetched.Clear(); MsgIndex = -1; }
        public void Compose() { compose = new MapiMessage(); MsgIndex = -1; }
        public void Send() => Send(false);
        public void Send(object dialog) { if (!MAPISession.Stores.TryGetValue(SessionID, out var box)) throw new InvalidOperationException("MAPI session not signed on"); box.Add(compose); compose = new MapiMessage(); }
        public void Reply() { var m = Cur; Compose(); compose.Subject = "RE: " + m.Subject; compose.Recips.Add((m.OrigDisplayName, m.OrigAddress)); }
        public void ReplyAll() => Reply();
        public void Forward() { var m = Cur; Compose(); compose.Subject = "FW: " + m.Subject; compose.NoteText = m.NoteText; }
        public void Delete() { if (MsgIndex >= 0 && MsgIndex < fetched.Count) fetched.RemoveAt(MsgIndex); }
        public void Delete(object type) => Delete();
    }
}
