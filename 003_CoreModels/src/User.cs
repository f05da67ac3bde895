/*
 * Holds a user account: login and display names, password text and password dates, contact
 * details, permission and mode flags, preferences, six free custom strings, a delegate user ID and
 * lists of related records. The constructor fills every scalar property with zero, false, empty or
 * a fixed default date. It picks ProjectSearch as the start screen and RecordManager as the
 * records rights. It creates none of the related lists, so Checkouts through UserSettings are null
 * on a new user.
 */
using System;
using System.Collections.Generic;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    public class User : IModelBase
    {
        public long UserID { get; set; }
        public string Name { get; set; }
        public string DisplayName { get; set; }
        /// <summary>
        /// Both password fields are plain strings stored as assigned; nothing in this class
        /// transforms them, so what they hold depends entirely on the code that fills them.
        /// </summary>
        public string Password { get; set; }
        public string PasswordModified { get; set; }
        public string Email { get; set; }
        public string Address1 { get; set; }
        public string Address2 { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Zip { get; set; }
        public string Phone { get; set; }
        public string Fax { get; set; }
        public string Website { get; set; }

        public bool ForcePassword { get; set; }
        public bool Admin { get; set; }
        public bool AccessAdmin { get; set; }
        public bool Hidden { get; set; }


        /// <summary>
        /// A long rather than an enum, so the type places no limit on its values, and a new user
        /// starts at zero.
        /// </summary>
        public long Status { get; set; }
        public bool ClipboardOnly { get; set; }
        public bool FormsOnly { get; set; }
        public DateTime PasswordDate { get; set; }
        /// <summary>
        /// Both password dates begin at a fixed date in the past, so any comparison of
        /// PasswordExpires with the current time treats a new user as already expired until the
        /// date is set.
        /// </summary>
        public DateTime PasswordExpires { get; set; }
        public long TimeZone { get; set; }
        public int Location { get; set; }
        /// <summary>
        /// A new user is inactive, because the constructor sets Active to false.
        /// </summary>
        public bool Active { get; set; }


        public bool OutOfOffice { get; set; }
        public string FBGUID { get; set; }
        public string CustomURL { get; set; }
        public string DefaultViewer { get; set; }

        /// <summary>
        /// The property has the same name as its enum type, so StartScreen.ProjectSearch in the
        /// constructor resolves to the enum member, under the C# rule for a member named like its
        /// type.
        /// </summary>
        public StartScreen StartScreen { get; set; }
        public bool ResetPasswordExpires { get; set; }


        /// <summary>
        /// The property again shares its type's name, and the constructor gives every user built
        /// here RecordManager unless the caller overwrites it afterwards.
        /// </summary>
        public RecordManagementRights RecordManagementRights { get; set; }
        public bool LockRequest { get; set; }
        public bool GroupAdmin { get; set; }
        public bool IsESUser { get; set; }

        public string Custom1 { get; set; }
        public string Custom2 { get; set; }
        public string Custom3 { get; set; }
        public string Custom4 { get; set; }
        public string Custom5 { get; set; }
        public string Custom6 { get; set; }
        /// <summary>
        /// Zero on a new user, because the constructor links no delegate.
        /// </summary>
        public long DelegateUserID { get; set; }

        public string CustomSort { get; set; }
        public ObjectSyncFlag SyncFlag { get; set; }
        public ViewerContextType ViewerContext { get; set; }
        public FBCollection ExtendedProperties { get; set; }
        public long TotalCount { get; set; }
        public int ObjectType { get; set; }

        public List<Checkout> Checkouts { get; set; }
        public List<Group> Groups { get; set; }
        public List<Password> PasswordHistory { get; set; }
        public List<Project> Projects { get; set; }
        public List<Request> Requests { get; set; }
        public List<RoutedItem> RoutedItems { get; set; }
        public List<Stamp> Stamps { get; set; }
        public List<File> Clipboard { get; set; }
        public List<SubDivider> SubDividerClipboard { get; set; }
        public List<UserGridSetting> UserGridSettings { get; set; }
        public List<UserSetting> UserSettings { get; set; }

        public User()
        {
            UserID = 0;
            Name = string.Empty;
            DisplayName = string.Empty;
            Password = string.Empty;
            PasswordModified = string.Empty;
            Email = string.Empty;
            Address1 = string.Empty;
            Address2 = string.Empty;
            City = string.Empty;
            State = string.Empty;
            Zip = string.Empty;
            Phone = string.Empty;
            Fax = string.Empty;
            Website = string.Empty;
            ForcePassword = false;
            Admin = false;
            AccessAdmin = false;
            Hidden = false;
            Status = 0;
            ClipboardOnly = false;
            FormsOnly = false;
            PasswordDate = new DateTime(1990, 01, 01);
            PasswordExpires = new DateTime(1990, 01, 01);
            TimeZone = 0;
            Location = 0;
            Active = false;
            OutOfOffice = false;
            FBGUID = string.Empty;
            CustomURL = string.Empty;
            DefaultViewer = string.Empty;
            StartScreen = StartScreen.ProjectSearch;
            ResetPasswordExpires = false;
            RecordManagementRights = RecordManagementRights.RecordManager;
            LockRequest = false;
            GroupAdmin = false;
            IsESUser = false;
            Custom1 = string.Empty;
            Custom2 = string.Empty;
            Custom3 = string.Empty;
            Custom4 = string.Empty;
            Custom5 = string.Empty;
            Custom6 = string.Empty;
            DelegateUserID = 0;
        }
    }
}
