/*
 * Declares the paging window, sort text and logged-in user fields for filters.
 */
namespace Core.Models.Interfaces
{
    public interface IFilterBase
    {
        int RangeBegin { get; set; }
        int RangeLength { get; set; }
        string Sort { get; set; }
        int LoggedInUser { get; set; }
    }
}
