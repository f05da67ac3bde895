/*
 * Checks the machine for what the selected version needs (.NET level, IIS, operating system,
 * PowerShell 3 and, from version 8.0, database compatibility), shows an OK or cancel image for
 * each check, then hands off to the next wizard step. Each constructor sets TasktoPerform and the
 * target version, then runs PrerequisiteValidation at once. The Next button appears only when
 * every check passes; otherwise Retry appears and reruns the same validation. Check methods store
 * results in fields and report problems through DisplayErrorInfoText, which keeps only the first
 * message. btnNext_Click swaps the grid's content for the upgrade, sample-install or
 * site-configuration control, chosen by TasktoPerform.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.IO;
using System.Data;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using Microsoft.Win32;
using RenvoTec.Controls;
using System.Diagnostics;
using System.Data.SqlClient;

namespace RenvoTec
{
    public partial class PrerequisitesControl : System.Windows.Controls.UserControl
    {
        /// <summary>
        /// Filled by CheckOsVersion from Environment.OSVersion, and compared there against two
        /// labels.
        /// </summary>
        string _winVersion = String.Empty;
        readonly string _windir = Environment.SystemDirectory;
        string _imgOk = "Resources/ok-30x30.png";
        string _imgCancel = "Resources/cancel-30x30.png";
        /// <summary>
        /// Stays 0.0 when no file is given, so every version gate (7.0, 7.3, 8.0, 8.1) fails: the
        /// .NET 4 check is used and the database check is skipped.
        /// </summary>
        readonly Version _versionToInstall = new Version(0, 0);
        /// <summary>
        /// Settings passed between wizard steps; null when built by the upgrade constructor, and
        /// read only by the install branches of btnNext_Click.
        /// </summary>
        readonly IDictionary<string, string> _dic;

        /// <summary>
        /// Holds Install, InstallSample or Upgrade; btnNext_Click compares it by exact string.
        /// </summary>
        public string TasktoPerform = "Install";

        bool _iisInstalledAndValid;
        bool _smtpInstalled;
        bool _validOSinstalled;
        bool _powershellinstalled;
        /// <summary>
        /// Major IIS version from the registry, passed on to the configuration controls.
        /// </summary>
        int _currentIisVersion;
        readonly ExtendedFBFile _selectedFbFile;
        /// <summary>
        /// Set only by the upgrade constructor; the install path passes it on as null.
        /// </summary>
        readonly FBInstance _fbinst;

        public PrerequisitesControl()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// Install path: a Sample entry equal to exactly "YES" selects the sample install, and any
        /// other value keeps Install.
        /// </summary>
        public PrerequisitesControl(IDictionary<string, string> dic, ExtendedFBFile selectedFbFile)
        {
            _dic = dic;
            _selectedFbFile = selectedFbFile;
            this.InitializeComponent();
            Copyright.Text = string.Format("Copyright {0}, Example Vendor Ltd.", DateTime.Now.Year);
            if (dic.ContainsKey("Sample"))
                TasktoPerform = dic["Sample"].Equals("YES") ? "InstallSample" : "Install";

            // A KeyValue that does not parse as a Version throws here, outside the try below, so
            // the constructor fails.
            if (selectedFbFile != null)
                _versionToInstall = new Version(selectedFbFile.KeyValue);

            try
            {
                PrerequisiteValidation();
            }
            catch (Exception ex)
            {
                DisplayErrorInfoText("An error occurred while checking prerequisites.");
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace);
            }
        }

        /// <summary>
        /// Upgrade path: selectedFbFile must not be null, because its KeyValue is parsed without a
        /// check.
        /// </summary>
        public PrerequisitesControl(ExtendedFBFile selectedFbFile, FBInstance fbinst)
        {
            _selectedFbFile = selectedFbFile;
            _fbinst = fbinst;
            this.InitializeComponent();

            lblConfiguration.Text = null;
            lblInstallation.Text = null;
            Copyright.Text = string.Format("Copyright {0}, Example Vendor Ltd.", DateTime.Now.Year);
            TasktoPerform = "Upgrade";
            _versionToInstall = new Version(selectedFbFile.KeyValue);

            try
            {
                PrerequisiteValidation();
            }
            catch (Exception ex)
            {
                DisplayErrorInfoText("An error occurred while checking prerequisites.");
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace);
            }
        }

        private void PrerequisiteValidation()
        {
            // Retry is hidden while checks run and shown again only when a check fails; if
            // validation throws, the retry handler's catch shows it again but the constructors'
            // catches do not.
            btnRetryPrerequisites.IsEnabled = false;
            btnRetryPrerequisites.Visibility = Visibility.Hidden;

            // IIS
            _currentIisVersion = GetIisVersion().Major;

            // .NET 4 or .NET 4.5
            bool isNetVersionFound = CheckDotNetInstallation();

            if (isNetVersionFound)
                imgNet4.Source = GetImage(_imgOk);
            else
                imgNet4.Source = GetImage(_imgCancel);

            // IIS
            CheckIis();

            if (_iisInstalledAndValid)
                imgIIS.Source = GetImage(_imgOk);
            else
                imgIIS.Source = GetImage(_imgCancel);

            // SMTP
            CheckSmtp();

            if (_smtpInstalled)
                imgSMTP.Source = GetImage(_imgOk);
            else
                imgSMTP.Source = GetImage(_imgCancel);

            // OS 
            CheckOsVersion();

            if (_validOSinstalled)
                imgOS.Source = GetImage(_imgOk);
            else
                imgOS.Source = GetImage(_imgCancel);

            // PowerShell 3.0
            CheckPowerShell();

            if (_powershellinstalled)
                imgPowerShell.Source = GetImage(_imgOk);
            else
                imgPowerShell.Source = GetImage(_imgCancel);

            // DB Compatibility
            if (_versionToInstall >= new Version(8, 0, 0, 0))
            {
                // The DB compatibility row is made visible only for an instance flagged
                // FBUpgradingTo8; with a null instance the ?? yields false.
                if (_fbinst?.FBUpgradingTo8 ?? false)
                {
                    lblDBCompatibility.Visibility = Visibility.Visible;
                    imgDBCompatibility.Visibility = Visibility.Visible;
                }
            }

            // The database check runs for 8.0 and later whether or not its row is visible; with no
            // connection string it returns true, so installs without an instance pass.
            bool dBCompatibility = true;
            if (_versionToInstall >= new Version(8, 0, 0, 0))
                dBCompatibility = CheckDBCompatibility();

            if (dBCompatibility)
                imgDBCompatibility.Source = GetImage(_imgOk);
            else
                imgDBCompatibility.Source = GetImage(_imgCancel);

            // All six results must be true before Next is offered.
            if (isNetVersionFound && _iisInstalledAndValid && _smtpInstalled && _validOSinstalled && _powershellinstalled && dBCompatibility)
            {
                btnNext.IsEnabled = true;
                btnNext.Visibility = Visibility.Visible;
            }
            else
            {
                btnRetryPrerequisites.Visibility = Visibility.Visible;
                btnRetryPrerequisites.IsEnabled = true;

                btnNext.IsEnabled = false;
                btnNext.Visibility = Visibility.Hidden;
            }
        }

        internal static ImageSource GetImage(string psResourceName)
        {
            return BitmapFrame.Create(
                new Uri("pack://application:,,,/RenvoTec;component/" + psResourceName, UriKind.RelativeOrAbsolute));
        }

        /// <summary>
        /// Tests the highest threshold first, so a target of 7.5 fails the 8.1 test, matches 7.3
        /// and uses CheckNet452.
        /// </summary>
        private bool CheckDotNetInstallation()
        {
            // Matrix:
            // v8.1, .NET 4.8
            // v7.3, .NET 4.5.2
            // v7, .NET 4.5
            // Everything else, .NET 4   

            if (_versionToInstall >= new Version(8, 1, 0, 0))
                return CheckNet48();

            if (_versionToInstall >= new Version(7, 3, 0, 0))
                return CheckNet452();

            if (_versionToInstall >= new Version(7, 0, 0, 0))
                return CheckNet45();

            return CheckNet4();
        }

        private bool CheckNet4()
        {
            // Only the presence of the v4 key matters; no release value is read.
            using (RegistryKey ndpKey = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\"))
            {
                if (ndpKey != null)
                    return true;
                else
                {
                    DisplayErrorInfoText(".NET 4.0 Framework is not installed");
                    return false;
                }
            }
        }

        private bool CheckNet45()
        {
            RegistryKey ndpKey = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full\");
            if (ndpKey != null)
            {
                try
                {
                    // The cast throws when Release is missing or not an integer, and the catch
                    // turns that into the same not-installed result.
                    if ((int)ndpKey.GetValue("Release") >= 378389)
                        return true;
                    else
                    {
                        DisplayErrorInfoText(".NET 4.5 Framework is not installed");
                        return false;
                    }
                }
                catch
                {
                    DisplayErrorInfoText(".NET 4.5 Framework is not installed");
                    return false;
                }
            }
            else
            {
                DisplayErrorInfoText(".NET 4.5 Framework is not installed");
                return false;
            }
        }

        private bool CheckNet452()
        {
            RegistryKey ndpKey = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full\");
            if (ndpKey != null)
            {
                try
                {
                    // Same pattern as CheckNet45 with a higher Release threshold; a missing value
                    // lands in the catch.
                    if ((int)ndpKey.GetValue("Release") >= 379893)
                        return true;
                    else
                    {
                        DisplayErrorInfoText(".NET 4.5.2 Framework is not installed");
                        return false;
                    }
                }
                catch
                {
                    DisplayErrorInfoText(".NET 4.5.2 Framework is not installed");
                    return false;
                }
            }
            else
            {
                DisplayErrorInfoText(".NET 4.5.2 Framework is not installed");
                return false;
            }
        }

        private bool CheckNet48()
        {
            RegistryKey ndpKey = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full\");
            if (ndpKey != null)
            {
                try
                {
                    // Same pattern again with the highest Release threshold of the three.
                    if ((int)ndpKey.GetValue("Release") >= 528040)
                        return true;
                    else
                    {
                        DisplayErrorInfoText(".NET 4.8 Framework is not installed");
                        return false;
                    }
                }
                catch
                {
                    DisplayErrorInfoText(".NET 4.8 Framework is not installed");
                    return false;
                }
            }
            else
            {
                DisplayErrorInfoText(".NET 4.8 Framework is not installed");
                return false;
            }
        }

        private void CheckPowerShell()
        {
            RegistryKey key = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Microsoft\PowerShell\3\");
            if (key != null)
            {
                try
                {
                    // Install must equal exactly 1; a missing value makes the cast throw, which
                    // the catch treats as not installed.
                    if ((int)key.GetValue("Install") == 1)
                    {
                        _powershellinstalled = true;
                    }
                    else
                    {
                        DisplayErrorInfoText("PowerShell 3 is not installed");
                        _powershellinstalled = false;
                    }
                }
                catch
                {
                    DisplayErrorInfoText("PowerShell 3 is not installed");
                    _powershellinstalled = false;
                }
            }
            else
            {
                DisplayErrorInfoText("PowerShell 3 is not installed");
                _powershellinstalled = false;
            }
        }

        /// <summary>
        /// When inetmgr.exe is missing, _iisInstalledAndValid keeps its previous value, which
        /// starts as false. A Retry does not clear an earlier true.
        /// </summary>
        private void CheckIis()
        {
            // The IIS manager executable is the presence test, and the version then comes from
            // GetIisVersion, which falls back to 7.0; so a present executable with no readable
            // version passes.
            if (File.Exists(Environment.SystemDirectory + @"\inetsrv\inetmgr.exe"))
            {
                if (GetIisVersion().Major >= 6)
                {
                    _iisInstalledAndValid = true;
                }
                else
                {
                    _iisInstalledAndValid = false;
                    DisplayErrorInfoText("IIS version is not supported");
                }
            }
        }

        private void CheckSmtp()
        {
            // Sets the flag unconditionally, so the SMTP row always shows the OK image.
            _smtpInstalled = true;
        }

        private void CheckOsVersion()
        {
            OperatingSystem osInfo = Environment.OSVersion;
            PlatformID platformId = osInfo.Platform;

            // Win32Windows is labeled by minor version and Win32NT by major version; unmatched
            // values leave _winVersion as it was.
            switch (platformId)
            {
                case PlatformID.Win32Windows:
                    int verMinor = osInfo.Version.Minor;
                    switch (verMinor)
                    {
                        case 0: _winVersion = "Windows 95"; break;
                        case 10:
                            _winVersion = (osInfo.Version.Revision.ToString() == "2222A") ? "Windows 98 Second Edition" : "Windows 98";
                            break;
                        case 90: _winVersion = "Windows Me"; break;
                    }
                    break;
                case PlatformID.Win32NT:
                    int verMajor = osInfo.Version.Major;
                    switch (verMajor)
                    {
                        case 3: _winVersion = "Windows NT 3.51"; break;
                        case 4: _winVersion = "Windows NT 4.0"; break;
                        case 5:
                            _winVersion = (osInfo.Version.Minor == 0) ? "Windows 2000" : "Windows XP";
                            break;
                    }
                    break;
            }
            // Any major version of 6 or more overrides the switch, so a major version of 10 is
            // also labeled "Windows Vista/7/8".
            if (osInfo.Version.Major >= 6)
                _winVersion = "Windows Vista/7/8";

            // Only that label and "Windows XP" can pass; for them, a target of 7.0 or later also
            // needs a 64-bit operating system.
            if (_winVersion.Equals("Windows XP") || (_winVersion.Equals("Windows Vista/7/8")))
            {
                if (_versionToInstall >= new Version(7, 0, 0, 0))
                {
                    _validOSinstalled = Environment.Is64BitOperatingSystem;
                    if (!_validOSinstalled)
                    {
                        DisplayErrorInfoText("Version 7 is supported on 64-bit only");
                    }
                }
                else
                {
                    _validOSinstalled = true;
                }
            }
            else
            {
                _validOSinstalled = false;
                DisplayErrorInfoText("Operating System is not supported");
            }
        }

        private void btn_Cancel_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Replaces this control's own grid content with the main screen rather than
                // closing anything.
                this.grdPrerequisitesControl.Children.Clear();
                this.grdPrerequisitesControl.Children.Add(new MainScreenControl());
            }
            catch (Exception x)
            {
                LogHelper.Log(x.Message + Environment.NewLine + x.StackTrace);
                System.Windows.MessageBox.Show(x.Message, Application.Current.MainWindow.Title, MessageBoxButton.OK, MessageBoxImage.Warning);
            }
        }

        private void btnNext_Click(object sender, RoutedEventArgs e)
        {
            try 
            {
                if (TasktoPerform.Equals("Upgrade"))
                {
                    this.grdPrerequisitesControl.Children.Clear();
                    // An upgrade flagged FBUpgradingTo8 gets the dedicated version 8 upgrade
                    // control; other upgrades get the general one.
                    if (this._fbinst.FBUpgradingTo8)
                    {
                        this.grdPrerequisitesControl.Children.Add(new FB8UpgradeControl(_fbinst, _selectedFbFile));
                    }
                    else
                    {
                        this.grdPrerequisitesControl.Children.Add(new UpgradeControl(_selectedFbFile, _fbinst));
                    }
                }
                else if (TasktoPerform.Equals("InstallSample"))
                {
                    // An existing SiteName is removed first, because Add throws on a duplicate
                    // key, so the sample always gets its fixed site name.
                    if (_dic.ContainsKey("SiteName"))
                        _dic.Remove("SiteName");
                    this._dic.Add("SiteName", "FB7Sample");
                    this.grdPrerequisitesControl.Children.Clear();
                    this.grdPrerequisitesControl.Children.Add(new DatabaseConfigurationControl(_fbinst, _dic, _currentIisVersion, _selectedFbFile));
                }
                else
                {
                    this.grdPrerequisitesControl.Children.Clear();
                    this.grdPrerequisitesControl.Children.Add(new SiteConfigurationControl(_fbinst, _dic, _currentIisVersion, _selectedFbFile));
                }
            }
            catch (Exception x)
            {
                LogHelper.Log(x.Message + Environment.NewLine + x.StackTrace);
                System.Windows.MessageBox.Show(x.Message, Application.Current.MainWindow.Title, MessageBoxButton.OK, MessageBoxImage.Warning);
            }
        }

        /// <summary>
        /// Reads MajorVersion and MinorVersion under InetStp; a missing key, a missing value (read
        /// as the -1 default) or any read error returns 7.0 instead of failing.
        /// </summary>
        public Version GetIisVersion()
        {
            try
            {
                using (var iisKey = Registry.LocalMachine.OpenSubKey(@"Software\Microsoft\InetStp", false))
                {
                    if (iisKey == null)
                        return new Version(7, 0);
                    var majorVersion = (int)iisKey.GetValue("MajorVersion", -1);
                    var minorVersion = (int)iisKey.GetValue("MinorVersion", -1);
                    if (majorVersion == -1 || minorVersion == -1)
                        return new Version(7, 0);
                    return new Version(majorVersion, minorVersion);
                }
            }
            catch
            {
                return new Version(7, 0);
            }
        }

        private bool CheckDBCompatibility()
        {
            // Skipped when there is no instance or no connection string, and that case counts as
            // compatible.
            if(!String.IsNullOrEmpty(_fbinst?.MyConnStr))
            {
                using (SqlConnection conn = new SqlConnection(_fbinst.MyConnStr))
                {
                    // Open and query failures are not caught here; they reach the caller's catch,
                    // which shows a generic error.
                    conn.Open();

                    SqlCommand cmd = new SqlCommand("Select compatibility_level from sys.databases where name = @name", conn);
                    // A null database name is sent as DBNull.
                    cmd.Parameters.AddWithValue("@name", (object)_fbinst.MyDatabase ?? DBNull.Value);
                    object oVal = cmd.ExecuteScalar();

                    int nVal = 0;
                    // A numeric level below 130 fails, for example 120 fails and 130 passes; text
                    // that does not parse as a number is treated as compatible.
                    if (Int32.TryParse(oVal.ToString(), out nVal))
                    {
                        if (nVal < 130)                        
                            return false;                        
                    }
                }
            }

            return true;
        }

        private void DisplayErrorInfoText(string errorText)
        {
            // Only the first message is kept; once the text block holds anything, later messages
            // are dropped, including those from a retry.
            if(String.IsNullOrEmpty(txtPrerequisites_Error.Text))
                txtPrerequisites_Error.Text = errorText;
        }

        private void btnRetryPrerequisites_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Reruns every check, which refreshes each image and the Next and Retry buttons.
                PrerequisiteValidation();
            }
            catch (Exception ex)
            {
                DisplayErrorInfoText("An error occurred while checking prerequisites.");
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace);
                btnRetryPrerequisites.Visibility = Visibility.Visible;
                btnRetryPrerequisites.IsEnabled = true;
            }
        }
    }
}
