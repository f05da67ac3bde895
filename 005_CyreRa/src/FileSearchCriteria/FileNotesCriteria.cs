/*
 * Limits files by their own notes. BuildParameters binds the trimmed text wrapped in % wildcards.
 * Where returns a LIKE predicate on a FileNote alias, which the enclosing query must supply.
 */
using Core.Models.Interfaces;
using Dapper;
using System;

namespace CyreRa.FileSearchCriteria
{
    public class FileNotesCriteria : IFileSearchCriteria
    {
        public override bool IsFileLevel { get { return true; } }
        public string Notes { get; set; }

        public FileNotesCriteria(string notes)
        {
            Notes = notes;
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
                throw new ArgumentNullException("dynamicParameters");

            // Null or empty notes throw, so the pattern is never just "%%" from a blank input.
            if (string.IsNullOrEmpty(Notes))
                throw new Exception("Notes property cannot be blank");

            // Example: " overdue " binds "%overdue%", which is a substring match.
            if (!string.IsNullOrEmpty(Notes))
                dynamicParameters.Add($"Notes_{UniqueID}", $"%{Notes.Trim()}%", System.Data.DbType.String);
        }

        public override string Where()
        {
            // The predicate is returned bare, with no SELECT, since IsFileLevel is true.
            return $"FileNote.[Value] LIKE @Notes_{UniqueID}";
        }
    }
}
