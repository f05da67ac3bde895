/*
 * Settable criteria for record notifications: notification, policy, project and document IDs and a
 * destruction date, plus range start and length, sort text and LoggedInUser.
 */
using System;
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class RecordNotificationFilter : IFilterBase
    {
        public long RecordNotificationID { get; set; } = 0;
        public long PolicyID { get; set; } = 0;
        public long ProjectID { get; set; } = 0;
        /// <summary>
        /// Unlike the IDs, which are explicitly set to 0, DestructionDate has no initializer and
        /// starts at default(DateTime).
        /// </summary>
        public DateTime DestructionDate { get; set; }
        public long DocumentID { get; set; } = 0;

        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }
        public int LoggedInUser { get; set; }
    }
}
