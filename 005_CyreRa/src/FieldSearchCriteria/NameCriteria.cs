/*
 * Field-level filter for an exact field name. BuildParameters rejects null, empty or whitespace
 * names and binds the value as a string under a UniqueID-suffixed name. Where compares F.Name with
 * that placeholder using plain equality, with no wildcard markers as in the document name
 * criteria.
 */
using System;
using System.Data;

using Core.Models.Interfaces;

using Dapper;

using Models = Core.Models;

namespace CyreRa.FieldSearchCriteria
{
    public class NameCriteria : Models.Interfaces.IFieldSearchCriteria
    {
        public override bool IsFieldLevel
        {
            get { return true; }
        }

        public string Name { get; set; }

        public NameCriteria(string name)
        {
            Name = name;
        }

        public override string Join()
        {
            // There is nothing to join so return empty
            return string.Empty;
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
            {
                throw new ArgumentNullException("dynamicParameters");
            }

            // Whitespace-only names fail too, because IsNullOrWhiteSpace is used.
            if (string.IsNullOrWhiteSpace(Name))
            {
                throw new Exception("Name property cannot be null");
            }

            dynamicParameters.Add("Name_" + UniqueID, Name, dbType: DbType.String);
        }

        public override string Where()
        {
            return "F.Name = @Name_" + UniqueID + "";
        }
    }
}
