/*
 * Names tables by member; numbers follow declaration order, starting with FILE at 0.
 */
namespace Core.Models.Enums
{
    public enum FromTables
    {
        FILE,
        DOCUMENT,
        FILEFIELDVALUES,        
        AUDIT_FILES,
        CLIPBOARD,
        DOCUMENT_TAG,
        ARCHIVE
    }
}
