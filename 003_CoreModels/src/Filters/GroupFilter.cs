/*
 * Settable criteria for groups, matched by group ID or name, or by a user, project, plugin,
 * widget, eform, report or file relation ID, plus range start and length, sort text and
 * LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class GroupFilter : IFilterBase
    {
        public long GroupID { get; set; }

        public long UserID { get; set; }

        public long ProjectID { get; set; }

        public long PluginID { get; set; }

        public long WidgetID { get; set; }

        public long EformID { get; set; }

        public long ReportID { get; set; }

        public long FileRelationID { get; set; }

        public string Name { get; set; }

        /// <summary>
        /// Separator and Divider are long values here, unlike the string properties with the same
        /// names in FileFilter.
        /// </summary>
        public long Separator { get; set; }

        public long Divider { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
