/*
 * Carries lookup values for automation events: event, routed item, route step, server group and
 * server IDs, status, parent event and route, and action text. Expire, start and end times each
 * come as a From and To pair, alongside range, sort and user.
 */
using System;
using Core.Models.Interfaces;
using Core.Models.Enums;

namespace Core.Models.Filters
{
    public class AutomationEventFilter : IFilterBase
    {
        public long AutomationEventID { get; set; }

        public long RoutedItemID { get; set; }

        public long RouteStepID { get; set; }

        public long ServerGroupID { get; set; }

        public long ServerID { get; set; }

        /// <summary>
        /// These DateTime pairs are not nullable, so when unset both ends hold DateTime.MinValue.
        /// </summary>
        public DateTime ExpireDate_From { get; set; }

        public DateTime ExpireDate_To { get; set; }

        public DateTime StartTime_From { get; set; }

        public DateTime StartTime_To { get; set; }

        public DateTime EndTime_From { get; set; }

        public DateTime EndTime_To { get; set; }

        public AutomationEventStatus Status { get; set; }

        public long ParentAutomationEventID { get; set; }
        public long ParentRouteID { get; set; }
        public string Action { get; set; }
        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }
        public int LoggedInUser { get; set; }
    }
}
