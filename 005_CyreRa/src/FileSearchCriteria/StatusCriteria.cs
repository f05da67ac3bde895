/*
 * File-level filter on a FileStatus value. No value is rejected. The enum is cast to its integer
 * before binding, so the database receives a plain Int32, and Where compares F.Status with the
 * UniqueID-suffixed placeholder.
 */
using System;
using System.Data;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Dapper;

using Models = Core.Models;

namespace CyreRa.FileSearchCriteria
{
    public class StatusCriteria : Models.Interfaces.IFileSearchCriteria
    {
        public override bool IsFileLevel
        {
            get { return true; }
        }

        public FileStatus Status { get; set; }

        public StatusCriteria(FileStatus status)
        {
            Status = status;
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
            {
                throw new ArgumentNullException("dynamicParameters");
            }

            // The cast sends the enum's underlying number, so stored status codes must follow
            // FileStatus's numbering.
            dynamicParameters.Add("Status_" + UniqueID, (int)Status, dbType: DbType.Int32);
        }

        public override string Where()
        {
            return "F.Status = @Status_" + UniqueID;
        }
    }
}
