/*
 * Matches documents whose notes contain any of the space-separated words in Notes. BuildParameters
 * splits the text, stores the words in individualNotes and binds each one as %word%. Where builds
 * one LIKE per stored word and joins them with OR. Where reads the list that BuildParameters
 * fills. BuildParameters must run first, or Where throws.
 */
using Core.Models.Interfaces;
using Dapper;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace CyreRa.FileSearchCriteria
{
    public class DocumentNotesCriteria : IFileSearchCriteria
    {
        public string Notes { get; set; }
        private List<string> individualNotes = new List<string>();

        public DocumentNotesCriteria(string notes)
        {
            // Trimming keeps leading and trailing spaces from producing empty words in the split.
            Notes = notes?.Trim();
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
                throw new ArgumentNullException("dynamicParameters");
            if (string.IsNullOrEmpty(Notes))
                throw new Exception("Notes property cannot be blank");

            // Example: "late fee" binds Note0_{id} = "%late%" and Note1_{id} = "%fee%".
            if (Notes.Contains(" "))
                individualNotes.AddRange(Notes.Split(' '));
            else
                individualNotes.Add(Notes);

            for (int i = 0; i < individualNotes.Count; i++)
                dynamicParameters.Add($"Note{i}_{UniqueID}", $"%{individualNotes[i]}%", System.Data.DbType.String);
        }

        public override string Where()
        {
            // An empty list means BuildParameters has not run yet, so Where refuses to build SQL.
            if (individualNotes == null || individualNotes.Count == 0)
                throw new Exception("Notes cannot be blank");

            var sb = new StringBuilder();
            sb.AppendLine("	SELECT FileID");
            sb.AppendLine("	FROM [Document] D");
            sb.AppendLine("	INNER JOIN [DocumentNote] DocNotes ON DocNotes.DocumentID = D.DocumentID");
            sb.AppendLine("	WHERE D.Status <> 0");
            sb.AppendLine("	AND (");
            // The index i matches the parameter name. A file qualifies if any of its document
            // notes contains any of the words.
            for (int i = 0; i < individualNotes.Count; i++)
            {
                if (i > 0)
                    sb.AppendLine("		OR");

                var note = individualNotes[i];
                sb.AppendLine($"		DocNotes.[Value] LIKE @Note{i}_{UniqueID}");
            }
            sb.AppendLine("	)");

            return sb.ToString();
        }
    }
}
