/*
 * Settable criteria for pages: the document, page ID, number, status, extension, creator, created
 * date, width, height and binary size, plus range start and length, sort text and LoggedInUser.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class PageFilter : IFilterBase
    {
        public long DocumentID { get; set; }

        public long PageID { get; set; }

        public long Number { get; set; }

        public PageStatus Status { get; set; }

        public string Extension { get; set; }

        /// <summary>
        /// CreatedDate is a non-nullable DateTime, so leaving it unset gives default(DateTime), not
        /// null.
        /// </summary>
        public DateTime CreatedDate { get; set; }

        public long CreatedBy { get; set; }

        public int Width { get; set; }

        public int Height { get; set; }

        public long BinarySize { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
