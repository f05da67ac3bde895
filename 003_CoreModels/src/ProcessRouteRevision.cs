using System;
using System.Linq;

namespace Core.Models
{
	/// <summary>
	/// One revision of a workflow route. It holds the major and minor version numbers, along with
	/// FullVersion as a separate string.
	/// </summary>
	public class ProcessRouteRevision : Interfaces.IModelBase
	{
		/// <summary>
		/// ID of the route revision.
		/// </summary>
		public long ProcessRouteRevisionID { get; set; }
		/// <summary>
		/// ID of the route.
		/// </summary>
		public long RouteID { get; set; }
		/// <summary>
		/// The route ID this revision was created from when published.
		/// </summary>
		public long PublishedRouteID { get; set; }
		/// <summary>
		/// ID of the user who created this revision.
		/// </summary>
		public long CreatedByUserID { get; set; }
		/// <summary>
		/// Username of the user who created the revision.
		/// </summary>
		public string CreatedByUserName { get; set; }
		/// <summary>
		/// Notes about this revision.
		/// </summary>
		public string Notes { get; set; }
		/// <summary>
		/// Date the record is created.
		/// </summary>
		public DateTime Created { get; set; }
		/// <summary>
		/// Specifies major version.
		/// </summary>
		public int Major { get; set; }
		/// <summary>
		/// Specifies minor version.
		/// </summary>
		public int Minor { get; set; }
		/// <summary>
		/// Specifies the full version (Major.Minor).
		/// </summary>
		public string FullVersion { get; set; }
		/// <summary>
		/// Specifies whether workflow is published or not.
		/// </summary>
		public bool Published { get; set; }
		/// <summary>
		/// Specifies the count of documents in process.
		/// </summary>
		public long DocumentsInProcess { get; set; }
		/// <summary>
		/// Specifies whether this revision is hidden from the Revision History Table.
		/// </summary>
		public bool Hidden { get; set; }
		/// <summary>
		/// Specifies the diagram for this revision.
		/// </summary>
		public string Diagram { get; set; }
		/// <summary>
		/// Specifies the route to which this revision belongs.
		/// </summary>
		public string DisplayName { get; set; }
		/// <summary>
		/// ID of the route.
		/// </summary>
		public long ParentRouteID { get; set; }
		/// <summary>
		/// Specifies the name of the parent route.
		/// </summary>
		public string ParentRouteName { get; set; }
		/// <summary>
		/// Specifies the type of the parent route.
		/// </summary>
		public Enums.RouteType ParentRouteType { get; set; }
		/// <summary>
		/// Specifies the custom sort value.
		/// </summary>
		public string CustomSort { get; set; }
		/// <summary>
		/// Specifies the sync of the session core.
		/// </summary>
		public Enums.ObjectSyncFlag SyncFlag { get; set; }
		/// <summary>
		/// Specifies the viewer context of the model.
		/// </summary>
		public Enums.ViewerContextType ViewerContext { get; set; }
		/// <summary>
		/// Specifies extended properties of the model.
		/// </summary>
		public Shared.FBCollection ExtendedProperties { get; set; }
		/// <summary>
		/// Specifies the total count of all records using this model that is expected to result from any query.
		/// </summary>
		public long TotalCount { get; set; }
		/// <summary>
		/// Specifies the type of the model.
		/// </summary>
		public int ObjectType { get; set; }

		/// <summary>
		/// FullVersion starts empty even though Major and Minor start at zero. Nothing here builds
		/// the string from those two numbers.
		/// </summary>
		public ProcessRouteRevision()
			: base()
		{
			ProcessRouteRevisionID = 0;
			RouteID = 0;
			PublishedRouteID = 0;
			CreatedByUserID = 0;
			CreatedByUserName = string.Empty;
			Notes = string.Empty;
			Created = new DateTime(1990, 1, 1);
			Major = 0;
			Minor = 0;
			// FullVersion is not derived from Major and Minor in this class. It must be set with
			// them, for example to "2.3" when Major is 2 and Minor is 3.
			FullVersion = string.Empty;
			Published = false;
			DocumentsInProcess = 0;
			Hidden = false;
			Diagram = string.Empty;
			DisplayName = string.Empty;
			ParentRouteID = 0;
			ParentRouteName = string.Empty;
			// Unknown is the type the parent route has until a parent route is assigned.
			ParentRouteType = Enums.RouteType.Unknown;
		}
	}
}
