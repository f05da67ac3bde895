/*
 * License states numbered 0 to 6; only Unlicensed has no Description. The numbers are not a
 * ranking: a check such as level >= 4 also takes in GeneralError (5) and LicenseExpired (6), not
 * just LicensedAndValidated.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum SystemLicenseLevel
    {
        Unlicensed = 0,

        [Description("Licensed And In Validation Grace Period")]
        LicensedAndInValidationGracePeriod = 1,

        [Description("Licensed But Invalid Validation")]
        LicensedButInvalidValidation = 2,

        [Description("Licensed But Validation Grace Period Expired")]
        LicensedButValidationGracePeriodExpired = 3,

        [Description("Licensed And Validated")]
        LicensedAndValidated = 4,

        [Description("General Error")]
        GeneralError = 5,

        [Description("License Expired")]
        LicenseExpired = 6
    }
}
