/*
 * When renditions run, with display labels; the values are implicit, so NoRenditions is 0 and
 * MainSettings is 4, and inserting a member shifts every later value.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum RenditionPerformed
    {
        [Description("No Renditions")]
        NoRenditions,
        [Description("On Upload")]
        OnUpload,
        [Description("When Data Accessed")]
        DataAccessed,
        [Description("During Scheduled Job")]
        ScheduledJob,
        [Description("Take Server Settings")]
        MainSettings,
    }
}
