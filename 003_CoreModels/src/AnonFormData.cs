/*
 * Models anonymous visits and the form data they submit. An AnonVisit owns a list of AnonFormHist
 * records, and each AnonFormHist owns a list of AnonFormData key/value pairs; each child also
 * carries its parent's ID (AnonVisitID as a string, AnonFormHistID as a long). The two status
 * classes pair a numeric ID with display text, and AnonResetPasswordToken ties a token, its expiry
 * and a used flag to a visit. Each constructor sets its own string fields to empty and its child
 * lists to new empty lists, but leaves the shared CustomSort and ExtendedProperties null.
 */
using System;
using System.Collections.Generic;

namespace Core.Models {

    public class AnonFormHist :Interfaces.IModelBase {

        public long AnonFormHistID { get; set; }

        /// <summary>
        /// A string key, unlike the long IDs elsewhere, matching the string AnonVisit.AnonVisitID.
        /// </summary>
        public string AnonVisitID { get; set; }

        public long EformID { get; set; }

        /// <summary>
        /// Status is a raw long, not an enum, and nothing here restricts its range.
        /// </summary>
        public long Status { get; set; }

        public long DocumentID { get; set; }

        public string CustomSort { get; set; }

        public Enums.ObjectSyncFlag SyncFlag { get; set; }

        public Enums.ViewerContextType ViewerContext { get; set; }

        public Shared.FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        /// <summary>
        /// Starts as an empty list, so callers can Add to it without a null check unless the setter
        /// has been given null.
        /// </summary>
        public List<AnonFormData> AnonFormDatas{ get; set; }

        public AnonFormHist() {
            AnonFormHistID = 0;
            AnonVisitID = string.Empty;
            EformID = 0;
            Status = 0;
            DocumentID = 0;
            AnonFormDatas= new List<AnonFormData>();
        }

    }

    public class AnonFormData : Interfaces.IModelBase {

        public long AnonFormDataID { get; set; }

        public long AnonFormHistID { get; set; }

        /// <summary>
        /// Key and Value are free strings; nothing here stops two entries with the same Key in one
        /// AnonFormHist list.
        /// </summary>
        public string Key { get; set; }

        public string Value { get; set; }

        public string CustomSort { get; set; }

        public Enums.ObjectSyncFlag SyncFlag { get; set; }

        public Enums.ViewerContextType ViewerContext { get; set; }

        public Shared.FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        public AnonFormData() {
            AnonFormDataID = 0;
            AnonFormHistID = 0;
            Key = string.Empty;
            Value = string.Empty;
        }

    }

    public class AnonFormHistStatus : Interfaces.IModelBase {

        public long AnonFormHistStatusID { get; set; }

        public string StatusText { get; set; }

        public string CustomSort { get; set; }

        public Enums.ObjectSyncFlag SyncFlag { get; set; }

        public Enums.ViewerContextType ViewerContext { get; set; }

        public Shared.FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        public AnonFormHistStatus() {
            AnonFormHistStatusID = 0;
            StatusText = string.Empty;
        }

    }

    public class AnonResetPasswordToken : Interfaces.IModelBase {

        public long AnonResetPasswordTokenID { get; set; }

        public string Token { get; set; }

        public DateTime TokenExpires { get; set; }

        public bool IsUsed { get; set; }

        public string AnonVisitID { get; set; }

        public string CustomSort { get; set; }

        public Enums.ObjectSyncFlag SyncFlag { get; set; }

        public Enums.ViewerContextType ViewerContext { get; set; }

        public Shared.FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        public AnonResetPasswordToken() {
            AnonResetPasswordTokenID = 0;
            Token = string.Empty;
            // Starts at a date long past, so comparing TokenExpires with the current time reads a
            // fresh token as expired until a real expiry is set.
            TokenExpires = new DateTime(1900, 1, 1);
            IsUsed = false;
            AnonVisitID =string.Empty;
        }

    }
    public class AnonVisit : Interfaces.IModelBase {

        public string AnonVisitID { get; set; }

        public string Email { get; set; }

        /// <summary>
        /// Holds a password hash; nothing here computes or checks it.
        /// </summary>
        public string HashPassword { get; set; }

        public long Type { get; set; }

        public long DocumentID { get; set; }

        public long Status { get; set; }

        public string CustomSort { get; set; }

        public Enums.ObjectSyncFlag SyncFlag { get; set; }

        public Enums.ViewerContextType ViewerContext { get; set; }

        public Shared.FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        /// <summary>
        /// Starts empty; adding an AnonFormHist here does not set that record's AnonVisitID, which
        /// stays as the caller left it.
        /// </summary>
        public List<AnonFormHist> AnonFormHists { get; set; }

        public AnonVisit() {
            AnonVisitID = string.Empty;
            Email = string.Empty;
            HashPassword = string.Empty;
            Type = 0;
            DocumentID = 0;
            Status = 0;
            AnonFormHists = new List<AnonFormHist> ();
        }

    }

    public class AnonVisitStatus : Interfaces.IModelBase {

        public long AnonVisitStatusID { get; set; }

        public string StatusText { get; set; }

        public string CustomSort { get; set; }

        public Enums.ObjectSyncFlag SyncFlag { get; set; }

        public Enums.ViewerContextType ViewerContext { get; set; }

        public Shared.FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        public AnonVisitStatus() {
            AnonVisitStatusID = 0;
            StatusText = string.Empty;
        }

    }
}
