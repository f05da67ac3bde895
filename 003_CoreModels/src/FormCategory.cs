/*
 * Describes a category of forms for a portal type. It holds name, description, project, dates and
 * display order, and owns a list of the Eform objects in the category.
 */
namespace Core.Models
{
    using System;
    using System.Collections.Generic;
    using Core.Models.Enums;
    using Core.Models.Interfaces;
    using Core.Models.Shared;

    public class FormCategory : IModelBase
    {
        public long FormCategoryID { get; set; }

        public PortalType PortalType { get; set; }

        public string Name { get; set; }

        public string Description { get; set; }

        public bool InMaster { get; set; }

        public long ProjectID { get; set; }

        public string ProjectName { get; set; }

        public DateTime CreatedDate { get; set; }

        public DateTime ModifiedDate { get; set; }

        /// <summary>
        /// Display order starts at 0, so new categories share one position until a value is
        /// assigned.
        /// </summary>
        public int DisplayOrder { get; set; }

        public string CustomSort { get; set; }

        public ObjectSyncFlag SyncFlag { get; set; }

        public ViewerContextType ViewerContext { get; set; }

        public FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        /// <summary>
        /// Eforms starts as an empty list. The constructor does not set the shared CustomSort or
        /// ExtendedProperties, which stay null.
        /// </summary>
        public List<Eform> Eforms { get; set; }

        /// <summary>
        /// PortalType starts at Unknown, strings start empty and both dates start at the fixed
        /// early date.
        /// </summary>
        public FormCategory()
        {
            this.FormCategoryID = 0;
            this.PortalType = PortalType.Unknown;
            this.Name = string.Empty;
            this.Description = string.Empty;
            this.InMaster = false;
            this.ProjectID = 0;
            this.ProjectName = string.Empty;
            this.CreatedDate = new DateTime(1990, 1, 1);
            this.ModifiedDate = new DateTime(1990, 1, 1);
            this.DisplayOrder = 0;
            this.Eforms = new List<Eform>();
        }
    }
}
