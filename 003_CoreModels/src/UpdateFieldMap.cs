/*
 * Pairs an int field identifier in a main project with the matching field identifier in an update
 * project.
 */
using Core.Models.Enums;

namespace Core.Models
{
    public class UpdateFieldMap
    {
        public int MainProjectField { get; set; }
        public int UpdateProjectField { get; set; }
    }
}
