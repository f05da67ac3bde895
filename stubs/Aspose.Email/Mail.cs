// Stand-in for Aspose.Email's mail parts (paid licence, not to be used): MailMessage, Attachment,
// ImapClient and Pop3Client. Messages hand on to MimeKit, the IMAP and POP3 clients to MailKit.
// Message numbers are 1-based, as the callers count them.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using MimeKit;

namespace Aspose.Email
{
    /// <summary>Stand-in for the product licence: checks nothing and unlocks nothing.</summary>
    public class License
    {
        /// <summary>
        /// Turns MIME messages read by MimeKit into MailMessage objects and fetches them over IMAP
        /// or POP3 through MailKit. Addresses and attachments are copied out when a message is
        /// built. Each client connects and authenticates on first use, and again whenever the
        /// connection has dropped. Caller message numbers are shifted down by one to MailKit's
        /// indices. IMAP falls back to INBOX when no folder has been selected, and deletions only
        /// take effect at CommitDeletes: an expunge for IMAP, a disconnect for POP3.
        /// </summary>
        public void SetLicense(Stream licenseStream) { }
    }

    public class MailAddress
    {
        /// <summary>
        /// Only code in this file can create an address here, whereas Aspose's MailAddress has
        /// public constructors, such as one taking an address string.
        /// </summary>
        internal MailAddress(string address, string displayName) { Address = address; DisplayName = displayName; }
        public string Address { get; }
        private string DisplayName { get; }
        public override string ToString() => string.IsNullOrEmpty(DisplayName) ? Address : DisplayName + " <" + Address + ">";
    }

    public class MailAddressCollection : List<MailAddress>
    {
        public override string ToString() => string.Join(", ", this.Select(a => a.ToString()));
    }

    public class Attachment
    {
        internal Attachment(MimePart part)
        {
            Name = part.FileName ?? part.ContentType?.Name;
            ContentType = new System.Net.Mime.ContentType(part.ContentType?.MimeType ?? "application/octet-stream");
            var ms = new MemoryStream();
            part.Content?.DecodeTo(ms);
            ms.Position = 0;
            ContentStream = ms;
        }

        public string Name { get; }
        public System.Net.Mime.ContentType ContentType { get; }
        private Stream ContentStream { get; }

        public void Save(Stream output)
        {
            ContentStream.Position = 0;
            ContentStream.CopyTo(output);
        }
    }

    public class AttachmentCollection : List<Attachment> { }

    public class MailMessage
    {
        private readonly MimeMessage _mime;

        /// <summary>
        /// With no public constructor, messages come only from Load or the clients, unlike Aspose,
        /// whose MailMessage can be created empty with new MailMessage().
        /// </summary>
        internal MailMessage(MimeMessage mime)
        {
            _mime = mime;
            foreach (var part in mime.Attachments.OfType<MimePart>()) Attachments.Add(new Attachment(part));
            foreach (var a in mime.To.Mailboxes) To.Add(new MailAddress(a.Address, a.Name));
            foreach (var a in mime.Cc.Mailboxes) CC.Add(new MailAddress(a.Address, a.Name));
            var from = mime.From.Mailboxes.FirstOrDefault();
            if (from != null) From = new MailAddress(from.Address, from.Name);
        }

        /// <summary>Reads a message file (EML/MIME).</summary>
        public static MailMessage Load(string fileName) => new MailMessage(MimeMessage.Load(fileName));

        /// <summary>
        /// Subject and Body are read-only here, whereas Aspose's MailMessage lets them be set when
        /// composing mail.
        /// </summary>
        public string Subject => _mime.Subject ?? "";
        public string Body => _mime.TextBody ?? _mime.HtmlBody ?? "";
        public MailAddress From { get; }
        public MailAddressCollection To { get; } = new MailAddressCollection();
        public MailAddressCollection CC { get; } = new MailAddressCollection();
        public DateTime Date => _mime.Date.UtcDateTime;
        public AttachmentCollection Attachments { get; } = new AttachmentCollection();

        public void Save(Stream output) => _mime.WriteTo(output);
    }
}

namespace Aspose.Email.Clients
{
    public enum SecurityOptions { None, SSLExplicit, SSLImplicit, Auto }

    /// <summary>Connection settings shared by the IMAP and POP3 clients.</summary>
    public abstract class MailClientBase : IDisposable
    {
        protected MailClientBase() { }
        protected MailClientBase(string host, string username, string password) { Host = host; Username = username; Password = password; }

        protected string Host { get; }
        protected string Username { get; }
        protected string Password { get; }
        public int Port { get; set; }
        public SecurityOptions SecurityOptions { get; set; } = SecurityOptions.Auto;

        internal MailKit.Security.SecureSocketOptions Socket =>
            SecurityOptions == SecurityOptions.SSLImplicit ? MailKit.Security.SecureSocketOptions.SslOnConnect
            : SecurityOptions == SecurityOptions.SSLExplicit ? MailKit.Security.SecureSocketOptions.StartTls
            : SecurityOptions == SecurityOptions.None ? MailKit.Security.SecureSocketOptions.None
            : MailKit.Security.SecureSocketOptions.Auto;

        public abstract void Dispose();
    }
}

namespace Aspose.Email.Clients.Imap
{
    using MailKit;

    public class ImapFolderInfo
    {
        internal ImapFolderInfo(IMailFolder folder) { Folder = folder; }
        internal IMailFolder Folder { get; }
        public string Name => Folder.FullName;
        public int TotalMessageCount => Folder.Count;
    }

    public class ImapFolderInfoCollection : List<ImapFolderInfo> { }

    public class ImapMessageInfo
    {
        public int SequenceNumber { get; internal set; }
        public string Subject { get; internal set; }
    }

    public class ImapMessageInfoCollection : List<ImapMessageInfo> { }

    public class ImapClient : Aspose.Email.Clients.MailClientBase
    {
        private MailKit.Net.Imap.ImapClient _client;
        private IMailFolder _current;
        private bool _pendingDeletes;

        public ImapClient() { }
        public ImapClient(string host, string username, string password) : base(host, username, password) { }

        private MailKit.Net.Imap.ImapClient Client
        {
            get
            {
                if (_client == null || !_client.IsConnected)
                {
                    _client = new MailKit.Net.Imap.ImapClient();
                    _client.Connect(Host, Port > 0 ? Port : (SecurityOptions == Aspose.Email.Clients.SecurityOptions.SSLImplicit ? 993 : 143), Socket);
                    _client.Authenticate(Username, Password);
                }
                return _client;
            }
        }

        private IMailFolder Find(string name) =>
            string.Equals(name, "INBOX", StringComparison.OrdinalIgnoreCase) ? Client.Inbox : Client.GetFolder(name);

        public ImapFolderInfoCollection ListFolders()
        {
            var list = new ImapFolderInfoCollection();
            foreach (var f in Client.GetFolder(Client.PersonalNamespaces[0]).GetSubfolders()) list.Add(new ImapFolderInfo(f));
            return list;
        }

        public ImapFolderInfoCollection ListFolders(string folderName)
        {
            var list = new ImapFolderInfoCollection();
            foreach (var f in Find(folderName).GetSubfolders()) list.Add(new ImapFolderInfo(f));
            return list;
        }

        public ImapFolderInfo GetFolderInfo(string folderName)
        {
            var f = Find(folderName);
            f.Status(StatusItems.Count);
            return new ImapFolderInfo(f);
        }

        public void CreateFolder(string folderName) => Client.GetFolder(Client.PersonalNamespaces[0]).Create(folderName, true);

        public void SelectFolder(string folderName)
        {
            _current?.Close(false);
            _current = Find(folderName);
            _current.Open(FolderAccess.ReadWrite);
        }

        public ImapFolderInfo CurrentFolder => new ImapFolderInfo(Selected);

        private IMailFolder Selected
        {
            get
            {
                if (_current == null) SelectFolder("INBOX");
                return _current;
            }
        }

        public ImapMessageInfoCollection ListMessages()
        {
            var list = new ImapMessageInfoCollection();
            var folder = Selected;
            if (folder.Count == 0) return list;
            foreach (var s in folder.Fetch(0, -1, MessageSummaryItems.Envelope))
                list.Add(new ImapMessageInfo { SequenceNumber = s.Index + 1, Subject = s.Envelope?.Subject ?? "" });
            return list;
        }

        public Aspose.Email.MailMessage FetchMessage(int sequenceNumber) => new Aspose.Email.MailMessage(Selected.GetMessage(sequenceNumber - 1));

        public void DeleteMessage(int sequenceNumber)
        {
            Selected.AddFlags(sequenceNumber - 1, MessageFlags.Deleted, true);
            _pendingDeletes = true;
        }

        public void CopyMessage(int sequenceNumber, string folderName) => Selected.CopyTo(sequenceNumber - 1, Find(folderName));

        public void CommitDeletes()
        {
            if (_pendingDeletes) Selected.Expunge();
            _pendingDeletes = false;
        }

        public override void Dispose()
        {
            if (_client != null && _client.IsConnected) _client.Disconnect(true);
            _client?.Dispose();
            _client = null;
        }
    }
}

namespace Aspose.Email.Clients.Pop3
{
    public class Pop3Client : Aspose.Email.Clients.MailClientBase
    {
        private MailKit.Net.Pop3.Pop3Client _client;

        public Pop3Client() { }
        public Pop3Client(string host, string username, string password) : base(host, username, password) { }

        private MailKit.Net.Pop3.Pop3Client Client
        {
            get
            {
                if (_client == null || !_client.IsConnected)
                {
                    _client = new MailKit.Net.Pop3.Pop3Client();
                    _client.Connect(Host, Port > 0 ? Port : (SecurityOptions == Aspose.Email.Clients.SecurityOptions.SSLImplicit ? 995 : 110), Socket);
                    _client.Authenticate(Username, Password);
                }
                return _client;
            }
        }

        public int GetMessageCount() => Client.Count;

        public Aspose.Email.MailMessage FetchMessage(int sequenceNumber) => new Aspose.Email.MailMessage(Client.GetMessage(sequenceNumber - 1));

        /// <summary>Marks the message; POP3 removes marked messages when the session ends (CommitDeletes).</summary>
        public void DeleteMessage(int sequenceNumber) => Client.DeleteMessage(sequenceNumber - 1);

        public void CommitDeletes()
        {
            if (_client != null && _client.IsConnected) _client.Disconnect(true);
        }

        public override void Dispose()
        {
            if (_client != null && _client.IsConnected) _client.Disconnect(true);
            _client?.Dispose();
            _client = null;
        }
    }
}
