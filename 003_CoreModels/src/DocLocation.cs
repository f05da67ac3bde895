/*
 * Holds one document location for a project, with the primary and alternate location strings
 * DocLoc and DocLocAlt and a FirstDocID. The constructor zeroes all three IDs and empties both
 * strings, so neither string is null on a new instance.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class DocLocation : IModelBase
	{
		public Int64 DocLocationID { get; set; }
		public String DocLoc { get; set; }
		public String DocLocAlt { get; set; }
		public Int64 FirstDocID { get; set; }
		public Int64 ProjectID { get; set; }
		public String CustomSort { get; set; }
		public ObjectSyncFlag SyncFlag { get; set; }
		public ViewerContextType ViewerContext { get; set; }
		public FBCollection ExtendedProperties { get; set; }
		public Int64 TotalCount { get; set; }
		public Int32 ObjectType { get; set; }

		public DocLocation()
			: base()
		{
			this.DocLocationID = 0;
			this.DocLoc = String.Empty;
			this.DocLocAlt = String.Empty;
			this.FirstDocID = 0;
			this.ProjectID = 0;
		}
	}
}
