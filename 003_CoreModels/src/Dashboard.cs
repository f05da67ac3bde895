/*
 * Describes one dashboard: its ID, name, owning UserID, a global flag, a sort position, four
 * widget ID strings named by row and column, and a set of Boolean switches for filters. The
 * constructor zeroes the numbers, empties the name and every widget ID, and sets every filter
 * switch false, so a new dashboard has no filter enabled.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class Dashboard : IModelBase
	{

		public Int64 DashboardID { get; set; }
		public string Name { get; set; }
		/// <summary>
		/// UserID is an Int32, unlike the Int64 DashboardID, so it holds at most 2,147,483,647.
		/// </summary>
		public Int32 UserID { get; set; }
		public Boolean IsGlobal { get; set; }
		public Int32 SortOrder { get; set; }
		/// <summary>
		/// The four cell properties are named Cell_row_column with rows and columns 1 and 2; for
		/// example, row 1, column 2 is Cell_1_2.
		/// </summary>
		public String Cell_1_1_WidgetID { get; set; }
		public String Cell_1_2_WidgetID { get; set; }
		public String Cell_2_1_WidgetID { get; set; }
		public String Cell_2_2_WidgetID { get; set; }
		public Boolean Filter306090 { get; set; }
		public Boolean FilterProjectID { get; set; }
		public Boolean FilterProcessID { get; set; }
		public Boolean FilterFieldNumber { get; set; }
		public Boolean FilterNumericFieldValue { get; set; }
		public Boolean FilterFileIDForProcessID { get; set; }
		public Boolean FilterTimePeriod { get; set; }
		public Boolean FilterUserIDForProcessID { get; set; }
		public Boolean FilterStepIDForProcessID { get; set; }
		public Boolean FilterServerGroup { get; set; }
		public Boolean FilterServer { get; set; }
		public String CustomSort { get; set; }
		public ObjectSyncFlag SyncFlag { get; set; }
		public ViewerContextType ViewerContext { get; set; }
		public FBCollection ExtendedProperties { get; set; }
		public Int64 TotalCount { get; set; }
		public Int32 ObjectType { get; set; }
	

		/// <summary>
		/// The shared members CustomSort, SyncFlag, ViewerContext, ExtendedProperties, TotalCount
		/// and ObjectType keep their type defaults, so ExtendedProperties stays null until it is
		/// assigned.
		/// </summary>
		public Dashboard()
			: base()
		{
			this.DashboardID = 0;
			this.Name = String.Empty;
			this.UserID = 0;
			this.IsGlobal = false;
			this.SortOrder = 0;
			this.Cell_1_1_WidgetID = String.Empty;
			this.Cell_1_2_WidgetID = String.Empty;
			this.Cell_2_1_WidgetID = String.Empty;
			this.Cell_2_2_WidgetID = String.Empty;
			this.Filter306090 = false;
			this.FilterProjectID = false;
			this.FilterProcessID = false;
			this.FilterFieldNumber = false;
			this.FilterNumericFieldValue = false;
			this.FilterFileIDForProcessID = false;
			this.FilterTimePeriod = false;
			this.FilterUserIDForProcessID = false;
			this.FilterStepIDForProcessID = false;
			this.FilterServerGroup = false;
			this.FilterServer = false;
		}
	}
}
