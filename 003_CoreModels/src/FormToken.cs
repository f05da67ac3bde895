/*
 * Represents an access code issued for an eform, with created, expiry and used dates, a note, a
 * status and the ID of the document it is linked to.
 */
namespace Core.Models
{
    using System;
    using Core.Models.Enums;
    using Core.Models.Interfaces;
    using Core.Models.Shared;

    public class FormToken : IModelBase
    {
        public long FormTokenID { get; set; }

        public long EformID { get; set; }

        public DateTime CreatedDate { get; set; }

        /// <summary>
        /// ExpireDate and UsedDate default to the same fixed early date as CreatedDate. A new token
        /// therefore shows all three as equal, and these values cannot tell an unused token from a
        /// used one.
        /// </summary>
        public DateTime ExpireDate { get; set; }

        public DateTime UsedDate { get; set; }

        public string Code { get; set; }

        public string Note { get; set; }

        public AccessCodeStatus Status { get; set; }

        public long DocumentID { get; set; }

        public string CustomSort { get; set; }

        public ObjectSyncFlag SyncFlag { get; set; }

        public ViewerContextType ViewerContext { get; set; }

        public FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        /// <summary>
        /// A new token starts Active with an empty Code. Code is not generated here, so the caller
        /// must assign it.
        /// </summary>
        public FormToken()
        {
            this.FormTokenID = 0;
            this.EformID = 0;
            this.CreatedDate = new DateTime(1990, 1, 1);
            this.ExpireDate = new DateTime(1990, 1, 1);
            this.UsedDate = new DateTime(1990, 1, 1);
            this.Code = string.Empty;
            this.Note = string.Empty;
            this.Status = AccessCodeStatus.Active;
            this.DocumentID = 0;
        }
    }
}
