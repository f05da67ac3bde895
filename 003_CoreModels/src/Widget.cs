/*
 * Describes a widget with an ID and a GUID string, a name and a title, view and edit URLs,
 * creation and modification times, an int rights value, default, active and editable flags, a
 * column and row position, and a list of groups. The constructor sets each of these except Groups,
 * which stays null.
 */
using System;
using System.Collections.Generic;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    public class Widget : IModelBase
    {
        public long WidgetID { get; set; }
        public string WidgetGUID { get; set; }
        public string Name { get; set; }
        public string Title { get; set; }
        public string WidgetURL { get; set; }
        public string EditURL { get; set; }
        public DateTime LastCreated { get; set; }
        public DateTime LastModified { get; set; }
        /// <summary>
        /// A plain int rather than an enum or the AccessRights type that Separator uses, and it
        /// starts at zero.
        /// </summary>
        public int Rights { get; set; }
        public bool IsDefault { get; set; }
        public bool Active { get; set; }
        /// <summary>
        /// Column and row both start at zero, so every new widget sits at position 0,0 until it is
        /// placed.
        /// </summary>
        public int ColumnNumber { get; set; }
        public int RowNumber { get; set; }
        public bool Editable { get; set; }

        public string CustomSort { get; set; }
        public ObjectSyncFlag SyncFlag { get; set; }
        public ViewerContextType ViewerContext { get; set; }
        public FBCollection ExtendedProperties { get; set; }
        public long TotalCount { get; set; }
        public int ObjectType { get; set; }

        public List<Group> Groups { get; set; }

        public Widget()
        {
            WidgetID = 0;
            WidgetGUID = string.Empty;
            Name = string.Empty;
            Title = string.Empty;
            WidgetURL = string.Empty;
            EditURL = string.Empty;
            LastCreated = new DateTime(1990, 01, 01);
            LastModified = new DateTime(1990, 01, 01);
            Rights = 0;
            IsDefault = false;
            Active = false;
            ColumnNumber = 0;
            RowNumber = 0;
            Editable = false;
        }
    }
}
