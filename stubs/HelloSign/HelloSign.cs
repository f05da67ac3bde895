// Stand-in for the HelloSign API client (the e-signature service). No signature service can be reached
// from these machines: requests are built as the service expects them, and every call that would reach
// the service fails as an unreachable service does (WebException).
using System;
using System.Collections.Generic;
using System.Net;

namespace HelloSign
{
    public class Client
    {
        /// <summary>
        /// The key is discarded in this stub, whereas the HelloSign client keeps it to authenticate
        /// each request.
        /// </summary>
        public Client(string apiKey) { }

        private static WebException Unreachable() =>
            new WebException("The HelloSign signature service cannot be reached from this machine.", WebExceptionStatus.ConnectFailure);

        public SignatureRequest GetSignatureRequest(string signatureRequestId) => throw Unreachable();
        public byte[] DownloadSignatureRequestFiles(string signatureRequestId, SignatureRequest.FileType type) => throw Unreachable();
        public SignatureRequest SendSignatureRequest(SignatureRequest request) => throw Unreachable();
        public SignatureRequest SendSignatureRequest(TemplateSignatureRequest request) => throw Unreachable();
        public Template GetTemplate(string templateId) => throw Unreachable();
        public List<Template> ListTemplates() => throw Unreachable();
    }

    public class SignatureRequest
    {
        public enum FileType { PDF = 0, ZIP = 1 }

        /// <summary>
        /// Nothing sets this value in this stub, so it stays null. In the HelloSign client it is
        /// filled from the service's response.
        /// </summary>
        public string SignatureRequestId { get; }
        public string Subject { get; set; }
        public string Message { get; set; }
        public bool AllowDecline { get; set; }
        public bool UseTextTags { get; set; }
        public bool HideTextTags { get; set; }
        public bool TestMode { get; set; }
        public List<Signature> Signatures { get; } = new List<Signature>();
        private readonly List<Signer> _signers = new List<Signer>();
        private readonly List<FileInfo> _files = new List<FileInfo>();

        public void AddSigner(string emailAddress, string name, int order) =>
            _signers.Add(new Signer { EmailAddress = emailAddress, Name = name, Order = order });

        public void AddFile(byte[] data, string fileName, string contentType) =>
            _files.Add(new FileInfo { Data = data, FileName = fileName, ContentType = contentType });

        internal class Signer
        {
            internal string EmailAddress;
            internal string Name;
            internal string Role;
            internal int Order;
        }

        private class FileInfo
        {
            internal byte[] Data;
            internal string FileName;
            internal string ContentType;
        }
    }

    public class TemplateSignatureRequest
    {
        private readonly List<string> _templateIds = new List<string>();
        private readonly List<SignatureRequest.Signer> _signers = new List<SignatureRequest.Signer>();
        public string Subject { get; set; }
        public string Message { get; set; }
        public bool AllowDecline { get; set; }
        public bool TestMode { get; set; }
        public List<CustomField> CustomFields { get; } = new List<CustomField>();

        public void AddTemplate(string templateId) => _templateIds.Add(templateId);

        public void AddSigner(string role, string emailAddress, string name) =>
            _signers.Add(new SignatureRequest.Signer { Role = role, EmailAddress = emailAddress, Name = name });
    }

    public class Signature
    {
        /// <summary>
        /// This value stays null in this stub, whereas the HelloSign client fills it from the
        /// service's response.
        /// </summary>
        public string StatusCode { get; }
        public string DeclineReason { get; }
    }

    public class Template
    {
        public string TemplateId { get; }
        public string Title { get; }
        public List<SignerRole> SignerRoles { get; } = new List<SignerRole>();
        public List<CustomField> CustomFields { get; } = new List<CustomField>();
    }

    public class SignerRole
    {
        public string Name { get; set; }
        public int Order { get; set; }
    }

    public class CustomField
    {
        public string Name { get; set; }
        public string Value { get; set; }
    }
}
