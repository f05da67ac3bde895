/*
 * Holds compile-time strings for the installer: document storage folders, XPath queries into a
 * configuration file, registry subkeys, install paths, access codes, an error message, UI header
 * text and site details. Because each member is const, its value is copied into the calling code
 * at compile time, so changing one means rebuilding every assembly that uses it.
 */
namespace RenvoTec.Constants
{
    public static class ProjectConstants
    {
        // Document Storage Location constants.
        public const string JalnevanVersionLocation = @"JalneVan\JalneVan Versions\";
        public const string JalnevanReleaseNotes = @"JalneVan\Release Notes\";

        // DBMigration constants
        public const string FBALLConnectionStringLocation = @"/configuration/connectionStrings/add[@name='FBAll']/@connectionString";
        public const string FBALLAppSettingsNode = @"/configuration/appSettings";

        //Globalization constants
        public const string CultureSettingsLocation = @"//globalization/@culture";
        public const string uiCultureSettingsLocation = @"//globalization/@uiCulture";

        // Registry Locations.
        public const string DotNet4Location = @"SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\";
        public const string DotNet45Location = @"SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full\";
        public const string PowerShell3 = @"SOFTWARE\Microsoft\PowerShell\3\";
        /// <summary>
        /// Begins with a backslash, so it is a suffix for a directory path rather than a full path.
        /// </summary>
        public const string IISLocation = @"\inetsrv\inetmgr.exe";
        public const string IISVersionKey = @"SYSTEM\CurrentControlSet\Services\W3SVC\Parameters";

        // Hard file locations
        public const string DefaultJalneVanInstallationLocation = @"inetpub\JalneVan\";
        public const string wwwroot = @"inetpub\wwwroot\";
        public const string DefaultDocStorageLocation = @"C:\JalneVan\JalnevanDocs";

        // Authentication
        public const string AuthenticationCode = "<authentication-code>";
        public const string BetaCode = "beta";
        public const string QABetaCode = "QAbeta";

        // Administrator error
        public const string AdminPrivilegeError = "You do not have administrator privilege";

        public const string JalneVanSiteURL = "https://products.vendor.example/";
        public const string JalneVanSiteLoginName = "<login-name>";
        public const string JalneVanSiteLoginPassword = "<password>";

        // Installer UI strings.
        public const string Header = "Central Installation 6.4";

        //Defaults
        public const string DefaultWebsiteName = "FB";

        public const string PreconfigWebsiteURL = "https://products.vendor.example/";
        public const string PreconfigWebsiteLoginName = "<login-name>";
        public const string PreconfigWebsiteLoginPassword = "<password>";
    }
}
