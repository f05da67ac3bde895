// Stand-in for the Exchange Web Services managed client (Microsoft.Exchange.WebServices.Data): the
// Exchange server. No Exchange server can be reached from these machines: objects are built as the client
// builds them, and every call that would reach the server fails as an unreachable server does.
using System;
using System.Collections.Generic;
using System.Net;

namespace Microsoft.Exchange.WebServices.Data
{
    public enum ExchangeVersion { Exchange2007_SP1, Exchange2010, Exchange2010_SP1, Exchange2010_SP2, Exchange2013, Exchange2013_SP1 }
    public enum WellKnownFolderName { Calendar, Contacts, DeletedItems, Drafts, Inbox, Journal, Notes, Outbox, SentItems, Tasks, MsgFolderRoot, PublicFoldersRoot, Root, JunkEmail, SearchFolders, VoiceMail }
    public enum DeleteMode { HardDelete, SoftDelete, MoveToDeletedItems }

    public class ServiceRequestException : Exception
    {
        public ServiceRequestException(string message, Exception inner) : base(message, inner) { }
    }

    public class ExchangeService
    {
        /// <summary>
        /// The version is ignored in this stub; the real ExchangeService keeps it as its
        /// RequestedServerVersion.
        /// </summary>
        public ExchangeService(ExchangeVersion version) { }

        public ICredentials Credentials { get; set; }
        public Uri Url { get; set; }

        internal static ServiceRequestException Unreachable() =>
            new ServiceRequestException("The request failed. No Exchange server can be reached from this machine.",
                new WebException("Unable to connect to the remote server", WebExceptionStatus.ConnectFailure));

        public FindFoldersResults FindFolders(FolderId parentFolderId, FolderView view) => throw Unreachable();
        public FindFoldersResults FindFolders(WellKnownFolderName parentFolderName, FolderView view) => throw Unreachable();
        public FindItemsResults<Item> FindItems(FolderId parentFolderId, ItemView view) => throw Unreachable();
    }

    public class FolderId
    {
        private FolderId() { }
        /// <summary>
        /// The folder name is dropped in this stub, so every FolderId made this way is alike; a
        /// real FolderId keeps the name in its FolderName property.
        /// </summary>
        public static implicit operator FolderId(WellKnownFolderName folderName) => new FolderId();
    }

    public class PropertyDefinitionBase
    {
        internal PropertyDefinitionBase() { }
    }

    public static class ItemSchema
    {
        public static readonly PropertyDefinitionBase MimeContent = new PropertyDefinitionBase();
    }

    public class PropertySet
    {
        public PropertySet(params PropertyDefinitionBase[] additionalProperties) { }
    }

    public class FolderView
    {
        public FolderView(int pageSize) { }
    }

    public class ItemView
    {
        public ItemView(int pageSize) { }
    }

    public class FindFoldersResults : IEnumerable<Folder>
    {
        private readonly List<Folder> _folders = new List<Folder>();
        public int TotalCount => _folders.Count;
        public IEnumerator<Folder> GetEnumerator() => _folders.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class FindItemsResults<T> : IEnumerable<T>
    {
        private readonly List<T> _items = new List<T>();
        public IEnumerator<T> GetEnumerator() => _items.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class Folder
    {
        public Folder(ExchangeService service) { }

        public void Save(WellKnownFolderName parentFolderName) => throw ExchangeService.Unreachable();

        public FolderId Id { get; }
        public string DisplayName { get; set; }
    }

    public class Attachment
    {
        public string Name { get; }
        public string ContentType { get; }
        public string ContentId { get; }
        public bool IsInline { get; }
        public void Load() => throw ExchangeService.Unreachable();
    }

    public class FileAttachment : Attachment
    {
        public byte[] Content { get; }
    }

    public class MimeContent
    {
        public byte[] Content { get; }
    }

    public class MessageBody
    {
        public string Text { get; }
    }

    public class AttachmentCollection : List<Attachment> { }

    public class EmailAddress
    {
        public string Address { get; }
        public override string ToString() => Address;
    }

    public class Item
    {
        /// <summary>
        /// These properties stay null, false or default in this stub; the real client throws
        /// ServiceObjectPropertyException when a property that was not loaded is read.
        /// </summary>
        public FolderId ParentFolderId { get; }
        public MimeContent MimeContent { get; }
        public MessageBody Body { get; }
        public string Subject { get; }
        public DateTime DateTimeReceived { get; }
        public bool HasAttachments { get; }
        public AttachmentCollection Attachments { get; } = new AttachmentCollection();

        public void Load() => throw ExchangeService.Unreachable();
        public void Load(PropertySet propertySet) => throw ExchangeService.Unreachable();
        public void Delete(DeleteMode deleteMode) => throw ExchangeService.Unreachable();
        public Item Copy(FolderId destinationFolderId) => throw ExchangeService.Unreachable();
    }

    public class EmailMessage : Item
    {
        public EmailAddress From { get; }
        public List<EmailAddress> ToRecipients { get; } = new List<EmailAddress>();
    }
}
