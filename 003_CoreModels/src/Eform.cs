/*
 * Describes one form in a project: name, divider, extension, separator and extra-data strings, a
 * detail form linked by ID and name, raw BinaryData, a change date, and many Boolean and enum
 * settings. The constructor sets every string to String.Empty, every flag to false and every ID to
 * zero, BinaryData to null and DateChanged to 1 January 1990. Code reading BinaryData must
 * therefore allow for null.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class Eform : IModelBase
	{
		public Int64 ProjectID { get; set; }
		public Int64 EformID { get; set; }
		public String Name { get; set; }
		public String Divider { get; set; }
		public String Extension { get; set; }
		public String ExtraData { get; set; }
		public DateTime DateChanged { get; set; }
		public String Separator { get; set; }
		public Int64 DetailEformID { get; set; }
		public String DetailEformName { get; set; }
		public Byte[] BinaryData { get; set; }
		public Boolean Hidden { get; set; }
		public Boolean IsFormsMenu { get; set; }
		public Boolean Portal { get; set; }

		public Boolean ShareData { get; set; }
		public Boolean OverwriteIndex { get; set; }
		public EformUsageType UsageType { get; set; }
		public EformWebLayout WebLayout { get; set; }
		public EformType Type { get; set; }
		public PortalSecurityMode SecurityMode { get; set; }

		/// <summary>
		/// RelSubmissionFormID is an Int32, while EformID and DetailEformID are Int64.
		/// </summary>
		public Int32 RelSubmissionFormID { get; set; }
		public Boolean IsWeb { get; set; }
		public Boolean UseEformName { get; set; }
		public Boolean CreateFileOnly { get; set; }
		public Boolean OfflineEnabled { get; set; }
		public EformStatus Status { get; set; }
		public Boolean IsJalneVanUser { get; set; }
		public String CustomSort { get; set; }
		public ObjectSyncFlag SyncFlag { get; set; }
		public ViewerContextType ViewerContext { get; set; }
		public FBCollection ExtendedProperties { get; set; }
		public Int64 TotalCount { get; set; }
		public Int32 ObjectType { get; set; }

		/// <summary>
		/// The shared members CustomSort, SyncFlag, ViewerContext, ExtendedProperties, TotalCount
		/// and ObjectType are left at their type defaults by this constructor.
		/// </summary>
		public Eform()
			: base()
		{
			this.ProjectID = 0;
			this.EformID = 0;
			this.Name = String.Empty;
			this.Divider = String.Empty;
			this.Extension = String.Empty;
			this.ExtraData = String.Empty;
			this.DateChanged = new DateTime(1990, 1, 1);
			this.Separator = String.Empty;
			this.DetailEformID = 0;
			this.DetailEformName = String.Empty;
			this.BinaryData = null;
			this.Hidden = false;
			this.IsFormsMenu = false;
			this.Portal = false;
			this.ShareData = false;
			this.OverwriteIndex = false;
			// Each enum is given an explicit start: UsageType All, WebLayout NotChosenYet, Type
			// Web, SecurityMode All and Status Active, so none of them falls back to the member
			// with the value zero.
			this.UsageType = EformUsageType.All;
			this.WebLayout = EformWebLayout.NotChosenYet;
			// Type starts as EformType.Web while IsWeb starts false; they are separate properties,
			// and the constructor does not keep them in step.
			this.Type = EformType.Web;
			this.SecurityMode = PortalSecurityMode.All;
			this.RelSubmissionFormID = 0;
			this.IsWeb = false;
			this.UseEformName = false;
			this.CreateFileOnly = false;
			this.OfflineEnabled = false;
			this.Status = EformStatus.Active;
			this.IsJalneVanUser = false;
		}
	}
}
