/*
 * File-level filter on one box ID. BuildParameters rejects zero and binds the ID as Int32 under a
 * UniqueID-suffixed name, and Where compares F.BoxID with that placeholder.
 */
using System;
using System.Data;
using Core.Models.Interfaces;
using Dapper;
using Models = Core.Models;

namespace CyreRa.FileSearchCriteria
{
    public class BoxIDCriteria : Models.Interfaces.IFileSearchCriteria
    {
        public override bool IsFileLevel
        {
            get { return true; }
        }

        public int BoxID { get; set; }

        public BoxIDCriteria(int boxID)
        {
            BoxID = boxID;
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
            {
                throw new ArgumentNullException("dynamicParameters");
            }

            if (BoxID == 0)
            {
                throw new Exception("BoxID property cannot be 0");
            }

            if (BoxID != 0)
            {
                // DbType.Int32 is passed positionally, which fills Dapper's dbType argument.
                dynamicParameters.Add("BoxID_" + UniqueID, BoxID, DbType.Int32);
            }
        }

        public override string Where()
        {
            return "(F.BoxID = @BoxID_" + UniqueID + ")";
        }
    }
}
