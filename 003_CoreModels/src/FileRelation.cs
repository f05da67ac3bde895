/*
 * Configures a relationship between a main project and a related project. It holds the paired
 * field IDs used for matching and totals, line quantity, amount and total fields, and
 * general-ledger, lookup and update project settings. It also carries rights, audit data and the
 * groups the relationship applies to. The constructor sets every property to a zero, empty or
 * Unknown default.
 */
namespace Core.Models
{
    using System;
    using System.Collections.Generic;
    using Core.Models.Enums;
    using Core.Models.Interfaces;
    using Core.Models.Shared;

    public class FileRelation : IModelBase
    {
        public long FileRelationID { get; set; }

        /// <summary>
        /// The enum types are qualified with Enums because, inside this class, the bare name
        /// FileRelation would resolve to the class itself rather than the enum namespace.
        /// </summary>
        public Enums.FileRelation.Status Status { get; set; }

        public long ProjectID { get; set; }

        public long RelatedProjectID { get; set; }

        public bool IsDeleteRelatedFiles { get; set; }

        public Enums.FileRelation.ImportMode ImportMode { get; set; }

        /// <summary>
        /// This property and the ones through LineTotalField hold field IDs as longs. A value of 0
        /// is the constructor's default for "none chosen".
        /// </summary>
        public long MainProjectField { get; set; }

        public long RelatedProjectField { get; set; }

        public long MainTotalField { get; set; }

        public long RelatedTotalField { get; set; }

        public long MainRelatedTotalField { get; set; }

        public long LineQuantityField { get; set; }

        public long LineAmountField { get; set; }

        public long LineTotalField { get; set; }

        public bool IsAdvanceMode { get; set; }

        public bool OpenFileViewer { get; set; }

        public long GLProjectID { get; set; }

        public long GLKeyField { get; set; }

        public long GLKeyVisualField { get; set; }

        public long LookupProjectID { get; set; }
         
        /// <summary>
        /// LookupFields and UpdateFields hold several fields in one string, unlike the single long
        /// IDs above. The code that parses them decides their format.
        /// </summary>
        public string LookupFields { get; set; }

        public long UpdateProjectID { get; set; }

        public string UpdateFields { get; set; }

        public Enums.FileRelation.Rights Rights { get; set; }

        public string ExtraData { get; set; }

        public string ProjectName { get; set; }

        public string RelatedProjectName { get; set; }

        public string FileRelationshipName { get; set; }

        public DateTime DateCreated { get; set; }

        public long UserCreated { get; set; }

        public DateTime LastModifiedDate { get; set; }

        public long LastModifiedUser { get; set; }

        public string CustomSort { get; set; }

        public ObjectSyncFlag SyncFlag { get; set; }

        public ViewerContextType ViewerContext { get; set; }

        public FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        /// <summary>
        /// Groups starts as an empty list, so callers can add to it without a null check.
        /// </summary>
        public List<Group> Groups { get; set; }

        /// <summary>
        /// Every enum starts at its Unknown member rather than its zero value. Every string starts
        /// empty and every ID at 0.
        /// </summary>
        public FileRelation()
        {
            this.FileRelationID = 0;

            this.Status = Enums.FileRelation.Status.Unknown;
            this.ProjectID = 0;
            this.RelatedProjectID = 0;
            this.IsDeleteRelatedFiles = false;

            this.ImportMode = Enums.FileRelation.ImportMode.Unknown;
            this.MainProjectField = 0;
            this.RelatedProjectField = 0;
            this.MainTotalField = 0;
            this.RelatedTotalField = 0;
            this.MainRelatedTotalField = 0;
            this.LineQuantityField = 0;
            this.LineAmountField = 0;
            this.LineTotalField = 0;
            this.IsAdvanceMode = false;
            this.OpenFileViewer = false;

            this.GLProjectID = 0;
            this.GLKeyField = 0;
            this.GLKeyVisualField = 0;

            this.LookupProjectID = 0;
            this.LookupFields = string.Empty;

            this.UpdateProjectID = 0;
            this.UpdateFields = string.Empty;

            this.Rights = Enums.FileRelation.Rights.Unknown;
            this.ExtraData = string.Empty;

            this.ProjectName = string.Empty;
            this.RelatedProjectName = string.Empty;
            this.FileRelationshipName = string.Empty;

            // Both audit dates start at the fixed early date, not DateTime.MinValue.
            this.DateCreated = new DateTime(1990, 1, 1);
            this.UserCreated = 0;
            this.LastModifiedDate = new DateTime(1990, 1, 1);
            this.LastModifiedUser = 0;

            this.Groups = new List<Group>();
        }
    }
}
