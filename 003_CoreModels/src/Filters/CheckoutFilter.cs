/*
 * Carries lookup values for checkouts by file, project, checkout ID, user or checkout state, with
 * a checked-out date window, range, sort and user.
 */
using Core.Models.Enums;
using Core.Models.Interfaces;
using System;

namespace Core.Models.Filters
{
    public class CheckoutFilter : IFilterBase
    {
        public long FileID { get; set; }

        public long ProjectID { get; set; }

        public long CheckoutID { get; set; }

        public long UserID { get; set; }

        public CheckoutState CheckoutState { get; set; }

        /// <summary>
        /// CheckedOutFrom and CheckedOutTo bound one window; left unset, both hold
        /// DateTime.MinValue.
        /// </summary>
        public DateTime CheckedOutFrom { get; set; }

        public DateTime CheckedOutTo { get; set; }

        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }

        public int LoggedInUser { get; set; }

    }
}
