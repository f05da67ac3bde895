' Lists command kinds with Unknown first, so it is the default value 0. Description attributes
' supply display text that can be read through System.ComponentModel. Serializable lets values be
' serialized.
Imports System.ComponentModel
Namespace Commands
<Serializable()>
Public Enum CommandType
    Unknown
    <Description("Fill Collections")>
    Fill
    <Description("Save Objects")>
    Save
    <Description("Delete Objects")>
    Delete
    <Description("Sync Collections")>
    BatchSync
    <Description("Retrieve AppliedGroup")>
    AppliedGroup
    <Description("Full Tree Restore")>
    TreeRestore
    <Description("Update Document ArchiveIDs")>
    DocArchive
End Enum
End Namespace
