/*
 * Describes one divider in a project by ProjectID, with several name strings, master sheet header,
 * footer and entry texts, a sort position, Required and IsDefault flags, and an access level. The
 * constructor empties every string, clears every flag and zeroes the numbers.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class Divider : IModelBase
	{
		public Int64 ProjectID { get; set; }
		public Int64 DividerID { get; set; }
		public String Separator { get; set; }
		public String Name { get; set; }
		public String AliasName { get; set; }
		public String NormalizedName { get; set; }
		public Boolean MasterSheet { get; set; }
		public String MasterSheetHeader { get; set; }
		public String MasterSheetFooter { get; set; }
		public String MasterSheetEntry { get; set; }
		public Int64 SortOrder { get; set; }
		public Boolean Required { get; set; }
		public Boolean IsDefault { get; set; }
		public String OriginalName { get; set; }
		/// <summary>
		/// Access is set explicitly to AccessRights.NoAccess in the constructor, so a new divider
		/// does not take whichever enum member has the value zero.
		/// </summary>
		public AccessRights Access { get; set; }
		public String CustomSort { get; set; }
		public ObjectSyncFlag SyncFlag { get; set; }
		public ViewerContextType ViewerContext { get; set; }
		public FBCollection ExtendedProperties { get; set; }
		public Int64 TotalCount { get; set; }
		public Int32 ObjectType { get; set; }

		/// <summary>
		/// Shared members such as ExtendedProperties, SyncFlag and TotalCount are not set here and
		/// keep their type defaults, so ExtendedProperties is null on a new divider.
		/// </summary>
		public Divider()
			: base()
		{
			this.ProjectID = 0;
			this.DividerID = 0;
			this.Separator = String.Empty;
			this.Name = String.Empty;
			this.AliasName = String.Empty;
			this.NormalizedName = String.Empty;
			this.MasterSheet = false;
			this.MasterSheetHeader = String.Empty;
			this.MasterSheetFooter = String.Empty;
			this.MasterSheetEntry = String.Empty;
			this.SortOrder = 0;
			this.Required = false;
			this.IsDefault = false;
			this.OriginalName = String.Empty;
			this.Access = AccessRights.NoAccess;
		}
	}
}
