/*
 * Settable criteria for file relations: a project ID, the relation's own ID, and a list of related
 * project IDs that stays null until assigned, plus range start and length, sort text and
 * LoggedInUser.
 */
using Core.Models.Interfaces;
using System;
using System.Collections.Generic;

namespace Core.Models.Filters
{
    public class FileRelationFilter : IFilterBase
    {
        public long ProjectId { get; set; }

        public List<Int64> RelatedProjectIDs { get; set; }

        public long FileRelationID { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
