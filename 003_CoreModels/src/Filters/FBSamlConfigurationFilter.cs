/*
 * Settable criteria for SAML configuration entries: a service provider setting ID and name, an
 * identity provider setting ID, a server and an identity name, plus range start and length, sort
 * text and LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class FBSamlConfigurationFilter: IFilterBase
    {
        public long ServiceProviderSettingID { get; set; }
        public string ServiceName { get; set; }
        public long IdentityProviderSettingID { get; set; }
        public string Server { get; set; }
        public string IdentityName { get; set; }
        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }
        public int LoggedInUser { get; set; }
    }
}
