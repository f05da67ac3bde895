/*
 * Settable criteria for plugins: project, ID, name, rights, visibility, type, enabled state and
 * several int display settings, plus an IncludeGlobal flag, range start and length, sort text and
 * LoggedInUser.
 */
using System;
using static Core.Models.Enums.Plugins;
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class PluginFilter : IFilterBase
    {
        public long ProjectID { get; set; }

        public bool IncludeGlobal { get; set; }

        public long PluginID { get; set; }

        public string PluginName { get; set; }

        public int Rights { get; set; }

        /// <summary>
        /// PluginVisibility, PluginType and PluginEnabledState come into scope through the using
        /// static on Plugins, which imports that type's nested types.
        /// </summary>
        public PluginVisibility Hidden { get; set; }

        public PluginType Type { get; set; }

        public int ReplacePage { get; set; }

        public int ViewerDisplay { get; set; }

        public int WebViewerDisplay { get; set; }

        public int FileDetailDisplay { get; set; }

        public int DropDownDisplay { get; set; }

        public PluginEnabledState EnablePlugin { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
