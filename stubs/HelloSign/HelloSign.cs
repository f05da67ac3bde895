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
        private readonly string _apiKey;

        public Client(string apiKey) { _apiKey = apiKey; }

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

        public string SignatureRequestId { get; set; }
        public string Subject { get; set; }
        public string Message { get; set; }
        public bool AllowDecline { get; set; }
        public bool UseTextTags { get; set; }
        public bool HideTextTags { get; set; }
        public bool TestMode { get; set; }
        public List<Signature> Signatures { get; set; } = new List<Signature>();
        public List<Signer> Signers { get; } = new List<Signer>();
        public List<FileInfo> Files { get; } = new List<FileInfo>();

        public void AddSigner(string emailAddress, string name, int order) =>
            Signers.Add(new Signer { EmailAddress = emailAddress, Name = name, Order = order });

        public void AddFile(byte[] data, string fileName, string contentType) =>
            Files.Add(new FileInfo { Data = data, FileName = fileName, ContentType = contentType });

        public class Signer
        {
            public string EmailAddress { get; set; }
            public string Name { get; set; }
            public string Role { get; set; }
            public int Order { get; set; }
        }

        public class FileInfo
        {
            public byte[] Data { get; set; }
            public string FileName { get; set; }
            public string ContentType { get; set; }
        }
    }

    public class TemplateSignatureRequest
    {
        public List<string> TemplateIds { get; } = new List<string>();
        public string Subject { get; set; }
        public string Message { get; set; }
        public bool AllowDecline { get; set; }
        public bool TestMode { get; set; }
        public List<SignatureRequest.Signer> Signers { get; } = new List<SignatureRequest.Signer>();
        public List<CustomField> CustomFields { get; } = new List<CustomField>();

        public void AddTemplate(string templateId) => TemplateIds.Add(templateId);

        public void AddSigner(string role, string emailAddress, string name) =>
            Signers.Add(new SignatureRequest.Signer { Role = role, EmailAddress = emailAddress, Name = name });
    }

    public class Signature
    {
        public string SignatureId { get; set; }
        public string SignerEmailAddress { get; set; }
        public string StatusCode { get; set; }
        public string DeclineReason { get; set; }
    }

    public class Template
    {
        public string TemplateId { get; set; }
        public string Title { get; set; }
        public List<SignerRole> SignerRoles { get; set; } = new List<SignerRole>();
        public List<CustomField> CustomFields { get; set; } = new List<CustomField>();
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
