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
    public enum BasePropertySet { IdOnly, FirstClassProperties }
    public enum FolderTraversal { Shallow, Deep, SoftDeleted }

    public class ServiceRequestException : Exception
    {
        public ServiceRequestException(string message, Exception inner) : base(message, inner) { }
    }

    public class ExchangeService
    {
        public ExchangeService() { }
        public ExchangeService(ExchangeVersion version) { RequestedServerVersion = version; }

        public ExchangeVersion RequestedServerVersion { get; }
        public ICredentials Credentials { get; set; }
        public bool UseDefaultCredentials { get; set; }
        public Uri Url { get; set; }

        internal static ServiceRequestException Unreachable() =>
            new ServiceRequestException("The request failed. No Exchange server can be reached from this machine.",
                new WebException("Unable to connect to the remote server", WebExceptionStatus.ConnectFailure));

        public void AutodiscoverUrl(string emailAddress) => throw Unreachable();
        public void AutodiscoverUrl(string emailAddress, Func<string, bool> validateRedirectionUrlCallback) => throw Unreachable();
        public FindFoldersResults FindFolders(FolderId parentFolderId, FolderView view) => throw Unreachable();
        public FindFoldersResults FindFolders(WellKnownFolderName parentFolderName, FolderView view) => throw Unreachable();
        public FindItemsResults<Item> FindItems(FolderId parentFolderId, ItemView view) => throw Unreachable();
        public FindItemsResults<Item> FindItems(WellKnownFolderName parentFolderName, ItemView view) => throw Unreachable();
    }

    public class WebCredentials : NetworkCredential
    {
        public WebCredentials(string username, string password) : base(username, password) { }
        public WebCredentials(string username, string password, string domain) : base(username, password, domain) { }
    }

    public class FolderId
    {
        public FolderId(string uniqueId) { UniqueId = uniqueId; }
        public FolderId(WellKnownFolderName folderName) { FolderName = folderName; }
        public string UniqueId { get; }
        public WellKnownFolderName? FolderName { get; }
        public override string ToString() => UniqueId ?? FolderName?.ToString();
        public static implicit operator FolderId(WellKnownFolderName folderName) => new FolderId(folderName);
    }

    public class PropertyDefinitionBase
    {
        internal PropertyDefinitionBase(string name) { Name = name; }
        public string Name { get; }
    }

    public static class ItemSchema
    {
        public static readonly PropertyDefinitionBase MimeContent = new PropertyDefinitionBase("MimeContent");
        public static readonly PropertyDefinitionBase Subject = new PropertyDefinitionBase("Subject");
        public static readonly PropertyDefinitionBase Attachments = new PropertyDefinitionBase("Attachments");
    }

    public class PropertySet
    {
        public PropertySet() { }
        public PropertySet(params PropertyDefinitionBase[] additionalProperties) { AdditionalProperties.AddRange(additionalProperties); }
        public List<PropertyDefinitionBase> AdditionalProperties { get; } = new List<PropertyDefinitionBase>();
        public PropertySet(BasePropertySet basePropertySet) { BasePropertySet = basePropertySet; }
        public BasePropertySet BasePropertySet { get; set; }
    }

    public abstract class ViewBase
    {
        public PropertySet PropertySet { get; set; }
    }

    public class FolderView : ViewBase
    {
        public FolderView(int pageSize) { PageSize = pageSize; }
        public int PageSize { get; set; }
        public int Offset { get; set; }
        public FolderTraversal Traversal { get; set; }
    }

    public class ItemView : ViewBase
    {
        public ItemView(int pageSize) { PageSize = pageSize; }
        public int PageSize { get; set; }
        public int Offset { get; set; }
    }

    public class FindFoldersResults : IEnumerable<Folder>
    {
        public List<Folder> Folders { get; } = new List<Folder>();
        public int TotalCount => Folders.Count;
        public bool MoreAvailable { get; set; }
        public IEnumerator<Folder> GetEnumerator() => Folders.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class FindItemsResults<T> : IEnumerable<T>
    {
        public List<T> Items { get; } = new List<T>();
        public int TotalCount => Items.Count;
        public bool MoreAvailable { get; set; }
        public IEnumerator<T> GetEnumerator() => Items.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class Folder
    {
        private readonly ExchangeService _service;
        public Folder() { }
        public Folder(ExchangeService service) { _service = service; }

        public void Save(WellKnownFolderName parentFolderName) => throw ExchangeService.Unreachable();
        public void Save(FolderId parentFolderId) => throw ExchangeService.Unreachable();

        public FolderId Id { get; set; }
        public string DisplayName { get; set; }
        public int ChildFolderCount { get; set; }
        public int TotalCount { get; set; }

        public static Folder Bind(ExchangeService service, FolderId id) => throw ExchangeService.Unreachable();
        public static Folder Bind(ExchangeService service, WellKnownFolderName name) => throw ExchangeService.Unreachable();
        public FindFoldersResults FindFolders(FolderView view) => throw ExchangeService.Unreachable();
        public FindItemsResults<Item> FindItems(ItemView view) => throw ExchangeService.Unreachable();
    }

    public class ItemId
    {
        public ItemId(string uniqueId) { UniqueId = uniqueId; }
        public string UniqueId { get; }
    }

    public class Attachment
    {
        public string Name { get; set; }
        public string ContentType { get; set; }
        public string ContentId { get; set; }
        public bool IsInline { get; set; }
        public void Load() => throw ExchangeService.Unreachable();
    }

    public class FileAttachment : Attachment
    {
        public byte[] Content { get; set; }
    }

    public class MimeContent
    {
        public string CharacterSet { get; set; }
        public byte[] Content { get; set; }
    }

    public class MessageBody
    {
        public string Text { get; set; }
        public static implicit operator string(MessageBody body) => body?.Text;
        public override string ToString() => Text;
    }

    public class AttachmentCollection : List<Attachment> { }

    public class EmailAddress
    {
        public string Name { get; set; }
        public string Address { get; set; }
        public override string ToString() => Address;
    }

    public class Item
    {
        public ItemId Id { get; set; }
        public FolderId ParentFolderId { get; set; }
        public MimeContent MimeContent { get; set; }
        public MessageBody Body { get; set; }
        public string Subject { get; set; }
        public DateTime DateTimeReceived { get; set; }
        public bool HasAttachments { get; set; }
        public AttachmentCollection Attachments { get; } = new AttachmentCollection();

        public void Load() => throw ExchangeService.Unreachable();
        public void Load(PropertySet propertySet) => throw ExchangeService.Unreachable();
        public void Delete(DeleteMode deleteMode) => throw ExchangeService.Unreachable();
        public Item Move(FolderId destinationFolderId) => throw ExchangeService.Unreachable();
        public Item Copy(FolderId destinationFolderId) => throw ExchangeService.Unreachable();
        public Item Move(WellKnownFolderName destinationFolderName) => throw ExchangeService.Unreachable();
    }

    public class EmailMessage : Item
    {
        public EmailAddress From { get; set; }
        public EmailAddress Sender { get; set; }
        public List<EmailAddress> ToRecipients { get; } = new List<EmailAddress>();
        public List<EmailAddress> CcRecipients { get; } = new List<EmailAddress>();

        public static EmailMessage Bind(ExchangeService service, ItemId id) => throw ExchangeService.Unreachable();
    }
}
