// Stand-in for devBiz.Net.Mail: the POP3 and IMAP4 clients and the message model that the site reads.
// The protocol work is handed on to MailKit; messages are MimeKit messages seen through devBiz's names.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using MailKit;
using MailKit.Net.Imap;
using MailKit.Net.Pop3;
using MailKit.Security;
using MimeKit;

namespace devBiz.Net.Mail
{
    public class Address
    {
        public string EMail { get; set; }
        public string Name { get; set; }
        public Address(string email, string name = "") { EMail = email; Name = name; }
    }

    public class AddressCollection : List<Address>
    {
        internal static AddressCollection From(InternetAddressList list) =>
            new AddressCollection().With(list.Mailboxes.Select(m => new Address(m.Address, m.Name)));
        private AddressCollection With(IEnumerable<Address> items) { AddRange(items); return this; }
    }

    public class Attachment
    {
        private readonly MimeEntity _entity;
        internal Attachment(MimeEntity entity) { _entity = entity; }
        public string ProposedFilename => (_entity as MimePart)?.FileName ?? _entity.ContentDisposition?.FileName ?? "";
        public void SaveToStream(Stream stream) { if (_entity is MimePart part) part.Content.DecodeTo(stream); else _entity.WriteTo(stream); }
    }

    public class AttachmentCollection : List<Attachment> { }

    public class MessageBody { public string Body { get; set; } }

    public class MailMessage
    {
        internal MailMessage(MimeMessage message)
        {
            Subject = message.Subject ?? "";
            MessageDateTime = message.Date.LocalDateTime;
            From = AddressCollection.From(message.From).FirstOrDefault() ?? new Address("");
            To = AddressCollection.From(message.To);
            Cc = AddressCollection.From(message.Cc);
            PlainMessage = new MessageBody { Body = message.TextBody ?? "" };
            HtmlMessage = new MessageBody { Body = message.HtmlBody ?? "" };
            Attachments.AddRange(message.Attachments.Select(a => new Attachment(a)));
            InlineAttachments.AddRange(message.BodyParts.Where(p => p.ContentDisposition?.Disposition == ContentDisposition.Inline && p.ContentId != null).Select(p => new Attachment(p)));
        }
        public string Subject { get; set; }
        public DateTime MessageDateTime { get; set; }
        public DateTime Date => MessageDateTime;
        public Address From { get; set; }
        public AddressCollection To { get; set; }
        public AddressCollection Cc { get; set; }
        public MessageBody PlainMessage { get; set; }
        public MessageBody HtmlMessage { get; set; }
        public AttachmentCollection Attachments { get; } = new AttachmentCollection();
        public AttachmentCollection InlineAttachments { get; } = new AttachmentCollection();
        public bool HasAttachments => Attachments.Count > 0;
        public int POP3MessageIndex { get; set; }
        public string UID { get; set; }
        public MailMessage ToMailMessage() => this;
    }

    // Shared parts of both clients: host, user, password, the failure seen last.
    public abstract class MailClient
    {
        public string Host { get; set; }
        public int Port { get; set; }
        public string Username { get; set; }
        public string Password { get; set; }
        public Exception LastException { get; protected set; }
        protected static string HostOf(string host, out int port, int defaultPort)
        {
            var parts = (host ?? "").Split(':');
            port = parts.Length > 1 ? int.Parse(parts[1]) : defaultPort;
            return parts[0];
        }
        protected void Run(Action action)
        {
            try { action(); }
            catch (Exception ex) { LastException = ex; throw; }
        }
    }
}

namespace devBiz.Net.Mail.Pop3
{
}

namespace devBiz.Net.Mail
{
    public class POP3 : MailClient, IEnumerable<MailMessage>
    {
        private readonly Pop3Client _client = new Pop3Client();
        public int AuthenticationMode { get; set; }
        public bool EnableCaching { get; set; }
        public bool DisableExceptions { get; set; }
        public void ClearMessagesCache() { }
        public void Connect() => Run(() =>
        {
            var host = HostOf(Host, out var port, Port > 0 ? Port : 110);
            if (_client.IsConnected) _client.Disconnect(true); // a new try (another authentication mode) starts afresh
            _client.Connect(host, port, SecureSocketOptions.None);
            _client.Authenticate(Username ?? "", Password ?? "");
        });
        public void Disconnect() { if (_client.IsConnected) _client.Disconnect(true); }
        public int NumberOfMessages => _client.Count;
        public MailMessage DownloadMessage(string index, bool keepOnServer) => Download(int.Parse(index) - 1);
        private MailMessage Download(int i)
        {
            var message = new MailMessage(_client.GetMessage(i)) { POP3MessageIndex = i + 1 };
            message.UID = message.POP3MessageIndex.ToString();
            return message;
        }
        public IEnumerator<MailMessage> GetEnumerator() { for (int i = 0; i < _client.Count; i++) yield return Download(i); }
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }
}

namespace devBiz.Net.Mail.Imap
{
    public enum MessageAccessMode { ReadOnly, ReadWrite }
    public enum MessagePart { Header, Body, BodyAndHeader }
    public enum ClientState { Disconnected, Connected, Authenticated, Selected }

    public class Mailbox { public string MailboxName { get; set; } }

    public class IMAP4 : MailClient
    {
        private readonly ImapClient _client = new ImapClient();
        private IMailFolder _folder;
        public int AuthenticationMechanism { get; set; }
        public ClientState State => !_client.IsConnected ? ClientState.Disconnected : _folder != null ? ClientState.Selected
            : _client.IsAuthenticated ? ClientState.Authenticated : ClientState.Connected;
        public void Connect() => Run(() =>
        {
            var host = HostOf(Host, out var port, Port > 0 ? Port : 143);
            _client.Connect(host, port, SecureSocketOptions.None);
        });
        public void Login() => Run(() => _client.Authenticate(Username ?? "", Password ?? ""));
        public void Authenticate() { if (!_client.IsAuthenticated) Login(); }
        public void Disconnect() { if (_client.IsConnected) _client.Disconnect(true); }
        public Mailbox[] ListMailboxes(string reference, string pattern) =>
            _client.GetFolders(_client.PersonalNamespaces[0]).Select(f => new Mailbox { MailboxName = f.FullName }).ToArray();
        public void SelectMailbox(string name) => Run(() =>
        {
            _folder = string.IsNullOrEmpty(name) || name.ToUpperInvariant() == "INBOX" ? _client.Inbox : _client.GetFolder(name);
            _folder.Open(FolderAccess.ReadOnly);
        });
        private MailMessage Read(UniqueId uid) => new MailMessage(_folder.GetMessage(uid)) { UID = uid.Id.ToString() };
        public MailMessage FetchSingle(string uid, MessageAccessMode mode, MessagePart part, bool useUid, string[] headers) =>
            Read(new UniqueId(uint.Parse(uid)));
        public MailMessage[] FetchMessages(string set, MessageAccessMode mode, MessagePart part, bool useUid, string[] headers) =>
            _folder.Search(MailKit.Search.SearchQuery.All).Select(Read).ToArray();
    }
}
