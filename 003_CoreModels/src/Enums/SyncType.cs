/*
 * Kinds of synchronised data, most of them with a display label. The values are explicit, so
 * reordering the members does not renumber them; Unknown sits at -999 and Clipboard at 0, the
 * default. Several come in paired forms, such as UserGroups (2) and GroupUsers (4), ProjectGroups
 * (3) and GroupProjects (5), or ServerGroups (17) and GroupServers (18).
 */
using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    [Serializable]
    public enum SyncType
    {
        /// <summary>
        /// Unknown, Clipboard, Checkouts and SubDividerClipboard carry no Description attribute,
        /// unlike the other members.
        /// </summary>
        Unknown = -999,
        Clipboard = 0,

        /// <summary>
        /// The numbers are explicit and run from 1 up to 24; SubDividerClipboard keeps 23.
        /// </summary>
        [Description("Extended Property")]
        ExtendedProperty = 1,

        [Description("User Groups")]
        UserGroups = 2,
        [Description("Project Groups")]
        ProjectGroups = 3,
        [Description("Group Users")]
        GroupUsers = 4,
        [Description("Group Projects")]
        GroupProjects = 5,
        Checkouts = 6,

        [Description("Form Detail")]
        EFormDetail = 7,
        [Description("Form Data")]
        EFormData = 8,

        [Description("Group Divider")]
        GroupDividers = 9,
        [Description("Group Separators")]
        GroupSeparators = 10,

        [Description("Plug-In Groups")]
        PluginGroups = 11,
        [Description("Form Groups")]
        EFormGroups = 12,
        [Description("Report Groups")]
        ReportGroups = 13,
        [Description("Group Reports")]
        GroupReports = 14,
        [Description("Words")]
        Words = 15,
        [Description("Checklist Completes")]
        ChecklistCompletes = 16,

        [Description("Server Groups")]
        ServerGroups = 17,
        [Description("Group Servers")]
        GroupServers = 18,

        [Description("Widget Groups")]
        WidgetGroups = 19,

        [Description("FileRelation Groups")]
        FileRelationGroups = 20,

        [Description("FormCategory Eforms")]
        FormCategoryEforms = 21,
        [Description("Eform FormCategories")]
        EformFormCategories = 22,

        [Description("FileCopyRelationship Groups")]
        FileCopyRelationshipGroups = 24,

        /// <summary>
        /// Declared last but numbered 23, below FileCopyRelationshipGroups (24), so declared order
        /// and numeric order differ at the end.
        /// </summary>
        SubDividerClipboard = 23,
    }
}
