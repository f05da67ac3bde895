/*
 * Holds assorted file search criteria, each pairing SQL text from Where with Dapper parameters
 * from BuildParameters. File-level ones report IsFileLevel true and return a bare predicate on
 * alias F; the others return a FileID subquery. MultiKeyCriteria also supplies a PreStatement that
 * fills a temp table its Where reads. Each BuildParameters first rejects a null parameter bag,
 * then validates its own inputs, so bad values surface when parameters are built rather than at
 * construction.
 */
namespace CyreRa.FileSearchCriteria 
{
    using Core.Models.Interfaces;
    using Core.Models.Enums;
    using Dapper;
    using System.Data;
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Text;

    public class MultiIDCriteria : IFileSearchCriteria
    {
        public override bool IsFileLevel
        {
            get { return true; }
        }
        public List<int> MultiID {get; set;}
        /// <summary>
        /// The list is stored as given; a null list is only caught in BuildParameters.
        /// </summary>
        public MultiIDCriteria(List<int> multiID)
		{
			this.MultiID = multiID;
		}

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
            {
                throw new ArgumentNullException("dynamicParameters");
            }
            // This only validates and adds no parameters, because Where writes the ids into the
            // SQL as integer literals.
            if (this.MultiID == null)
                throw new Exception("MultiID property cannot be null");
        }
        public override string Where()
        {
            // For ids 3, 7 and 9 this returns F.FileID IN (3,7,9).
            return "F.FileID IN (" + string.Join(",", MultiID.ToArray()) + ")";
        }
    }
    public class FileIDCriteria : IFileSearchCriteria
    {
        public override bool IsFileLevel
        {
            get { return true; }
        }
        public int FileID{get; set;}
        public FileIDCriteria(int fileID)
        {
            this.FileID = fileID;
        }
        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
            {
                throw new ArgumentNullException("dynamicParameters");
            }
            // A zero id throws; any other value is bound as Int32 under the suffixed name Where
            // uses.
            if (this.FileID == 0)
                throw new Exception("FileID property cannot be 0");
            if (this.FileID != 0)
                dynamicParameters.Add("FileID_" + base.UniqueID, FileID, DbType.Int32);
        }
        public override string Where()
        {
            return "F.FileID = @FileID_" + base.UniqueID;
        }
    }
    /// <summary>
    /// Selects files with a Document row whose Separator equals Value and whose Status is nonzero;
    /// DividerCriteria below does the same with Divider.
    /// </summary>
    public class SeparatorCriteria : IFileSearchCriteria
    {
        public string Value;
        public SeparatorCriteria(string value)
        {
            this.Value = value;
        }
        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
            {
                throw new ArgumentNullException("dynamicParameters");
            }
            // Null or empty Value throws ArgumentException, while a whitespace-only value is still
            // accepted and bound.
            if (string.IsNullOrEmpty(Value))
                throw new ArgumentException("Value property cannot be blank");
            if (Value != null)
                dynamicParameters.Add("Value_" + base.UniqueID, Value, DbType.String);
        }
        public override string Where()
        {
            StringBuilder builder = new StringBuilder();
            builder.AppendLine("	SELECT D.FileID");
            builder.AppendLine("	FROM [Document] D");
            builder.AppendLine("	WHERE D.Separator = @Value_" + this.UniqueID + " AND D.Status<>0");
            return builder.ToString();
        }
    }
    public class DividerCriteria : IFileSearchCriteria
    {
        public string Value;
        public DividerCriteria(string value)
        {
            this.Value = value;
        }
        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
            {
                throw new ArgumentNullException("dynamicParameters");
            }
            // Same rule as SeparatorCriteria: null or empty throws, whitespace passes.
            if (string.IsNullOrEmpty(Value))
                throw new ArgumentException("Value property cannot be blank");
            if (Value != null)
                dynamicParameters.Add("Value_" + base.UniqueID, Value, DbType.String);
        }
        public override string Where()
        {
            StringBuilder builder = new StringBuilder();
            builder.AppendLine("	SELECT D.FileID");
            builder.AppendLine("	FROM [Document] D");
            builder.AppendLine("	WHERE D.Divider = @Value_" + this.UniqueID + " AND D.Status<>0");
            return builder.ToString();
        }
    }
    /// <summary>
    /// Always reports the Sort phrase and holds a field id with a SearchDirections value; a zero
    /// field id throws when parameters are built.
    /// </summary>
    public class FieldSortCriteria : IFileSearchCriteria
    {
        public int FieldID {get; set;}
        public SearchDirections SortByFieldDirection { get; set; }
        public override Core.Models.Enums.FileSearchCriteriaPhraseType PhraseType
        {
            get { return FileSearchCriteriaPhraseType.Sort; }
        }
        public FieldSortCriteria(int fieldID, SearchDirections searchDirections)
        {
            this.FieldID = fieldID;
            this.SortByFieldDirection = searchDirections;
        }
        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
            {
                throw new ArgumentNullException("dynamicParameters");
            }
            if (this.FieldID == 0)
                throw new Exception("FieldID property cannot be 0");
            if (this.FieldID != 0)
                dynamicParameters.Add("FieldID_" + base.UniqueID, FieldID, DbType.Int32);
        }
        public override string Where()
        {
            StringBuilder builder = new StringBuilder();
            builder.AppendLine("	SELECT FileID");
            builder.AppendLine("	FROM [AuditFiles]");
            builder.AppendLine("	WHERE AuditID = @AuditID_" + this.UniqueID);
            return builder.ToString();
        }
    }
    /// <summary>
    /// Filters by a key list through FB__MultiKeySearch. PreStatement creates and fills
    /// #Primary_MultiKey, and Where reads from it, so PreStatement must run first in the same
    /// session with BuildParameters' values bound.
    /// </summary>
    public class MultiKeyCriteria : IFileSearchCriteria
    {
        public int ProjectID { get; set; }
        public string Keys { get; set; }
        public MultiKeyCriteria(int projectID, string keys)
        {
            this.ProjectID = projectID;
            this.Keys = keys;
        }
        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
            {
                throw new ArgumentNullException("dynamicParameters");
            }
            if (string.IsNullOrEmpty(Keys))
                throw new Exception("Keys property cannot be blank");
            dynamicParameters.Add("KeysVar_" + base.UniqueID, Keys, DbType.String);
            dynamicParameters.Add("ProjectIDVar_" + base.UniqueID, ProjectID, DbType.Int32);
        }
        public override string PreStatement()
        {
            StringBuilder builder = new StringBuilder();
            builder.AppendLine("CREATE TABLE #Primary_MultiKey(FileID Int Not Null)");
            builder.AppendLine("INSERT INTO #Primary_MultiKey Exec FB__MultiKeySearch @ProjectID=@ProjectIDVar_" + this.UniqueID + ", @Keys=@KeysVar_" + this.UniqueID);
            return builder.ToString();
        }
        public override string Where()
        {
            StringBuilder builder = new StringBuilder();
            // Unlike the other subqueries here, this one carries its own parentheses.
            builder.AppendLine("(SELECT FileID FROM #Primary_MultiKey)");
            return builder.ToString();
        }
    }
    /// <summary>
    /// File-level filter keeping files whose ModifiedByID is in the given user id array.
    /// </summary>
    public class MultiUserIDCriteria : IFileSearchCriteria
    {
        public override bool IsFileLevel
        {
            get { return true; }
        }
        public int[] MultiUserID { get; set; }
        public MultiUserIDCriteria(int[] multiUserID)
        {
            this.MultiUserID = multiUserID;
        }
        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
            {
                throw new ArgumentNullException("dynamicParameters");
            }
            // A null array throws here, before Where would read it.
            if (this.MultiUserID == null)
                throw new Exception("MultiUserID property cannot be null");
            dynamicParameters.Add("MultiUserID", MultiUserID, null, null, null, null, null);
        }
        public override string Where()
        {
            // User ids are written into the SQL as literals: {4, 5} gives F.ModifiedByID IN (4,5).
            return "F.ModifiedByID IN (" + string.Join(",", MultiUserID.ToArray()) + ")";
        }
    }
}
