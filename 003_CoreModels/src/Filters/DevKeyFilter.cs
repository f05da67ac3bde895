/*
 * Holds only the shared paging range, sort text and calling user; it has no dev-key criteria of
 * its own.
 */
using Core.Models.Interfaces;
using System.Web;

namespace Core.Models.Filters
{
    /// <summary>
    /// Summary description for DevKeyFilter
    /// </summary>
    public class DevKeyFilter : IFilterBase
    {
        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
