/*
 * Holds a vendor's name, contact person and full name, with email, postal address, phone, fax and
 * website, plus lists of related groups, projects and routed items. The constructor sets every own
 * string to empty and the ID to zero, so no text field on a new vendor is null.
 */
using System.Collections.Generic;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    public class Vendor : IModelBase
    {
        public long VendorID { get; set; }
        public string Name { get; set; }
        public string Contact { get; set; }
        public string FullName { get; set; }
        public string Email { get; set; }
        public string Address1 { get; set; }
        public string Address2 { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Zip { get; set; }
        public string Phone { get; set; }
        public string Fax { get; set; }
        public string Website { get; set; }

        public string CustomSort { get; set; }
        public ObjectSyncFlag SyncFlag { get; set; }
        public ViewerContextType ViewerContext { get; set; }
        public FBCollection ExtendedProperties { get; set; }
        public long TotalCount { get; set; }
        public int ObjectType { get; set; }

        /// <summary>
        /// Groups, Projects and RoutedItems are not created by the constructor and stay null until
        /// assigned, unlike the string properties above, which never start null.
        /// </summary>
        public List<Group> Groups { get; set; }
        public List<Project> Projects { get; set; }
        public List<RoutedItem> RoutedItems { get; set; }

        public Vendor()
        {
            VendorID = 0;
            Name = string.Empty;
            Contact = string.Empty;
            FullName = string.Empty;
            Email = string.Empty;
            Address1 = string.Empty;
            Address2 = string.Empty;
            City = string.Empty;
            State = string.Empty;
            Zip = string.Empty;
            Phone = string.Empty;
            Fax = string.Empty;
            Website = string.Empty;
        }
    }
}
