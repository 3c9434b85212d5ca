// Stand-in for the BelnoRen document-vault REST SDK (BelnoRen.Rest/Core/Proto/Net): called members only.
// The vault is a local folder (BELNOREN_VAULT, else <temp>/BelnoRenVault/<host>): /nodes/app/<app>/<file>/<type>/<record>/<name>.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace BelnoRen.Core
{
    public class AbsolutePath
    {
        public string Value { get; }
        public AbsolutePath(string path) { Value = "/" + path.Trim('/'); }
        public AbsolutePath Append(string part) => new AbsolutePath(Value + "/" + part);
        public override string ToString() => Value;
    }
}

namespace BelnoRen.Proto
{
    public class Node
    {
        public string Name { get; set; }
        public string Description { get; set; }
        public long Size { get; set; }
        public string CreatedOn { get; set; }
        public string DownloadUri { get; set; }
        public string DavUri { get; set; }
    }
    public class NodeMessage : Node // the node itself, after an upload
    {
        public List<Node> ChildrenList { get; } = new List<Node>();
        public int ChildrenCount => ChildrenList.Count;
    }
    public class NodeResponse { public NodeMessage Message { get; } = new NodeMessage(); }
}

namespace BelnoRen.Net
{
    public class NetAttachmentReader { public Stream Stream { get; set; } }
}

namespace BelnoRen.Rest
{
    using BelnoRen.Core;
    using BelnoRen.Net;
    using BelnoRen.Proto;

    public enum ReplaceOptions { Never, Always }
    public class NodeOptions { public string RecordID { get; set; } public int Children { get; set; } }

    public class PublicClientCfg
    {
        public Uri Uri { get; }
        public string ClientName { get; }
        public PublicClientCfg(Uri uri, string clientName) { Uri = uri; ClientName = clientName; }
        internal string Root => Environment.GetEnvironmentVariable("BELNOREN_VAULT")
            ?? Path.Combine(Path.GetTempPath(), "BelnoRenVault", Uri.Host);
    }

    public class PublicClientProtocol
    {
        private readonly PublicClientCfg _cfg;
        public PublicClientProtocol(PublicClientCfg cfg) { _cfg = cfg; }
        public DelegatedProtocol CreateDelegatedProtocol(string userName, string appPin)
        {
            if (string.IsNullOrEmpty(userName) || string.IsNullOrEmpty(appPin)) throw new UnauthorizedAccessException("No user or PIN");
            return new DelegatedProtocol(_cfg.Root);
        }
        public string GetPinRequestEndpoint(string email)
        {
            if (string.IsNullOrEmpty(email) || !email.Contains("@")) throw new ArgumentException("Invalid e-mail", nameof(email));
            return _cfg.Uri.GetLeftPart(UriPartial.Authority) + "/pin?email=" + Uri.EscapeDataString(email);
        }
    }

    public class DelegatedProtocol
    {
        private readonly string _root;
        internal DelegatedProtocol(string root) { _root = root; }
        private string Local(string path) => Path.Combine(_root, path.Trim('/').Replace('/', Path.DirectorySeparatorChar));

        public AbsolutePath GetCompanyPath(string applicationType, string fileId) => new AbsolutePath("/nodes/app/").Append(applicationType).Append(fileId);
        public bool DoesCompanyExist(string applicationType, string fileId) => Directory.Exists(Local(GetCompanyPath(applicationType, fileId).Value));

        public NodeResponse Navigate(AbsolutePath path, NodeOptions options)
        {
            var response = new NodeResponse();
            var dir = Local(path.Append(options.RecordID).Value);
            if (!Directory.Exists(dir)) return response;
            foreach (var file in Directory.GetFiles(dir).Where(f => !f.EndsWith(".desc")).OrderBy(f => f))
            {
                var uri = path.Append(options.RecordID).Append(Path.GetFileName(file)).Value;
                var desc = File.Exists(file + ".desc") ? File.ReadAllText(file + ".desc") : "";
                response.Message.ChildrenList.Add(new Node { Name = Path.GetFileName(file), Description = desc, Size = new FileInfo(file).Length,
                    CreatedOn = File.GetCreationTime(file).ToString("s"), DownloadUri = uri, DavUri = uri });
            }
            return response;
        }

        public NodeResponse AttachFile(string applicationType, string fileId, string name, string description, string recordType, string recordId, ReplaceOptions replace, Stream data)
        {
            var path = GetCompanyPath(applicationType, fileId).Append(recordType);
            var file = Local(path.Append(recordId).Append(name).Value);
            if (File.Exists(file) && replace == ReplaceOptions.Never) throw new IOException("A document of this name exists: " + name);
            Directory.CreateDirectory(Path.GetDirectoryName(file));
            using (var output = File.Create(file)) data.CopyTo(output);
            File.WriteAllText(file + ".desc", description ?? "");
            var response = Navigate(path, new NodeOptions { RecordID = recordId });
            response.Message.ChildrenList.RemoveAll(n => n.Name != name);
            var node = response.Message.ChildrenList[0];
            response.Message.Name = node.Name; response.Message.Description = node.Description; response.Message.Size = node.Size;
            response.Message.CreatedOn = node.CreatedOn; response.Message.DownloadUri = node.DownloadUri; response.Message.DavUri = node.DavUri;
            return response;
        }

        public object ReadFile(AbsolutePath path) => new NetAttachmentReader { Stream = File.OpenRead(Local(path.Value)) };

        public void DeleteFile(AbsolutePath path)
        {
            File.Delete(Local(path.Value));
            File.Delete(Local(path.Value) + ".desc");
        }
    }
}
