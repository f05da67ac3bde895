/*
 * Base for document search criteria: each instance gets an eight-character UniqueID when built,
 * subclasses must supply Join, Where and BuildParameters, and PhraseType and IsDocumentLevel have
 * overridable defaults.
 */
using System;
using Core.Models.Enums;

namespace Core.Models.Interfaces
{
    public abstract class IDocumentSearchCriteria : ISearchCriteria
    {
        public abstract string Join();

        public IDocumentSearchCriteria()
        {
            // Guid.ToString() begins with eight hex digits before its first hyphen, so UniqueID is
            // eight hex characters, like 1a2b3c4d.
            UniqueID = Guid.NewGuid().ToString().Substring(0, 8);
        }

        /// <summary>
        /// DOCUMENTID_IN here and false below hold unless a subclass overrides them.
        /// </summary>
        public virtual DocumentSearchCriteriaPhraseType PhraseType { get => DocumentSearchCriteriaPhraseType.DOCUMENTID_IN; }
        public virtual bool IsDocumentLevel { get => false; }

    }
}
