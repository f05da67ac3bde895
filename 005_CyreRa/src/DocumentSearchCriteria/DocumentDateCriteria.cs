/*
 * Filters documents by a date range over one of several date columns chosen by FilterProperty.
 * Parameter names are fixed in the constructor, so BuildParameters and Where refer to the same
 * placeholders. BuildParameters validates the inputs and binds only the bounds that are set, and
 * Where emits a one- or two-sided inclusive comparison to match. Either bound may be open, but not
 * both.
 */
using System;
using System.Data;
using System.Text;

using Core.Models.Interfaces;

using Dapper;

using Models = Core.Models;

namespace CyreRa.DocumentSearchCriteria
{
    public class DocumentDateCriteria : Models.Interfaces.IDocumentSearchCriteria
    {
        public override bool IsDocumentLevel
        {
            get { return true; }
        }

        public DateTime? From { get; set; }

        public DateTime? To { get; set; }

        /// <summary>
        /// Built once from UniqueID, so the names stay identical across the separate calls to
        /// BuildParameters and Where.
        /// </summary>
        public string FromParamName { get; }
        public string ToParamName { get; }
        public DocumentDateFilterProperty? FilterProperty { get; set; }

        public DocumentDateCriteria(DateTime? documentDateChangedFrom, DateTime? documentDateChangedTo, DocumentDateFilterProperty? filterProperty)
        {
            From = documentDateChangedFrom;
            To = documentDateChangedTo;
            FilterProperty = filterProperty;

            FromParamName = "DocumentDateFrom_" + UniqueID;
            ToParamName = "DocumentDateTo_" + UniqueID;
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
            {
                throw new ArgumentNullException("dynamicParameters");
            }

            // At least one bound is required; with both null, Where would emit an empty string.
            if (!From.HasValue && !To.HasValue)
            {
                throw new ArgumentNullException("From and To cannot both be null.");
            }

            // The column to filter on comes only from FilterProperty, so it must be set before the
            // query is built.
            if (!FilterProperty.HasValue)
            {
                throw new ArgumentNullException("FilterProperty cannot be null.");
            }

            // Each bound is added only when present, matching the placeholders Where emits for the
            // same From/To combination.
            if (From != null)
            {
                dynamicParameters.Add(FromParamName, From, dbType: DbType.DateTime);
            }

            if (To != null)
            {
                dynamicParameters.Add(ToParamName, To, dbType: DbType.DateTime);
            }
        }

        public override string Where()
        {
            var prop = string.Empty;

            // Maps the enum to a column on the D alias. Filed maps to ModifiedDate, and LastViewed
            // maps to LastView.
            if (FilterProperty == DocumentDateFilterProperty.Batch)
            {
                prop = "BatchDate";
            }
            else if (FilterProperty == DocumentDateFilterProperty.Created)
            {
                prop = "CreatedDate";
            }
            else if (FilterProperty == DocumentDateFilterProperty.Document)
            {
                prop = "DocumentDate";
            }
            else if (FilterProperty == DocumentDateFilterProperty.EformComplete)
            {
                prop = "EformComplete";
            }
            else if (FilterProperty == DocumentDateFilterProperty.EformDue)
            {
                prop = "EformDue";
            }
            else if (FilterProperty == DocumentDateFilterProperty.Filed)
            {
                prop = "ModifiedDate";
            }
            else if (FilterProperty == DocumentDateFilterProperty.LastViewed)
            {
                prop = "LastView";
            }
            else if (FilterProperty == DocumentDateFilterProperty.Report)
            {
                prop = "Report";
            }

            // Both bounds are inclusive. Example: From set, To null and FilterProperty Created
            // give 'D.CreatedDate >= @DocumentDateFrom_' followed by the UniqueID suffix.
            // AppendLine adds a trailing newline to the clause.
            var sb = new StringBuilder();
            if (From == null && To != null)
            {
                sb.AppendLine("D." + prop + " <= @" + ToParamName);
            }
            else if (From != null && To == null)
            {
                sb.AppendLine("D." + prop + " >= @" + FromParamName);
            }
            else if (From != null && To != null)
            {
                // With both bounds present this becomes a closed range, equivalent to a BETWEEN
                // over the chosen column.
                sb.AppendLine("D." + prop + " >= @" + FromParamName + " AND D." + prop + " <= @" + ToParamName);
            }
            return sb.ToString();
        }

        public override string Join()
        {
            return string.Empty;
        }
    }
}
