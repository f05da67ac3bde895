/*
 * Base for file search criteria: sets an eight-hex-character UniqueID per instance, defaults
 * PhraseType to FILEID_IN and IsFileLevel to false, and has no Join of its own.
 */
using System;
using Core.Models.Shared;

namespace Core.Models.Interfaces
{
    public abstract class IFileSearchCriteria : ISearchCriteria
    {
        public IFileSearchCriteria()
        {
            UniqueID = Guid.NewGuid().ToString().Substring(0, 8);
        }

        public virtual bool IsFileLevel { get => false; }
        public virtual Enums.FileSearchCriteriaPhraseType PhraseType { get => Enums.FileSearchCriteriaPhraseType.FILEID_IN; }
        /// <summary>
        /// Returns null by default; an override can return a FullTextSearchComponents with project,
        /// terms and mode.
        /// </summary>
        public virtual FullTextSearchComponents FullText() => null;
    }
}
