/*
 * Carries lookup values for anonymous reset-password tokens: token ID, token text, expiry time,
 * used flag and owning visit, plus range, sort and user.
 */
using Core.Models.Interfaces;
using System;

namespace Core.Models.Filters
{
    /// <summary>
    /// Summary description for AnonResetPasswordTokenFilter.
    /// </summary>
    public class AnonResetPasswordTokenFilter : IFilterBase
    {
        public long AnonResetPasswordTokenID { get; set; }

        public string Token { get; set; }

        /// <summary>
        /// Left unset, this holds DateTime.MinValue, and Used below holds false, since neither is
        /// nullable.
        /// </summary>
        public DateTime TokenExpires { get; set; }

        public bool Used { get; set; }
        public string AnonVisitID { get; set; }

        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
