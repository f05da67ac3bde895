/*
 * Supplies the file-level predicate F.FileID = 0, which needs no parameters, so BuildParameters
 * only rejects a null parameter bag.
 */
namespace CyreRa.FileSearchCriteria 
{
    using System;
    using Dapper;
    using Core.Models.Interfaces;
    using Core.Models.Enums;


    public class ZeroFileCriteria : IFileSearchCriteria
    {
        public override bool IsFileLevel
        {
            get { return true; }
        }
        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
            {
                throw new ArgumentNullException("dynamicParameters");
            }
        }
        public override string Where()
        {
            // A constant condition with no placeholder, unlike the other file-level criteria.
            return "F.FileID = 0";
        }
    }
}
