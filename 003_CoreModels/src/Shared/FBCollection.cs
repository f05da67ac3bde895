/*
 * Wraps an untyped collection together with a separately stored total record count.
 */
using System.ComponentModel;
using Core.Models.Interfaces;

namespace Core.Models.Shared
{
    public class FBCollection
    {
        [Description("The total count of records in this collection")]
        [ReadOnly(true)]
        public long TotalCount { get; set; }

        [Description("The collection")]
        public object Collection { get; set; }

        public FBCollection()
        {
            TotalCount = 0;
            // The default is an empty IModelBase array rather than null, so readers can cast and
            // enumerate it without a null check.
            Collection = new IModelBase[] { };
        }

        public FBCollection(object collection, long totalCount)
        {
            Collection = collection;
            // Stored exactly as passed and never compared with the collection's length, so the
            // count and the number of items held can differ.
            TotalCount = totalCount;
        }
    }
}
