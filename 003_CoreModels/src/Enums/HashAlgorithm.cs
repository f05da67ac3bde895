using System;
using System.ComponentModel;

namespace Core.Models.Enums
{    
    /// <summary> The algorithm used for hashing index values</summary>
    [Serializable()]
    public enum HashAlgorithm
    {
        /// <summary> Version 4 Hasing (max 40-characters). Do not use for version 5 and higher repositories.</summary>
        [Description("Version 4 Hash (Version 4 Compatibility)")]
        JalneVan4 = -1,

        /// <summary>
        /// SHA1 is 0, so default(HashAlgorithm) is SHA1. The version 4 hash must be chosen
        /// explicitly.
        /// </summary>
        [Description("SHA-1 (Version 5 only)")]
        SHA1 = 0,
        SHA256 = 1,
        SHA384 = 2,
        MD5 = 9,
        SHA512 = 12
    };

}
