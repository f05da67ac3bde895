/*
 * Base for field search criteria: adds abstract Join, an eight-hex-character UniqueID per
 * instance, and IsFieldLevel, false unless overridden.
 */
using System;

namespace Core.Models.Interfaces
{
    public abstract class IFieldSearchCriteria : ISearchCriteria
    {
        public abstract string Join();

        public IFieldSearchCriteria()
        {
            UniqueID = Guid.NewGuid().ToString().Substring(0, 8);
        }

        public virtual bool IsFieldLevel { get => false; }
    }
}
