namespace Core.Models.Enums
{
    using System;

    /// <summary>
    /// The search direction for a search.
    /// </summary>
    [Serializable]
    public enum SearchDirections
    {
        /// <summary>
        /// Search in ascending order.
        /// </summary>
        ASCENDING = 0,

        /// <summary>
        /// Search in descending order.
        /// </summary>
        DESCENDING = 1,

        Ascending = ASCENDING,
        Descending = DESCENDING
    }
}
