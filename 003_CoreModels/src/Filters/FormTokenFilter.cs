/*
 * Settable criteria for form tokens: the token ID, eform, document, code, note, an access code
 * status, and created, expiry and used dates, plus range start and length, sort text and
 * LoggedInUser.
 */
using Core.Models.Enums;
using Core.Models.Interfaces;
using System;

namespace Core.Models.Filters
{
    public class FormTokenFilter : IFilterBase
    {
        public long FormTokenID { get; set; }

        public long EformID { get; set; }

        /// <summary>
        /// None of the three DateTime fields is nullable, so a date that is never set holds
        /// default(DateTime) rather than null.
        /// </summary>
        public DateTime CreatedDate { get; set; }

        public DateTime ExpireDate { get; set; }

        public DateTime UsedDate { get; set; }

        public string Code { get; set; }

        public string Note { get; set; }

        public AccessCodeStatus Status { get; set; }

        public long DocumentID { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
