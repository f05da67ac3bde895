/*
 * Checks that settings saved by Settings.Register can be read back with a plain XmlSerializer on
 * the same file, that registering a location again replaces its entry, and how ForInstallation
 * builds a site's address. It also checks that HTMLHelper.GetHTMLAttribute rewrites only the value
 * of the named input. Each settings test gets its own temp file, which is deleted afterwards.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Xml.Serialization;
using RenvoTec;
using RenvoTec.Helpers;
using RenvoTec.Models;
using Xunit;

namespace RenvoTec.Tests
{
    public class SettingsTests : IDisposable
    {
        /// <summary>
        /// A fresh GUID per test instance stops tests from sharing a settings file, because xUnit
        /// builds a new instance for each test and Dispose removes the file.
        /// </summary>
        private readonly string _path = Path.Combine(Path.GetTempPath(), "RenvoTec." + Guid.NewGuid().ToString("N") + ".settings");

        public void Dispose()
        {
            File.Delete(_path);
        }

        // Read as MainScreenControl reads the file.
        private Settings ReadAsMainScreen()
        {
            using (TextReader reader = new StreamReader(_path))
                return (Settings)new XmlSerializer(typeof(Settings)).Deserialize(reader);
        }

        [Fact]
        public void AnInstalledSiteIsWrittenAndReadBackByTheMainScreen()
        {
            RegisteredSite site = RegisteredSite.ForInstallation(@"C:\inetpub\JalneVan\FB", "FB", "https://", "VirtualWebsite", "80", "SRV01");
            Settings.Register(_path, site);

            RegisteredSite read = Assert.Single(ReadAsMainScreen().RegisteredSites);
            Assert.Equal(@"C:\inetpub\JalneVan\FB", read.Location);
            Assert.Equal("https://SRV01/FB", read.Name);
        }

        [Fact]
        public void RegisteringALocationAgainReplacesOnlyItsEntry()
        {
            // Before any Register call the file does not exist, and Load is expected to give an
            // empty list rather than fail.
            Assert.Empty(Settings.Load(_path).RegisteredSites);
            Settings.Register(_path, new RegisteredSite(@"C:\sites\A", "7.5", "SQL1", "A", "http://SRV01/A"));
            Settings.Register(_path, new RegisteredSite(@"C:\sites\B", "7.5", "SQL1", "B", "http://SRV01/B"));
            // This path differs from A's only in case, so it must match A's entry and replace it
            // rather than add a third.
            Settings.Register(_path, new RegisteredSite(@"c:\SITES\a", "8.1", "SQL1", "A", "http://SRV01:81"));

            List<RegisteredSite> sites = ReadAsMainScreen().RegisteredSites;
            // The replacement lands after B, not in A's old slot, and keeps the path spelled as it
            // was given.
            Assert.Equal(new[] { @"C:\sites\B", @"c:\SITES\a" }, sites.ConvertAll(s => s.Location));
            Assert.Equal("http://SRV01:81", sites[1].Name);
        }

        [Fact]
        public void ADedicatedWebsiteIsReachedOnItsPort()
        {
            // A dedicated website is named by server and port, 8080 here, with no alias path.
            Assert.Equal("http://SRV01:8080", RegisteredSite.ForInstallation(@"C:\x", "FB", "http://", "NewWebsite", "8080", "SRV01").Name);
        }
    }

    public class HTMLHelperTests
    {
        [Fact]
        public void TheNamedInputGetsItsNewValueAndOthersStay()
        {
            string html = "<form>\n<input type=\"hidden\" name=\"FBPROJECTID\" value=\"12\">\n<input name=\"Other\" value=\"keep\">\n</form>";
            byte[] result = HTMLHelper.GetHTMLAttribute(Encoding.ASCII.GetBytes(html),
                new List<ReplaceField> { new ReplaceField { FieldName = "FBPROJECTID", NewValue = "345" } });

            Assert.Equal(html.Replace("\"12\"", "\"345\""), Encoding.ASCII.GetString(result));
        }

        [Fact]
        public void AnInputBeforeTheNamedOneOnItsLineKeepsItsValue()
        {
            // Both inputs share one line, so the earlier Other input must not take the new value.
            string html = "<form><input name=\"Other\" value=\"keep\"><input type=\"hidden\" name=\"FBPROJECTID\" value=\"12\"></form>";
            byte[] result = HTMLHelper.GetHTMLAttribute(Encoding.ASCII.GetBytes(html),
                new List<ReplaceField> { new ReplaceField { FieldName = "FBPROJECTID", NewValue = "345" } });

            Assert.Equal(html.Replace("\"12\"", "\"345\""), Encoding.ASCII.GetString(result));
        }
    }
}
