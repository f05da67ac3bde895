/*
 * Start screens with explicit values that do not follow declared order: Workspace is declared
 * first but holds 9, and 0 is GlobalAssignments, so that is the default. The values 2, 3 and 5
 * have no member.
 */
using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    [Serializable]
    public enum StartScreen
    {
        [Description("Workspace")]
        Workspace = 9,
        [Description("Global Assignments")]
        GlobalAssignments = 0,
        [Description("Project Search")]
        ProjectSearch = 1,
        [Description("Last Search")]
        LastSearch = 6,
        [Description("File Entry")]
        FileEntry = 4,
        [Description("Indexing Queue")]
        IndexingQueue = 10,
        [Description("Plug-Ins")]
        Plugins = 7,
        [Description("Custom URL")]
        CustomURL = 8
    }
}
