using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    /// <summary>Controls access to files in the View/Find menu options</summary>
    /// <remarks> Security privilege 'Allow View Indexing Queue' must be checked for this to have an effect to non-admin users</remarks>
    [Serializable()]
    public enum IndexingQueueDocs { 
        /// <summary>All users can view the indexing queue</summary>
        [Description("All users")]
        AllUsers = 0, 
        /// <summary>Only the global indexing user can see files in the queue</summary>
        [Description("Global indexing user only")]
        GlobalIndexingUserOnly = 1 
    }
}
