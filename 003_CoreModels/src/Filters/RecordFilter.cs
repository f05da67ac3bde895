/*
 * Settable criteria for records: a record ID, a status enum value, or untyped ArrayLists of
 * document, project, policy, file and status IDs, plus range start and length, sort text and
 * LoggedInUser.
 */
using System.Collections;
using Core.Models.Enums;
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class RecordFilter : IFilterBase
    {
        /// <summary>
        /// Each ArrayList stays null until it is assigned, and it accepts elements of any type,
        /// since they are stored as object.
        /// </summary>
        public ArrayList MultiDocumentID { get; set; }

        public ArrayList MultiProjectID { get; set; }

        public ArrayList MultiPolicyID { get; set; }

        public ArrayList MultiFileID { get; set; }

        public long RecordID { get; set; }

        public ArrayList MultiStatusID { get; set; }

        public RecordStatus Status { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
