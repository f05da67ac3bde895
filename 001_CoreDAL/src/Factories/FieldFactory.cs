using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Text;
using Core.Models;
using Core.Models.Filters;
using Dapper;

namespace Core.DAL.Factories
{
    /// <summary>
    /// Project field definitions (table Fields). Saving and deleting go through the server's
    /// FB_Fields_Save and FB_Fields_Delete procedures, as the older data layer does.
    /// </summary>
    public class FieldFactory
    {
        private const string select = "SELECT F.* FROM Fields F ";

        private List<Field> GetList(string where, object param, string sqlconn)
        {
            using (var conn = new SqlConnection(sqlconn))
            {
                return conn.Query<Field>(select + where + " ORDER BY F.[Order], F.FieldNumber", param).ToList();
            }
        }

        public Field GetField(FieldFilter fieldFilter, string sqlconn)
        {
            return GetList("WHERE F.FieldID = @FieldID", new { fieldFilter.FieldID }, sqlconn).FirstOrDefault();
        }

        public List<Field> GetFields2(FieldFilter fieldFilter, string sqlconn)
        {
            return GetList("WHERE F.FieldID IN @MultiIDs", new { fieldFilter.MultiIDs }, sqlconn);
        }

        public List<Field> GetProjectFieldList(int projectID, string sqlconn)
        {
            return GetList("WHERE F.ProjectID = @ProjectID", new { ProjectID = projectID }, sqlconn);
        }

        public List<Field> GetProjectFieldListFromFileID(int fileID, string sqlconn)
        {
            return GetList("WHERE F.ProjectID = (SELECT ProjectID FROM [File] WHERE FileID = @FileID)", new { FileID = fileID }, sqlconn);
        }

        public List<Field> GetProjectFieldListFromArchiveID(int archiveID, string sqlconn)
        {
            return GetList("WHERE F.ProjectID = (SELECT ProjectID FROM [Archives] WHERE ArchiveID = @ArchiveID)", new { ArchiveID = archiveID }, sqlconn);
        }

        /// <summary>
        /// The field-level criteria are joined with AND, as in DocumentFactory; MultiIDs receives
        /// the matching FieldIDs.
        /// </summary>
        public string GetFieldsSQL(FieldFilter fieldFilter)
        {
            var joins = new StringBuilder();
            var where = new List<string>();
            foreach (var criteria in fieldFilter.FieldSearchCriterias.Where(c => c.IsFieldLevel))
            {
                joins.Append(criteria.Join());
                if (criteria.Where().Length > 0) where.Add(criteria.Where());
            }
            return "SELECT F.FieldID FROM Fields F " + joins + (where.Count > 0 ? " WHERE " + string.Join(" AND ", where) : "");
        }

        public FieldFilter FindFields(FieldFilter fieldFilter, string sqlconn)
        {
            var dp = new DynamicParameters();
            var pre = new StringBuilder();
            var post = new StringBuilder();
            foreach (var criteria in fieldFilter.FieldSearchCriterias)
            {
                pre.AppendLine(criteria.PreStatement());
                criteria.BuildParameters(dp);
                post.AppendLine(criteria.PostStatement());
            }
            using (var conn = new SqlConnection(sqlconn))
            {
                fieldFilter.MultiIDs = conn.Query<int>(pre + GetFieldsSQL(fieldFilter) + "\r\n" + post, dp).ToList();
            }
            return fieldFilter;
        }

        public Field SaveField(Field field, string sqlconn)
        {
            var p = new DynamicParameters();
            p.Add("FieldID", field.FieldID, DbType.Int32);
            p.Add("FieldNumber", field.FieldNumber, DbType.Int32);
            p.Add("FieldName", (field.Name ?? "").Replace("\"", string.Empty), DbType.String);
            p.Add("FieldType", (short)field.Type, DbType.Int16);
            p.Add("Order", field.Order, DbType.Int32);
            p.Add("KeyField", field.KeyField ? 1 : 0, DbType.Int32);
            p.Add("KeyVisualField", field.KeyVisualField ? 1 : 0, DbType.Int32);
            p.Add("Required", field.Required ? 1 : 0, DbType.Int32);
            p.Add("ProjectID", field.ProjectID, DbType.Int32);
            p.Add("MinLen", field.MinLen, DbType.Int32);
            p.Add("MaxLen", field.MaxLen, DbType.Int32);
            p.Add("FieldMask", field.Mask, DbType.String);
            p.Add("SortField", field.SortField ? 1 : 0, DbType.Int32);
            p.Add("FieldUnique", field.Unique ? 1 : 0, DbType.Int32);
            // Blank options are skipped and the rest joined by commas: {"A", " ", "B "} gives "A,B ".
            p.Add("FieldOptions", string.Join(",", (field.FieldOptions ?? new System.Collections.ArrayList()).Cast<object>()
                .Select(o => o.ToString()).Where(o => o.Trim() != string.Empty)), DbType.String);
            p.Add("DefaultValue", field.DefaultValue, DbType.String);
            p.Add("KeyVisualMask", field.KeyVisualMask, DbType.String);
            p.Add("SepRelation", field.SepRelation ? 1 : 0, DbType.Int32);
            p.Add("Display", field.Display);
            p.Add("DoubleEnter", field.DoubleEnter ? 1 : 0, DbType.Int32);
            p.Add("ShowOnHomePage", field.ShowOnHomePage ? 1 : 0, DbType.Int32);
            p.Add("RemoteID", field.RemoteID);
            p.Add("FBDrive", field.EnableFBDrive);
            p.Add("FBDriveSortOrder", field.DriveSortOrder);
            p.Add("CascadeParentField", field.CascadeParentField);
            p.Add("CascadeLevel", field.CascadeLevel);
            p.Add("RelatedProject", field.RelatedProject);
            p.Add("RelatedKeyField", field.RelatedKeyField);
            p.Add("RelatedKeyVisualField", field.RelatedKeyVisualField);
            p.Add("ModifiedDate", field.ModifiedDate, DbType.DateTime);
            p.Add("ModifiedByID", field.ModifiedByID);
            using (var conn = new SqlConnection(sqlconn))
            {
                // The procedure returns the row it saved; a new field takes the FieldID given back.
                long id = conn.Query<long>("FB_Fields_Save", p, commandType: CommandType.StoredProcedure).FirstOrDefault();
                if (field.FieldID == 0) field.FieldID = id;
            }
            return field;
        }

        public void DeleteField(Field field, string sqlconn)
        {
            using (var conn = new SqlConnection(sqlconn))
            {
                conn.Execute("FB_Fields_Delete", new { FieldID = (int)field.FieldID }, commandType: CommandType.StoredProcedure);
            }
        }
    }
}
