using System;

namespace Core.Models.Enums
{    
    /// <summary>
    /// Values are implicit, 0 to 4. NONE is 4, so default(FileSearchCriteriaPhraseType) is
    /// FILEID_IN, not NONE.
    /// </summary>
    [Serializable()]
    public enum FileSearchCriteriaPhraseType
    {
        /// <summary>FileId IN</summary>
        FILEID_IN,
        /// <summary>FileId NOT IN</summary>
        FILEID_NOT_IN,
        /// <summary>Exists</summary>
        EXISTS,
        /// <summary>NOT Exists</summary>
        NOT_EXISTS,
        /// <summary>No phrase type</summary>
        NONE,
        // The names the criteria (CyreRa) and the file search (Core.DAL) use for the same phrases.
        Match = FILEID_IN,
        NoMatch = FILEID_NOT_IN,
        Exists = EXISTS,
        NotExists = NOT_EXISTS,
        Include = FILEID_IN,
        Or = FILEID_IN,
        Exclude = FILEID_NOT_IN,
        Not = FILEID_NOT_IN,
        Sort = NONE,
    }
}
