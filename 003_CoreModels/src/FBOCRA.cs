/*
 * A plain settings holder with flags, a ParentRouteType and a Words list; with no constructor,
 * every flag starts false and Words starts null until assigned.
 */
using System.Collections.Generic;
using Core.Models.Enums;

namespace Core.Models
{
    public class FBOCRA
    {
        public bool IsEngineLoaded { get; set; }
        public bool ApplyDeskew { get; set; }
        public bool ApplyDespeckle { get; set; }
        public bool ApplyRotation { get; set; }
        public List<Word> Words { get; set; }
        public bool CalculateWords { get; set; }
        public bool FREngineExists { get; set; }
        public RouteType ParentRouteType { get; set; }
        public bool FullTextSearching { get; set; }
    }
}
