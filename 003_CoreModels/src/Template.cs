/*
 * Describes a project template with its status, a file extension, and creation and last-change
 * audit data held both as user IDs and as user names. It also carries a zonal OCR map, both as an
 * object and as XML text. The constructor creates an empty ZonalOCRTemplate, so TemplateMap is
 * never null on a new instance, while that object's own lists and references stay null.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    public class Template : IModelBase
    {
        public long TemplateID { get; set; }
        public string TemplateName { get; set; }
        public TemplateStatus Status { get; set; }
        public long ProjectID { get; set; }
        public ZonalOCRTemplate TemplateMap { get; set; }
        public string Extension { get; set; }
        /// <summary>
        /// Set independently of TemplateMap, and nothing in this class keeps the XML text and the
        /// object in step, so a caller changing one must update the other itself.
        /// </summary>
        public string TemplateMapXML { get; set; }
        public DateTime DateCreated { get; set; }
        public long UserCreated { get; set; }
        public string UserNameCreated { get; set; }
        public DateTime LastModifiedDate { get; set; }
        public long LastModifiedUser { get; set; }
        public string UserNameLastModified { get; set; }
        public bool IsDocumentType { get; set; }
        /// <summary>
        /// Both flags start false, and this IsDocumentType is a separate value from the
        /// IsDocumentType on the ZonalOCRTemplate held in TemplateMap.
        /// </summary>
        public bool IsNewTemplate { get; set; }

        public string CustomSort { get; set; }
        public ObjectSyncFlag SyncFlag { get; set; }
        public ViewerContextType ViewerContext { get; set; }
        public FBCollection ExtendedProperties { get; set; }
        public long TotalCount { get; set; }
        
        public int ObjectType { get; set; }

        public Template()
        {
            TemplateID = 0;
            TemplateName = string.Empty;
            Status = TemplateStatus.Unknown;
            ProjectID = 0;
            TemplateMap = new ZonalOCRTemplate();
            Extension = string.Empty;
            TemplateMapXML = string.Empty;
            DateCreated = new DateTime(1990, 01, 01);
            UserCreated = 0;
            UserNameCreated = string.Empty;
            LastModifiedDate = new DateTime(1990, 01, 01);
            LastModifiedUser = 0;
            UserNameLastModified = string.Empty;
            IsDocumentType = false;
            IsNewTemplate = false;
        }
    }
}
