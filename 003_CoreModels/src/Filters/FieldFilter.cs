/*
 * Settable criteria for fields, matched by project, field ID, user, name or a list of int IDs,
 * with an optional list of search criteria objects, plus range start and length, sort text and
 * LoggedInUser.
 */
using System.Collections.Generic;
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class FieldFilter : IFilterBase
    {
        public FieldFilter()
        {
            // The constructor runs before any object initializer, so a bare new FieldFilter() has
            // Status 1, while new FieldFilter { Status = 0 } ends up with 0.
            Status = 1;
        }

        public long ProjectID { get; set; }

        public long FieldID { get; set; }

        public long UserID { get; set; }

        public string Name { get; set; }

        public List<int> MultiIDs { get; set; }

        public int Status { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }

        public List<IFieldSearchCriteria> FieldSearchCriterias { get; set; }
    }
}
