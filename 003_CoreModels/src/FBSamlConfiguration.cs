/*
 * Holds SAML single sign-on settings for one service provider and one identity provider as plain
 * get/set properties: identifiers, certificate material, service URLs and bindings, and flags for
 * which requests, responses and assertions are signed or encrypted. The constructor sets each
 * SAML-specific property to 0, empty or false. The members shared with the other models, from
 * CustomSort to ObjectType, are left at their CLR defaults.
 */
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    public class FBSamlConfiguration : IModelBase
    {
        public FBSamlConfiguration()
        {
            ServiceProviderSettingID = 0;
            ServiceName = string.Empty;
            // CertificatePassword, Certificate and PublicKey start as empty strings rather than
            // null, so string checks on a new instance see length 0.
            CertificatePassword = string.Empty;
            Certificate = string.Empty;
            PublicKey = string.Empty;
            AssertionConsumerServiceURL = string.Empty;
            IdentityProviderSettingID = 0;
            Server = string.Empty;
            IdentityName = string.Empty;
            CertificateFile = string.Empty;
            // Every signing and Want flag defaults to false, so none of these options is on until
            // explicitly set.
            SignAuthnRequest = false;
            SignLogoutRequest = false;
            SignLogoutResponse = false;
            SingleLogoutServiceBinding = string.Empty;
            SingleLogoutServiceURL = string.Empty;
            SingleSignOnServiceBinding = string.Empty;
            SingleSignOnServiceURL = string.Empty;
            WantAssertionEncrypted = false;
            WantAssertionSigned = false;
            WantLogoutRequestSigned = false;
            WantLogoutResponseSigned = false;
            WantSAMLResponseSigned = false;
        }
        public long ServiceProviderSettingID { get; set; }
        public string ServiceName { get; set; }
        public string CertificatePassword { get; set; }
        public string Certificate { get; set; }
        public string PublicKey { get; set; }
        public string AssertionConsumerServiceURL { get; set; }
        public long IdentityProviderSettingID { get; set; }
        public string Server { get; set; }
        public string IdentityName { get; set; }
        public string CertificateFile { get; set; }
        public bool SignAuthnRequest { get; set; }
        public bool SignLogoutRequest { get; set; }
        public bool SignLogoutResponse { get; set; }
        public string SingleLogoutServiceBinding { get; set; }
        public string SingleLogoutServiceURL { get; set; }
        public string SingleSignOnServiceBinding { get; set; }
        public string SingleSignOnServiceURL { get; set; }
        public bool WantAssertionEncrypted { get; set; }
        public bool WantAssertionSigned { get; set; }
        public bool WantLogoutRequestSigned { get; set; }
        public bool WantLogoutResponseSigned { get; set; }
        public bool WantSAMLResponseSigned { get; set; }

        /// <summary>
        /// The constructor sets none of these: CustomSort and ExtendedProperties start null, and
        /// ObjectType stays 0 rather than being fixed to an enum member the way Document and
        /// ExtendedProperty fix theirs.
        /// </summary>
        public string CustomSort { get; set; }
        public ObjectSyncFlag SyncFlag { get; set; }
        public ViewerContextType ViewerContext { get; set; }
        public FBCollection ExtendedProperties { get; set; }
        public long TotalCount { get; set; }
        public int ObjectType { get; set; }
    }
}
