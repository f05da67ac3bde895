/*
 * Limits files by one of four file date columns within an optional range. Because it is file
 * level, Where returns a bare predicate on alias F, not a subquery. The enclosing query must
 * therefore define F. The constructor fixes the parameter names from UniqueID. BuildParameters
 * binds only the bounds that are set, and Where writes comparisons for the same bounds. At least
 * one bound and a FilterProperty are required.
 */
using Core.Models.Interfaces;
using Dapper;
using System;
using System.Text;

namespace CyreRa.FileSearchCriteria
{
    public class FileDateCriteria : IFileSearchCriteria
    {
        /// <summary>
        /// Setting IsFileLevel to true marks this criterion as one that returns a predicate rather
        /// than a FileID subquery.
        /// </summary>
        public override bool IsFileLevel { get { return true; } }
        public DateTime? From { get; set; }
        public DateTime? To { get; set; }
        public string FromParamName { get; }
        public string ToParamName { get; }
        public FileDateFilterProperty? FilterProperty { get; set; }

        public FileDateCriteria(DateTime? fileDateChangedFrom, DateTime? fileDateChangedTo, FileDateFilterProperty? filterProperty)
        {
            From = fileDateChangedFrom;
            To = fileDateChangedTo;
            FilterProperty = filterProperty;
            // The names are built once so that both methods agree on them.
            FromParamName = $"FileDateFrom_{UniqueID}";
            ToParamName = $"FileDateTo_{UniqueID}";
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
                throw new ArgumentNullException("dynamicParameters");
            // With neither bound set, Where would write no comparison, so this case is rejected.
            if (!From.HasValue && !To.HasValue)
                throw new ArgumentNullException("From and To cannot both be null.");
            if (!FilterProperty.HasValue)
                throw new ArgumentNullException("FilterProperty cannot be null.");

            if (From.HasValue)
                dynamicParameters.Add(FromParamName, From, System.Data.DbType.DateTime);
            if (To.HasValue)
                dynamicParameters.Add(ToParamName, To, System.Data.DbType.DateTime);
        }

        public override string Where()
        {
            // Maps the enum to an F column name. An unmatched value leaves the name empty.
            var filterColumnName = string.Empty;
            if (FilterProperty == FileDateFilterProperty.ModifiedDate)
                filterColumnName = "ModifiedDate";
            else if (FilterProperty == FileDateFilterProperty.CreatedDate)
                filterColumnName = "CreatedDate";
            else if (FilterProperty == FileDateFilterProperty.DestructionDate)
                filterColumnName = "DestructionDate";
            else if (FilterProperty == FileDateFilterProperty.LabelPrintedDate)
                filterColumnName = "LabelPrintedDate";

            var sql = new StringBuilder();
            // Example with DestructionDate: only To set gives "F.DestructionDate <=
            // @FileDateTo_{id}". Both bounds set give an inclusive range. Neither bound set
            // returns an empty string.
            if (From == null && To != null)
                sql.AppendLine($"F.{filterColumnName} <= @{ToParamName}");
            else if (From != null && To == null)
                sql.AppendLine($"F.{filterColumnName} >= @{FromParamName}");
            else if (From != null && To != null)
                sql.AppendLine($"F.{filterColumnName} >= @{FromParamName} AND F.{filterColumnName} <= @{ToParamName}");

            return sql.ToString();
        }
    }
}
