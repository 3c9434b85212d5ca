// Stand-in for Telerik.Windows.Zip (ZipArchive, ZipArchiveEntry): hands the work to System.IO.Compression. Called members only.
using System;
using System.IO;
using System.Text;
using Sys = System.IO.Compression;

namespace Telerik.Windows.Zip
{
    public enum ZipArchiveMode { Read, Create, Update }

    public class ZipArchive : IDisposable
    {
        readonly Sys.ZipArchive archive;
        public ZipArchive(Stream stream) : this(stream, ZipArchiveMode.Read, false, null) { }
        public ZipArchive(Stream stream, ZipArchiveMode mode, bool leaveStreamOpen, Encoding entryNameEncoding)
        {
            archive = entryNameEncoding == null ? new Sys.ZipArchive(stream, (Sys.ZipArchiveMode)mode, leaveStreamOpen)
                : new Sys.ZipArchive(stream, (Sys.ZipArchiveMode)mode, leaveStreamOpen, entryNameEncoding);
        }
        public ZipArchiveEntry CreateEntry(string entryName) { return new ZipArchiveEntry(archive.CreateEntry(entryName)); }
        public ZipArchiveEntry GetEntry(string entryName) { var e = archive.GetEntry(entryName); return e == null ? null : new ZipArchiveEntry(e); }
        public void Dispose() { archive.Dispose(); }
    }

    // An entry's stream stays open until the entry is disposed, as the callers write through a BinaryWriter they do not close.
    public class ZipArchiveEntry : IDisposable
    {
        readonly Sys.ZipArchiveEntry entry;
        Stream open;
        internal ZipArchiveEntry(Sys.ZipArchiveEntry entry) { this.entry = entry; }
        public string Name { get { return entry.Name; } }
        public string FullName { get { return entry.FullName; } }
        public long Length { get { return entry.Length; } }
        public Stream Open() { return open = entry.Open(); }
        public void Dispose() { open?.Dispose(); open = null; }
    }
}
