using System;
using System.Collections;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    /// <summary>
    /// Field object
    /// </summary>
    public class Field : IModelBase
    {
        /// <summary>
        /// Default constructor
        /// </summary>
        public Field()
        {
            // Same startup defaults as the other models: empty strings, 0 ids and 1 Jan 1990
            // dates. ModifiedByDate, ProjectLink, MinimumValue, MaximumValue, CustomSort and
            // ExtendedProperties are not set here and keep the language defaults.
            ProjectID = 0;
            FieldID = 0;
            Name = string.Empty;
            FieldNumber = 0;
            Display = false;
            Order = 0;
            Mask = string.Empty;
            KeyField = false;
            KeyVisualField = false;
            Required = false;
            MinLen = 0;
            MaxLen = 0;
            SortField = false;
            Unique = false;
            Type = FieldType.Unknown;
            // A non-generic ArrayList, so items come out as object and need a cast.
            FieldOptions = new ArrayList();
            DefaultValue = string.Empty;
            KeyVisualMask = string.Empty;
            SepRelation = false;
            DoubleEnter = false;
            ShowOnHomePage = false;
            RemoteID = 0;
            StorePLinkDataset = false;
            EnableFBDrive = false;
            DriveSortOrder = 0;
            CascadeParentField = 0;
            CascadeOptProjectID = 0;
            RelatedProject = 0;
            RelatedKeyField = 0;
            RelatedKeyVisualField = 0;
            CascadeLevel = 0;
            CreatedDate = new System.DateTime(1990, 1, 1);
            CreatedByID = 0;
            ModifiedDate = new System.DateTime(1990, 1, 1);
            ModifiedByID = 0;
            // CreatedDate and CreatedByID are set a second time here to the same values, so this
            // makes no difference to the result.
            CreatedDate = new System.DateTime(1990, 1, 1);
            CreatedByID = 0;
            DisplayLeadingZero = false;
            // Separators start empty, not culture defaults, so formatting code needs to allow for
            // an empty string.
            DecimalSeparator = "";
            ThousandthsSeparator = "";
            LabelCharacter = string.Empty;
            TrailingLabelCharacter = string.Empty;
            // Two decimal digits by default, so 1234.5 would be held as 1234.50.
            DecimalDigits = 2;
            DecimalRounding = 0;
            CalculationFormula = string.Empty;
            LineItemSumField = 0;
            // Status starts true, which the other new-field defaults treat as the active state.
            Status = true;
            Options = string.Empty;
        }

        /// <summary>
        /// ProjectID to set or get
        /// </summary>
        public long ProjectID { get; set; }

        /// <summary>
        /// FieldID to set or get
        /// </summary>
        public long FieldID { get; set; }

        /// <summary>
        /// Name to set or get
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// FieldNumber to set or get
        /// </summary>
        public int FieldNumber { get; set; }

        /// <summary>
        /// Display to set or get
        /// </summary>
        public bool Display { get; set; }

        /// <summary>
        /// Order to set or get
        /// </summary>
        public long Order { get; set; }

        /// <summary>
        /// Mask to set or get
        /// </summary>
        public string Mask { get; set; }

        /// <summary>
        /// KeyField to set or get
        /// </summary>
        public bool KeyField { get; set; }

        /// <summary>
        /// KeyVisualField to set or get
        /// </summary>
        public bool KeyVisualField { get; set; }

        /// <summary>
        /// KeyVisualMask to set or get
        /// </summary>
        public string KeyVisualMask { get; set; }

        /// <summary>
        /// Required to set or get
        /// </summary>
        public bool Required { get; set; }

        /// <summary>
        /// MinLen to set or get
        /// </summary>
        public long MinLen { get; set; }

        /// <summary>
        /// MaxLen to set or get
        /// </summary>
        public long MaxLen { get; set; }

        /// <summary>
        /// SortField to set or get
        /// </summary>
        public bool SortField { get; set; }

        /// <summary>
        /// Unique to set or get
        /// </summary>
        public bool Unique { get; set; }

        /// <summary>
        /// SepRelation to set or get
        /// </summary>
        public bool SepRelation { get; set; }

        /// <summary>
        /// Type to set or get
        /// </summary>
        public FieldType Type { get; set; }

        /// <summary>
        /// FieldOptions to set or get
        /// </summary>
        public ArrayList FieldOptions { get; set; }

        /// <summary>
        /// ProjectLink to set or get
        /// </summary>
        public FieldProjectLink ProjectLink { get; set; }

        /// <summary>
        /// DefaultValue to set or get
        /// </summary>
        public string DefaultValue { get; set; }

        /// <summary>
        /// DoubleEnter to set or get
        /// </summary>
        public bool DoubleEnter { get; set; }

        /// <summary>
        /// ShowOnHomePage to set or get
        /// </summary>
        public bool ShowOnHomePage { get; set; }

        /// <summary>
        /// RemoteID to set or get
        /// </summary>
        public long RemoteID { get; set; }

        /// <summary>
        /// StorePLinkDataset to set or get
        /// </summary>
        public bool StorePLinkDataset { get; set; }

        /// <summary>
        /// EnableFBDrive to set or get
        /// </summary>
        public bool EnableFBDrive { get; set; }

        /// <summary>
        /// DriveSortOrder to set or get
        /// </summary>
        public int DriveSortOrder { get; set; }

        /// <summary>
        /// CascadeParentField to set or get
        /// </summary>
        public int CascadeParentField { get; set; }

        /// <summary>
        /// CascadeOptProjectID to set or get
        /// </summary>
        public long CascadeOptProjectID { get; set; }

        /// <summary>
        /// RelatedProject to set or get
        /// </summary>
        public int RelatedProject { get; set; }

        /// <summary>
        /// RelatedKeyField to set or get
        /// </summary>
        public int RelatedKeyField { get; set; }

        /// <summary>
        /// RelatedKeyVisualField to set or get
        /// </summary>
        public int RelatedKeyVisualField { get; set; }

        /// <summary>
        /// CascadeLevel to set or get
        /// </summary>
        public int CascadeLevel { get; set; }

        /// <summary>
        /// ModifiedByDate to set or get
        /// </summary>
        public DateTime ModifiedByDate { get; set; }

        /// <summary>
        /// ModifiedByID to set or get
        /// </summary>
        public long ModifiedByID { get; set; }

        /// <summary>
        /// ModifiedDate to set or get
        /// </summary>
        public DateTime ModifiedDate { get; set; }

        /// <summary>
        /// CreatedByID to set or get
        /// </summary>
        public long CreatedByID { get; set; }

        /// <summary>
        /// CreatedDate to set or get
        /// </summary>
        public DateTime CreatedDate { get; set; }

        /// <summary>
        /// MinimumValue to set or get
        /// </summary>
        public int? MinimumValue { get; set; }

        /// <summary>
        /// MaximumValue to set or get
        /// </summary>
        public int? MaximumValue { get; set; }

        /// <summary>
        /// DisplayLeadingZero to set or get
        /// </summary>
        public bool DisplayLeadingZero { get; set; }

        /// <summary>
        /// DecimalSeparator to set or get
        /// </summary>
        public string DecimalSeparator { get; set; }

        /// <summary>
        /// ThousandthsSeparator to set or get
        /// </summary>
        public string ThousandthsSeparator { get; set; }

        /// <summary>
        /// LabelCharacter to set or get
        /// </summary>
        public string LabelCharacter { get; set; }

        /// <summary>
        /// TrailingLabelCharacter to set or get
        /// </summary>
        public string TrailingLabelCharacter { get; set; }

        /// <summary>
        /// DecimalDigits to set or get
        /// </summary>
        public int DecimalDigits { get; set; }

        /// <summary>
        /// DecimalRounding to set or get
        /// </summary>
        public int DecimalRounding { get; set; }

        /// <summary>
        /// Status to set or get
        /// </summary>
        public bool Status { get; set; }

        /// <summary>
        /// CalculationFormula to set or get
        /// </summary>
        public string CalculationFormula { get; set; }

        /// <summary>
        /// LineItemSumField to set or get
        /// </summary>
        public long LineItemSumField { get; set; }

        /// <summary>
        /// CustomSort to set or get
        /// </summary>
        public string CustomSort { get; set; }

        /// <summary>
        /// SyncFlag to set or get
        /// </summary>
        public ObjectSyncFlag SyncFlag { get; set; }

        /// <summary>
        /// ViewerContext to set or get
        /// </summary>
        public ViewerContextType ViewerContext { get; set; }

        /// <summary>
        /// ExtendedProperties to set or get
        /// </summary>
        public FBCollection ExtendedProperties { get; set; }

        /// <summary>
        /// TotalCount to set or get
        /// </summary>
        public long TotalCount { get; set; }

        /// <summary>
        /// ObjectType to set or get
        /// </summary>
        public int ObjectType { get; set; }

        /// <summary>
        /// Options
        /// </summary>
        public string Options { get; set; }
    }
}
