/*
 * Limits documents by one of four date columns within an optional range. The constructor fixes
 * both parameter names from UniqueID. BuildParameters binds only the bounds that are set, and
 * Where writes comparisons only for those same bounds. The two methods must therefore see the same
 * From and To. FilterProperty chooses the column, and at least one bound is required.
 */
using Core.Models.Interfaces;
using Dapper;
using System;
using System.Text;

namespace CyreRa.FileSearchCriteria
{
    public class DocDateCriteria : IFileSearchCriteria
    {
        public DateTime? From { get; set; }
        public DateTime? To { get; set; }
        public string FromParamName { get; }
        public string ToParamName { get; }
        public DocDateFilterProperty? FilterProperty { get; set; }

        public DocDateCriteria(DateTime? docDateChangedFrom, DateTime? docDateChangedTo, DocDateFilterProperty? filterProperty)
        {
            From = docDateChangedFrom;
            To = docDateChangedTo;
            FilterProperty = filterProperty;
            // The names are built once so that BuildParameters and Where refer to identical
            // parameter names.
            FromParamName = $"DocDateFrom_{UniqueID}";
            ToParamName = $"DocDateTo_{UniqueID}";
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
                throw new ArgumentNullException("dynamicParameters");
            // With neither bound set there would be nothing to compare, so this case is rejected.
            if (!From.HasValue && !To.HasValue)
                throw new ArgumentNullException("From and To cannot both be null.");
            if (!FilterProperty.HasValue)
                throw new ArgumentNullException("FilterProperty cannot be null.");

            // Each bound is added only when present, matching the branch Where takes for it.
            if (From.HasValue)
                dynamicParameters.Add(FromParamName, From, System.Data.DbType.DateTime);
            if (To.HasValue)
                dynamicParameters.Add(ToParamName, To, System.Data.DbType.DateTime);
        }

        public override string Where()
        {
            // Maps the enum to a column name. A value outside the four cases leaves the name
            // empty.
            var filterColumnName = string.Empty;
            if (FilterProperty == DocDateFilterProperty.ModifiedDate)
                filterColumnName = "ModifiedDate";
            else if (FilterProperty == DocDateFilterProperty.CreatedDate)
                filterColumnName = "CreatedDate";
            else if (FilterProperty == DocDateFilterProperty.DocumentDate)
                filterColumnName = "DocumentDate";
            else if (FilterProperty == DocDateFilterProperty.BatchDate)
                filterColumnName = "BatchDate";

            var sql = new StringBuilder();
            sql.AppendLine("	SELECT FileID");
            sql.AppendLine("	FROM [Document] D");
            sql.AppendLine("	WHERE");
            // BatchDate also restricts documents to status 1 or 2. The trailing AND joins that
            // test to the date comparison below.
            if (FilterProperty == DocDateFilterProperty.BatchDate)
                sql.AppendLine("	D.Status IN(1,2) AND");
            // Example with ModifiedDate: From set and To null gives "D.ModifiedDate >=
            // @DocDateFrom_{id}". With both bounds set, the range is inclusive at both ends.
            if (From == null && To != null)
                sql.AppendLine($"	D.{filterColumnName} <= @{ToParamName}");
            else if (From != null && To == null)
                sql.AppendLine($"	D.{filterColumnName} >= @{FromParamName}");
            else if (From != null && To != null)
                sql.AppendLine($"	D.{filterColumnName} >= @{FromParamName} AND D.{filterColumnName} <= @{ToParamName}");

            return sql.ToString();
        }
    }
}
