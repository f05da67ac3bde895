/*
 * Describes one importable item, a project or a group, with its IDs, name, number and kind.
 */
using System;

namespace RenvoTec.Models
{
    public class ImportObject
    {
        public Int64 ID { get; set; }
        public Int64 ProjectID { get; set; }
        public Int64 DestinationID { get; set; }
        public string Name { get; set; }
        public int Number { get; set; }
        public ImportObjectType Type { get; set; }
    }
}
