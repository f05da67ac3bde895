/*
 * Holds the state of a business-layer object: lists of the system's configured objects, login and
 * Active Directory credentials, license state, local caches, rule type lists and scripting hosts.
 * It declares no methods beyond an empty constructor. Apart from the few fields with initializers,
 * every member starts null, false or zero until other code assigns it.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Management.Automation.Runspaces;
using Core.Models.Shared;

namespace Core.Models {

    public class BaseBusiness {

        #region Variables and Properties

        /// <summary>
        /// One SHA-1 instance is created for each BaseBusiness and kept for that object's lifetime.
        /// </summary>
        private System.Security.Cryptography.HashAlgorithm HashAlgorithm = new System.Security.Cryptography.SHA1CryptoServiceProvider();

        // dictionary to store mask format for masked fields
        public Dictionary<string, string> MaskFormatList = new Dictionary<string, string>();


        /// <summary>
        /// Null until it is first filled; it holds CachedAppliedGroup entries, each pairing a user
        /// and a project with a Group.
        /// </summary>
        private List<CachedAppliedGroup> LocalCachedAppliedGroupsCollection = null;

        public List<Route> AutomationProcesses { get; set; }
        public List<Dashboard> Dashboards { get; set; }
        public List<DocLocation> DocLocations { get; set; }
        public List<Group> Groups { get; set; }

        public List<Monitor> Monitors { get; set; }
        public List<Plugin> Plugins { get; set; }
        public List<Project> Projects { get; set; }
        public List<Report> Reports { get; set; }
        public List<Scope> Scopes { get; set; }
        public List<Server> Servers { get; set; }
        public List<ServerGroup> ServerGroups { get; set; }
        public List<Setting> Settings { get; set; }
        public List<Stamp> Stamps { get; set; }
        public List<User> Users { get; set; }
        public List<Vendor> Vendors { get; set; }
        public List<Widget> Widgets { get; set; }
        public List<FileRelation> FileRelations { get; set; }
        public List<ScheduledJob> ScheduledJobs { get; set; }
        public List<ExtendedProperty> ExtendedProperties { get; set; }

        public List<Integration> Integrations { get; set; }
        public List<DevKey> DevKeys { get; set; }

        public List<SecurityHeader> SecurityHeaders { get; set; }
        public List<IPAddressRange> IPAddressRanges { get; set; }

        private List<string> m_ADAllowedDomains { get; set; }



        private FBOCRA OCREngine { get; set; }

        /// <summary>
        /// Five separate lists of Type, one per kind, all starting empty; nothing here fills them.
        /// </summary>
        private List<Type> ConditionTypes = new List<Type>();
        private List<Type> ActionTypes = new List<Type>();
        private List<Type> TermTypes = new List<Type>();
        private List<Type> OEMTermTypes = new List<Type>();
        private List<Type> OEMActionTypes = new List<Type>();

        /// <summary>
        /// Both scripting hosts start null; psRunSpace is a PowerShell Runspace, which is
        /// disposable once created.
        /// </summary>
        private object msScript = null;
        private Runspace psRunSpace = null;

        /// <summary>
        /// The flag starts false even though the date starts far in the past; they are separate
        /// fields, and nothing here derives one from the other.
        /// </summary>
        private DateTime m_LicenseExpirationDate = new DateTime(1990, 1, 1);
        private bool m_IsLicenseExpired = false;

        #region Private Methods

        private string Password { get; set; }

        private User LoggedInUser { get; set; }

        private string Contact { get; set; }

        private bool LoggedIn { get; set; }

        /// <summary>
        /// Current User token.
        /// </summary>
        private string CurrentGuid { get; set; }

        /// <summary>
        /// License variable.
        /// </summary>
        private Hashtable License { get; set; }

        /// <summary>
        /// List of methods which validate logged in user.
        /// </summary>
        private List<string> BusinessLevelBypassList { get; set; }

        private int EveryDocumentRouteOccurances { get; set; }

        private const string BypassString = "BYPASS-YOUR_BYPASS_SECRET";

        private string LogFile { get; set; }

        #endregion

        /// <summary>
        /// Protected, so subclasses reach the BaseData connection and paths through it; it is null
        /// until assigned.
        /// </summary>
        protected BaseData m_DataObject { get; set; }

        private FBHashTable_Objects m_CacheTable = null;
        /// <summary>
        /// Public and settable, and null until a caller assigns it, since the constructor sets
        /// nothing.
        /// </summary>
        public object oLock { get; set; }

        #region Constructor

        public BaseBusiness() {}
        #endregion

        private FBHashTable_Objects m_LocalCachedProjectLinksDatasets = null;

        /// <summary>
        /// Expression-bodied, so each read builds a new two-item list; adding to the result has no
        /// effect on the next read.
        /// </summary>
        private List<string> ADAdminGroups => new List<string> { "FBADMIN", "SYSADMIN" };

        private string m_ADPath { get; set; }
        private string m_ADUser { get; set; }
        private string m_ADPassWord { get; set; }
        private string m_FBUser { get; set; }
        private string m_FBPassWord { get; set; }
        private bool m_LoggingInWithAD { get; set; }

        private string m_IPAddress { get; set; }

        #region Local Cache Globals and Fields
        private List<Models.Enums.ObjectType> m_CacheTypes { get; set; }
        #endregion

        /// <summary>
        /// A value type, so assigning a property on a copy taken from a list does not change the
        /// stored entry; the whole struct must be written back.
        /// </summary>
        public struct CachedAppliedGroup {
            public long UserID { get; set; }

            public long ProjectID { get; set; }

            public Group AppGroup { get; set; }
        }

        #endregion
    }
}
