// Stand-in for the BelnoRen (SVault) document-vault client SDK, reached through the COM ProgIDs BelnoRen.Client.SDK and
// BelnoRen.Client.Utils. The vault server is replaced by a local folder (BELNOREN_VAULT, else <temp>/BelnoRenVault/desktop):
// each context (application, hierarchy, record id) is a folder holding its documents in docs/ and its notes in notes/.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Interop.SVault.Client.SDK
{
    public interface IContextNote { bool Urgent { get; } string Name { get; } string Description { get; } void Delete(); }
    public interface IContextDocument { string Name { get; } }
    public interface IContextNoteList { int Count { get; } IContextNote TryGetByOrdinal(int ordinal); void AddNote(bool urgent, string name, string description); }
    public interface IContextDocumentList { int Count { get; } IContextDocument TryGetByOrdinal(int ordinal); void MoveDocumentHere(IContextDocument doc); }
    public interface IContextState { IContextDocumentList GetDocuments(); IContextNoteList GetNotes(); }
    public interface IContextMessage { void SetSuggestedName(string title, string name); void SetRecordType(string recordType); void SetRecordTypeWithId(string recordType, string id); void Commit(); }
    public interface IContextNewItem { }
    public interface IApplicationContext
    {
        int ConnectionState { get; }
        int AssociationState { get; }
        IContextState ContextState { get; }
        void Provision();
        IContextMessage CreateMessage();
        void SetDialogOwnerByProcess();
        void Attach();
        void ViewDocuments();
        void ViewNote();
        void Close();
    }
    public interface IBelnoRenClientSDK { int ConnectionState { get; } void Unlock(string key); IApplicationContext Open(string hierarchy, string id, string application); void Unload(); }

    static class Vault
    {
        internal static string Root => Environment.GetEnvironmentVariable("BELNOREN_VAULT") ?? Path.Combine(Path.GetTempPath(), "BelnoRenVault", "desktop");
        internal static string Safe(string s) => string.Concat((s ?? "").Select(c => Path.GetInvalidFileNameChars().Contains(c) ? '_' : c));
    }
    class Note : IContextNote
    {
        internal string File;
        public bool Urgent { get; set; }
        public string Name { get; set; }
        public string Description { get; set; }
        public void Delete() => System.IO.File.Delete(File);
        internal static Note Read(string f) { var l = System.IO.File.ReadAllLines(f); return new Note { File = f, Urgent = l.Length > 0 && l[0] == "1", Name = l.ElementAtOrDefault(1), Description = string.Join(Environment.NewLine, l.Skip(2)) }; }
    }
    class Doc : IContextDocument { internal string File; public string Name => Path.GetFileName(File); }
    class NoteList : IContextNoteList
    {
        private readonly string dir; internal NoteList(string d) { dir = d; }
        private List<string> Files => Directory.GetFiles(dir, "*.note").OrderBy(f => f).ToList();
        public int Count => Files.Count;
        public IContextNote TryGetByOrdinal(int i) { var f = Files; return i >= 0 && i < f.Count ? Note.Read(f[i]) : null; }
        public void AddNote(bool urgent, string name, string description) =>
            File.WriteAllLines(Path.Combine(dir, DateTime.Now.ToString("yyyyMMddHHmmssfff") + Guid.NewGuid().ToString("N").Substring(0, 4) + ".note"), new[] { urgent ? "1" : "0", name ?? "", description ?? "" });
    }
    class DocList : IContextDocumentList
    {
        private readonly string dir; internal DocList(string d) { dir = d; }
        private List<string> Files => Directory.GetFiles(dir).OrderBy(f => f).ToList();
        public int Count => Files.Count;
        public IContextDocument TryGetByOrdinal(int i) { var f = Files; return i >= 0 && i < f.Count ? new Doc { File = f[i] } : null; }
        public void MoveDocumentHere(IContextDocument d) { if (d is Doc doc && File.Exists(doc.File)) File.Move(doc.File, Path.Combine(dir, doc.Name)); }
    }
    class State : IContextState
    {
        private readonly string dir; internal State(string d) { dir = d; }
        public IContextDocumentList GetDocuments() => new DocList(Directory.CreateDirectory(Path.Combine(dir, "docs")).FullName);
        public IContextNoteList GetNotes() => new NoteList(Directory.CreateDirectory(Path.Combine(dir, "notes")).FullName);
    }
    // A message names the record the context stands for; Commit stores it beside the context's documents.
    class Message : IContextMessage
    {
        private readonly string dir; private string title, name, type, id;
        internal Message(string d) { dir = d; }
        public void SetSuggestedName(string title, string name) { this.title = title; this.name = name; }
        public void SetRecordType(string recordType) => type = recordType;
        public void SetRecordTypeWithId(string recordType, string id) { type = recordType; this.id = id; }
        public void Commit() { Directory.CreateDirectory(dir); File.WriteAllLines(Path.Combine(dir, "record.txt"), new[] { type ?? "", id ?? "", name ?? "", title ?? "" }); }
    }
    class Context : IApplicationContext
    {
        private readonly string dir;
        internal Context(string d) { dir = d; ContextState = new State(d); }
        public int ConnectionState => 0;
        public int AssociationState => Directory.Exists(dir) ? 0 : 1;
        public IContextState ContextState { get; }
        public void Provision() => Directory.CreateDirectory(dir);
        public IContextMessage CreateMessage() => new Message(dir);
        public void SetDialogOwnerByProcess() { }
        public void Attach()
        {
            using (var d = new OpenFileDialog { Multiselect = true, Title = "Attach documents" })
                if (d.ShowDialog() == DialogResult.OK)
                {
                    var docs = Directory.CreateDirectory(Path.Combine(dir, "docs")).FullName;
                    foreach (var f in d.FileNames) File.Copy(f, Path.Combine(docs, Path.GetFileName(f)), true);
                }
        }
        public void ViewDocuments()
        {
            var docs = Directory.CreateDirectory(Path.Combine(dir, "docs")).FullName;
            var list = new ListBox { Dock = DockStyle.Fill }; list.Items.AddRange(Directory.GetFiles(docs).Select(Path.GetFileName).ToArray());
            var notes = ContextState.GetNotes();   // the record's notes are in the vault beside its documents
            for (int i = 0; i < notes.Count; i++) list.Items.Add("Note: " + notes.TryGetByOrdinal(i).Name);
            list.DoubleClick += (s, e) => { if (list.SelectedItem != null && File.Exists(Path.Combine(docs, (string)list.SelectedItem))) Process.Start(Path.Combine(docs, (string)list.SelectedItem)); };
            using (var f = new Form { Text = "Documents", Width = 400, Height = 300 }) { f.Controls.Add(list); f.ShowDialog(); }
        }
        public void ViewNote()
        {
            var notes = (NoteList)ContextState.GetNotes();
            var list = new ListBox { Dock = DockStyle.Fill };
            for (int i = 0; i < notes.Count; i++) { var n = notes.TryGetByOrdinal(i); list.Items.Add((n.Urgent ? "! " : "") + n.Name + ": " + n.Description); }
            var box = new TextBox { Dock = DockStyle.Bottom };
            var add = new Button { Dock = DockStyle.Bottom, Text = "Add note" };
            add.Click += (s, e) => { if (box.Text != "") { notes.AddNote(false, box.Text, ""); list.Items.Add(box.Text + ": "); box.Text = ""; } };
            using (var f = new Form { Text = "Notes", Width = 400, Height = 300 }) { f.Controls.Add(list); f.Controls.Add(box); f.Controls.Add(add); f.ShowDialog(); }
        }
        public void Close() { }
    }
    [ProgId("BelnoRen.Client.SDK")]
    public class BelnoRenClientSDK : IBelnoRenClientSDK
    {
        // 0 = connected when the vault folder can be used, 3 = connection error otherwise.
        public int ConnectionState { get { try { Directory.CreateDirectory(Vault.Root); return 0; } catch (Exception) { return 3; } } }
        public void Unlock(string key) { }
        public IApplicationContext Open(string hierarchy, string id, string application) => new Context(Path.Combine(Vault.Root, Vault.Safe(application), Vault.Safe(hierarchy), Vault.Safe(id)));
        public void Unload() { }
    }
}

namespace Interop.SVault.Client.SDK.Utils
{
    public interface IBelnoRenQBDataAccess { string ApplicationType { get; } string ApplicationId { get; } }
    public interface IBelnoRenClientUtils { IBelnoRenQBDataAccess CreateQBDataAccess(string qbDataFilePath, string hierarchy); }
    // A QuickBooks company file is identified by its file name.
    class QBDataAccess : IBelnoRenQBDataAccess { public string ApplicationType { get; set; } public string ApplicationId { get; set; } }
    [ProgId("BelnoRen.Client.Utils")]
    public class BelnoRenClientUtils : IBelnoRenClientUtils
    {
        public IBelnoRenQBDataAccess CreateQBDataAccess(string qbDataFilePath, string hierarchy) => new QBDataAccess { ApplicationType = "QuickBooks", ApplicationId = Path.GetFileNameWithoutExtension(qbDataFilePath ?? "") };
    }
}
