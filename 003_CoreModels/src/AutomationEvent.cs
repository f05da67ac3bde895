/*
 * Describes one automation event for a routed item at a route step. It records the server group
 * and server it is tied to, its priority, expiry, start and end times, status and results, and the
 * published route and parent route it comes from. ParentAutomationEventID lets one event point at
 * another.
 */
using System;

namespace Core.Models {

    public class AutomationEvent :Interfaces.IModelBase {

        public long AutomationEventID { get; set; }

        public long RoutedItemID { get; set; }

        public long RouteStepID { get; set; }

        public long ServerGroupID { get; set; }

        public long ServerID { get; set; }

        public string OtherInfo { get; set; }

        /// <summary>
        /// Priority is a plain int, and no range is enforced here.
        /// </summary>
        public int Priority { get; set; }

        public DateTime ExpireDate { get; set; }

        public DateTime StartTime { get; set; }

        public DateTime EndTime { get; set; }

        /// <summary>
        /// Starts as AutomationEventStatus.Unknown until set.
        /// </summary>
        public Enums.AutomationEventStatus Status { get; set; }

        public long ParentAutomationEventID { get; set; }

        public string Results { get; set; }

        public string Description { get; set; }

        public long PublishedRouteID { get; set; }

        public string PublishedRouteName { get; set; }

        /// <summary>
        /// The published version is kept as two ints, major and minor, both 0 on a new event.
        /// </summary>
        public int PublishedMajorVersion { get; set; }

        public int PublishedMinorVersion { get; set; }

        public string ParentRouteName { get; set; }

        public long ParentRouteID { get; set; }

        public int ParentRouteType { get; set; }

        public string CustomSort { get; set; }

        public Enums.ObjectSyncFlag SyncFlag { get; set; }

        public Enums.ViewerContextType ViewerContext { get; set; }

        public Shared.FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        /// <summary>
        /// Every ID and string set here starts at 0 or empty. The three dates get a fixed early
        /// date rather than DateTime.MinValue, so a check for default(DateTime) will not match a
        /// fresh event.
        /// </summary>
        public AutomationEvent() {
            AutomationEventID = 0;
            RoutedItemID = 0;
            RouteStepID = 0;
            ServerGroupID = 0;
            ServerID = 0;
            OtherInfo = string.Empty;
            Priority = 0;
            ExpireDate = new DateTime(1990, 1, 1);
            StartTime = new DateTime(1990, 1, 1);
            EndTime = new DateTime(1990, 1, 1);
            Status = Enums.AutomationEventStatus.Unknown;
            ParentAutomationEventID = 0;
            Results = string.Empty;
            Description = string.Empty;
            PublishedRouteID = 0;
            PublishedRouteName = string.Empty;
            PublishedMajorVersion = 0;
            PublishedMinorVersion = 0;
            ParentRouteName = string.Empty;
            ParentRouteID = 0;
            ParentRouteType = 0;
        }

    }
}
