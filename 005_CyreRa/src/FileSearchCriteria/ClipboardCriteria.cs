/*
 * Limits a search to files on one user's clipboard. BuildParameters binds the user ID as
 * UserID_{UniqueID}. Where selects the FileIDs in the Clipboard table for that user.
 */
using Core.Models.Interfaces;
using Dapper;
using System;
using System.Text;

namespace CyreRa.FileSearchCriteria
{
    public class ClipboardCriteria : IFileSearchCriteria
    {
        public int UserID { get; set; }

        public ClipboardCriteria(int userID)
        {
            UserID = userID;
        }
        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
                throw new ArgumentNullException("dynamicParameters");
            // A UserID of 0 throws, so the criterion needs a real user.
            if (UserID == 0)
                throw new Exception("UserID property cannot be 0");

            if (UserID != 0)
                dynamicParameters.Add($"UserID_{UniqueID}", UserID, System.Data.DbType.Int32);
        }

        public override string Where()
        {
            var sb = new StringBuilder();
            sb.AppendLine("	SELECT FileID");
            // The query reads Clipboard alone, with no document status check.
            sb.AppendLine("	FROM [Clipboard]");
            sb.AppendLine("	WHERE UserID = @UserID_" + UniqueID);

            return sb.ToString();
        }
    }
}
