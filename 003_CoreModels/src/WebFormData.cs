/*
 * Carries the settings for showing a web form: site URL, layout, viewing mode, date format, and
 * flags for the form's content and display options. It also holds form, document and project IDs,
 * project links, and the signed-in user's name, ID and GUID. It has no constructor, so its strings
 * and ProjectLinkList start null, its flags false and its IDs zero.
 */
using Core.Models.Enums;
using System.Collections.Generic;

namespace Core.Models
{
    public class WebFormData
    {
        public string SiteURL { get; set; }
        public EformWebLayout Layout { get; set; }
        public bool PageBreaks { get; set; }
        public bool FormContainsPageBreaks { get; set; }
        public bool FormContainsBreaks { get; set; }
        public bool FormContainsSigpad { get; set; }
        public bool FormContainsCalculation { get; set; }
        public WebFormViewingMode ViewingMode { get; set; }
        public string DateFormat { get; set; }
        public bool Print { get; set; }
        public long DocumentID { get; set; }
        public EformUsageType UsageType { get; set; }
        public bool Preview { get; set; }
        public bool FormsPortal { get; set; }
        public bool FormsMenu { get; set; }
        public string AccessCode { get; set; }
        public long EformID { get; set; }
        public bool PDFPreview { get; set; }
        public long ProjectID { get; set; }
        public List<ProjectLinkData> ProjectLinkList { get; set; }
        public bool IsConvertToPDF { get; set; }
        public string LoggedInUserName { get; set; }
        public long LoggedInUserID { get; set; }
        public string FBGuid { get; set; }
    }
}
