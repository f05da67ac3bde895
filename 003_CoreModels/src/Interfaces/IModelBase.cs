namespace Core.Models.Interfaces
{
    using Shared;

    /// <summary>
    /// A paged row carries its own TotalCount, so callers get the full result size without a
    /// separate count query.
    /// </summary>
    public interface IModelBase
    {
        string CustomSort { get; set; }

        Core.Models.Enums.ObjectSyncFlag SyncFlag { get; set; }

        /// <summary>
        ///     In some use cases we need to return custom properties.  We use this to indicate which dore to use
        ///     in 'converting' this object to a property bag
        /// </summary>
        Core.Models.Enums.ViewerContextType ViewerContext { get; set; }

        /// <summary>
        /// Holds values beyond the fixed properties.
        /// </summary>
        FBCollection ExtendedProperties { get; set; }

        /// <summary>
        /// When fetching a large recordset throttled by RangeBegin and RangeLength, the TotalCount indicates the 
        /// size, in number of all rows, of the result set
        /// </summary>
        long TotalCount { get; set; }

        int ObjectType { get; set; }
    }
}
