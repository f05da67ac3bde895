using Dapper;

namespace Core.Models.Interfaces
{
    /// <summary>
    /// Common contract for every search criterion: add parameters, return a WHERE fragment, and
    /// optionally return statements run before or after the main query.
    /// </summary>
    public abstract class ISearchCriteria
    {
        /// <summary>
        /// Set by each derived constructor; if a subclass builds names from it, it has to stay
        /// unique within one query.
        /// </summary>
        public string UniqueID { get; set; }
        /// <summary>
        /// Must add every parameter that Where(), PreStatement() and PostStatement() refer to, or
        /// the query fails when it runs.
        /// </summary>
        public abstract void BuildParameters(DynamicParameters dynamicParameters);
        public abstract string Where();

        /// <summary>
        /// This returns an statement that will be placed before the main
        /// part of the query.  It gives search criteria the chance to
        /// set up temporary tables, or do other things necessary to 
        /// register data for use in the Where() statement.
        /// </summary>
        public virtual string PreStatement() => "";

        /// <summary>
        /// This returns an statement that will be placed after the main
        /// part of the query.  Since the main query will always end with
        /// the ";" character, the PostStatement may need to start with
        /// ";" as well.
        /// </summary>
        public virtual string PostStatement() => "";
    }
}
