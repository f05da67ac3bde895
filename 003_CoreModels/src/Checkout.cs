/*
 * Holds one checkout record as plain settable properties, tied to a file by FileID and to users by
 * LoggedInUserID, UserID and CheckInUserID. The constructor gives the IDs zero, the strings it
 * sets String.Empty and both CheckedOut and CheckedIn 1 January 1990, so none of those strings is
 * null on a new instance.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class Checkout : IModelBase
	{
		public Int64 FileID { get; set; }
		public Int64 CheckoutID { get; set; }

		public Int64 LoggedInUserID { get; set; }
		public Int64 UserID { get; set; }

		// Properties.
		public String UserName { get; set; }
		public String UserDisplayName { get; set; }
		public DateTime CheckedOut { get; set; }
		public DateTime CheckedIn { get; set; }
		public String Field { get; set; }
		public String Container { get; set; }
		public String Reason { get; set; }
		public Int64 CheckInUserID { get; set; }
		public String CheckInIP { get; set; }
		public String CustomSort { get; set; }
		public ObjectSyncFlag SyncFlag { get; set; }
		public ViewerContextType ViewerContext { get; set; }
		public FBCollection ExtendedProperties { get; set; }
		public Int64 TotalCount { get; set; }
		public Int32 ObjectType { get; set; }

		/// <summary>
		/// CustomSort, SyncFlag, ViewerContext, ExtendedProperties, TotalCount and ObjectType are
		/// not set here, so they keep their type defaults: null for the string and the collection,
		/// zero for the numbers and enums.
		/// </summary>
		public Checkout()
			: base()
		{
			this.FileID = 0;
			this.CheckoutID = 0;
			this.LoggedInUserID = 0;
			this.UserID = 0;
			this.UserName = String.Empty;
			this.UserDisplayName = String.Empty;
			this.CheckedOut = new DateTime(1990, 1, 1);
			this.CheckedIn = new DateTime(1990, 1, 1);
			this.Field = String.Empty;
			this.Container = String.Empty;
			this.Reason = String.Empty;
			this.CheckInUserID = 0;
			this.CheckInIP = String.Empty;
		}
    }
}
