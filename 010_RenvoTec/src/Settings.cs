using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Xml.Serialization;

namespace RenvoTec
{
    /// <summary>
    /// The sites the installer knows, kept in %APPDATA%\RenvoTec.settings (XML). MainScreenControl lists them
    /// and writes the list back when it unloads; a finished installation adds its site.
    /// </summary>
    public class Settings
    {
        public List<RegisteredSite> RegisteredSites { get; set; } = new List<RegisteredSite>();

        /// <summary>The file MainScreenControl reads and writes: the roaming application data folder plus the assembly name and ".settings".</summary>
        public static string FilePath
        {
            get { return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\" + Assembly.GetExecutingAssembly().GetName().Name + ".settings"; }
        }

        /// <summary>Reads the file; with no file yet the list is empty.</summary>
        public static Settings Load(string path)
        {
            if (!File.Exists(path))
                return new Settings();
            using (TextReader reader = new StreamReader(path))
                return (Settings)new XmlSerializer(typeof(Settings)).Deserialize(reader);
        }

        public void Save(string path)
        {
            using (TextWriter writer = new StreamWriter(path))
                new XmlSerializer(typeof(Settings)).Serialize(writer, this);
        }

        /// <summary>Adds a site to the file at path, replacing an entry for the same location.</summary>
        public static void Register(string path, RegisteredSite site)
        {
            Settings settings = Load(path);
            settings.RegisteredSites.RemoveAll(s => string.Equals(s.Location, site.Location, StringComparison.OrdinalIgnoreCase));
            settings.RegisteredSites.Add(site);
            settings.Save(path);
        }
    }

    /// <summary>
    /// One installed site: Location is its folder (holding web.config) and Name its URL, the two values the main
    /// screen reads back; version, SQL server and database are refreshed from the site's database when listed.
    /// </summary>
    public class RegisteredSite
    {
        public RegisteredSite()
        {
        }

        public RegisteredSite(string location, string version, string sqlServer, string database, string name)
        {
            Location = location;
            Version = version;
            SQLServer = sqlServer;
            Database = database;
            Name = name;
        }

        /// <summary>
        /// The entry for a site just installed. Its URL is the one the desktop shortcut gets: a dedicated website
        /// ("NewWebsite") answers on its own port, an application under the Default Web Site at "/" plus its name.
        /// </summary>
        public static RegisteredSite ForInstallation(string location, string siteName, string httporhttps, string installationType, string port, string computerName)
        {
            string url = installationType.Equals("NewWebsite")
                ? httporhttps + computerName + ":" + port
                : httporhttps + computerName + "/" + siteName;
            return new RegisteredSite(location, string.Empty, string.Empty, string.Empty, url);
        }

        public string Location { get; set; }
        public string Version { get; set; }
        public string SQLServer { get; set; }
        public string Database { get; set; }
        public string Name { get; set; }
    }
}
