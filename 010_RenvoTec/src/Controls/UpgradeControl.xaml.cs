/*
 * Runs the in-place upgrade of one installed web site: it lists newer versions from an online feed
 * or from zip files already in the local versions folder, downloads the chosen package, and
 * replaces the site's files while keeping named folders. It then runs the package's SQL scripts
 * and restores the old Web.config settings into the new one. The constructors and UI handlers run
 * on the UI thread, and three BackgroundWorkers do the online check, the download and the upgrade.
 * The workers reach controls and the shared `Fbinst` through `Dispatcher.Invoke`. The upgrade
 * keeps a fixed order: stop the IIS site, read the old config, test SQL, replace files, run
 * scripts, rewrite config, then restart the site.
 */
using JalneVan.Filter;
using ICSharpCode.SharpZipLib.Zip;
using Microsoft.Web.Administration;
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Management;
using System.Text.RegularExpressions;
using System.Xml;
using System.Diagnostics;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media.Imaging;
using System.Windows.Media;

namespace RenvoTec.Controls
{
    /// <summary>
    /// Interaction logic for UpgradeControl.xaml
    /// </summary>

    public partial class UpgradeControl : UserControl
    {
        /// <summary>
        /// Instance being upgraded; its version, paths, URL, database and name box are read on the
        /// UI thread through Dispatcher.Invoke from worker code.
        /// </summary>
        private FBInstance Fbinst;
        /// <summary>
        /// Version chosen for the upgrade. It is set by the second constructor or by list
        /// selection, and read by btnNext, the download code and the upgrade worker for its name
        /// (Field[3]), version (KeyValue, Field[1]) and Documents.
        /// </summary>
        private ExtendedFBFile selectedFBFile;
        /// <summary>
        /// Items bound to the version list, each an ExtendedFBFile. It is rebuilt on the
        /// online-check worker thread and newest first because every item is inserted at index 0.
        /// </summary>
        private List<object> files;
        /// <summary>
        /// Full paths that ClearDirectory skips. Matching is exact string equality against the
        /// paths Directory.GetFiles/GetDirectories return, so casing and separators must match
        /// installationPath as read from Fbinst.
        /// </summary>
        private List<string> filesToPreserveThroughUpgrade;
        private List<string> directoriesToPreserveThroughUpgrade;
        /// <summary>
        /// Taken from the old Web.config's FBAll connection string before the files are wiped.
        /// Every SQL step uses it, and UpdateWebConfigFile writes it into the new config.
        /// </summary>
        private string sqlConnectionString = string.Empty;
        /// <summary>
        /// Folder of the extracted package's SQL scripts. It is set only after extraction, so the
        /// script steps must run after ExtractZippedFolder.
        /// </summary>
        private string SQLScriptsPath = string.Empty;
        /// <summary>
        /// Attached to its handlers in btnUpgrade_Click, which collapses and disables the button so
        /// the handlers are added once per control.
        /// </summary>
        BackgroundWorker UpgradeWorker = new BackgroundWorker();
        BackgroundWorker onlineCheckWorker = new BackgroundWorker();
        BackgroundWorker downloadWorker = new BackgroundWorker();
        IDictionary<string, string> dic;
        /// <summary>
        /// Scheme part of Fbinst.MyURL such as "https:". btnUpgrade_Click captures it on the UI
        /// thread, and SaveSSLInWebConfig tests it later.
        /// </summary>
        string _httporhttps = string.Empty;
        string windir = Environment.SystemDirectory;
        /// <summary>
        /// Root of the system drive, e.g. "C:\", prefixed to the local version and release-notes
        /// folders so paths become "C:\&lt;folder&gt;\...".
        /// </summary>
        string windrive = Path.GetPathRoot(Environment.SystemDirectory);
        private string imgOK = "Resources/ok-30x30.png";
        /// <summary>
        /// Value put into the online feed's Field[2] filter. The first constructor replaces this
        /// default with its caller's argument.
        /// </summary>
        private string searchFilter = "YES";
        /// <summary>
        /// Name used to find the IIS site or "/name" application under Default Web Site, and the
        /// application pool for LoadUserProfile. It comes from the instance's view-name text box.
        /// </summary>
        public string sitename = "";

        /// <summary>
        /// Browse mode: starts the background online version check, then warns if IIS shows neither
        /// a site nor a Default Web Site application for this instance. Any exception in the IIS
        /// lookup is logged and shown instead of stopping the control.
        /// </summary>
        public UpgradeControl(object selectedFbInstance, string searchFilter)
        {
            try
            {
                InitializeComponent();
                Copyright.Text = string.Format("Copyright {0}, Contoso Ltd.", DateTime.Now.Year);
                this.searchFilter = searchFilter;
                btnDownload.Visibility = Visibility.Collapsed;
                pbUpgrade.Visibility = Visibility.Hidden;
                txtUpgradeProgress.Visibility = Visibility.Collapsed;
                Fbinst = (FBInstance)selectedFbInstance;
                txtUpgradingJalneVan.Text = "Checking Versions Online...";

                //check for available upgrades for the selected fbinstance
                onlineCheckWorker.DoWork += OnlineCheckWorkerDoWork;
                onlineCheckWorker.RunWorkerCompleted += OnlineCheckRunWorkerCompleted;
                // The check runs asynchronously while the IIS lookup below continues on the UI
                // thread. The list stays empty until OnlineCheckWorkerDoWork sets its DataContext.
                onlineCheckWorker.RunWorkerAsync();

                //check site is hosted in IIS
                sitename = Fbinst.txtViewName.Text;
                bool siteishosted = false;
                using (ServerManager manager = new ServerManager())
                {
                    // The site is first looked up by ViewableName. Only when that fails does the
                    // code search Default Web Site's applications by the text-box name, e.g. path
                    // "/demosite".
                    var site = manager.Sites.FirstOrDefault(s => s.Name == Fbinst.ViewableName);
                    if (site == null)
                    {
                        site = manager.Sites.FirstOrDefault(s => s.Name == "Default Web Site");
                        foreach (var application in site.Applications)
                            if (application.Path == "/" + this.sitename)
                                siteishosted = true;
                    }
                    else
                        siteishosted = true;

                    if (!siteishosted)
                        MessageBox.Show("Could not find site in IIS, please ensure the site is stopped before upgrading.");
                }
            }
            catch (Exception e)
            {
                LogHelper.Log(e.Message + Environment.NewLine + e.StackTrace.ToString());
                MessageBox.Show(e.Message);
            }
        }

        /// <summary>
        /// Apply mode for a version chosen elsewhere: hides the version list and Next button and
        /// shows Upgrade, so btnUpgrade_Click can run straight away with selectedFBFile already
        /// set.
        /// </summary>
        public UpgradeControl(object upgradeFbInstance, object selectedFbInstance)
        {
            try
            {
                InitializeComponent();
                Copyright.Text = string.Format("Copyright {0}, Contoso Ltd.", DateTime.Now.Year);
                Fbinst = (FBInstance)selectedFbInstance;
                selectedFBFile = (ExtendedFBFile)upgradeFbInstance;
                // Moves the instruction text down into the space left by the hidden version list.
                lblSelectaVersion.Margin = new Thickness(0, 340, 0, 0);
                lblSelectaVersion.Text = "Click on Apply Button to Upgrade the Selected JalneVan Instance";
                pbUpgrade.Visibility = Visibility.Hidden;
                txtUpgradeProgress.Visibility = Visibility.Collapsed;
                lvVersionDetailsOnline.Visibility = Visibility.Hidden;
                btnNext.Visibility = Visibility.Hidden;
                btnUpgrade.Visibility = Visibility.Visible;
                btnDownload.Visibility = Visibility.Collapsed;
                sitename = Fbinst.txtViewName.Text;
            }
            catch
            {
                
            }
        }

        private void btnNext_Click(object sender, RoutedEventArgs e)
        {
            // selectedFBFile was stored by the SelectionChanged handler, so a non-null
            // SelectedItem means it holds the chosen version.
            if (lvVersionDetailsOnline.SelectedItem != null)
            {
                // A 7.2, 7.3 or 7.4 site cannot go straight to any version whose Field[1] starts
                // with "8". For example, MyVersion "7.4.2" with target "8.0.1" stops here, while
                // "7.5.0" passes to the next check.
                if ((Fbinst.MyVersion.StartsWith("7.4") || Fbinst.MyVersion.StartsWith("7.3") || Fbinst.MyVersion.StartsWith("7.2")) && !String.IsNullOrEmpty(selectedFBFile.Field[1]) && selectedFBFile.Field[1].StartsWith("8"))
                {
                    MessageBox.Show("A JalneVan site must be upgraded to 7.5 before 8.0.", "Central Installer", MessageBoxButton.OK, MessageBoxImage.Warning);
                    return;
                }
                if ((Fbinst.MyVersion.StartsWith("7.5")) && !String.IsNullOrEmpty(selectedFBFile.Field[1]) && selectedFBFile.Field[1].StartsWith("8"))
                {
                    // Flag read further along the flow so a 7.5 site moving to 8.x gets the extra
                    // handling.
                    Fbinst.FBUpgradingTo8 = true;
                }
                grdUpgradeControl.Children.Clear();
                // Replaces this whole control with the prerequisites step, which receives both the
                // chosen version and the instance.
                grdUpgradeControl.Children.Add(new PrerequisitesControl(selectedFBFile, Fbinst));
            }
            else
            {
                MessageBox.Show("Please select a JalneVan Version to continue");
            }
		}




        //checking for updates
        private void OnlineCheckWorkerDoWork(object sender, DoWorkEventArgs e)
        {
            // DoWork runs on a pool thread, so the cursor and the list binding must go through the
            // Dispatcher.
            Dispatcher.Invoke(() => {
                this.Cursor = Cursors.Wait;
            });
            LogintoFBSiteandPopulateAvailableVersions();
            // `files` was filled on this worker thread and is bound here on the UI thread. It can
            // be null if the offline fallback returned before creating it.
            Dispatcher.Invoke(() => { lvVersionDetailsOnline.DataContext = files; this.Cursor = Cursors.Arrow; });
        }

        /// <summary>
        /// Runs after DoWork. An error is only logged, and an empty list is shown as "up to date",
        /// so a failed check looks the same as no newer versions.
        /// </summary>
        private void OnlineCheckRunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (e.Error != null)
            {
                LogHelper.Log(e.Error.Message);
            }
            Dispatcher.Invoke(() =>
            {
                if (!lvVersionDetailsOnline.HasItems)
                {
                    btnUpgrade.IsEnabled = false;
                    lblSelectaVersion.Text = "JalneVan Site is up to date.";
                    imgCheck.Source = GetImage(imgOK);
                }
                txtUpgradingJalneVan.Text = "Online Check Complete";
            });     
        }
        
        private void btnUpgrade_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // This read-only clear targets "<install>\App\Web.Config", while the worker reads
                // and rewrites "<install>\Web.config".
                string webconfigfile = Fbinst.MyInstallationPath + "\\App\\Web.Config";
                var file = new FileInfo(webconfigfile);
                if (File.Exists(webconfigfile) && file.IsReadOnly)
                {
                    file.IsReadOnly = false;
                }

                pbUpgrade.Visibility = Visibility.Visible;
                txtUpgradingJalneVan.Visibility = Visibility.Collapsed;
                pbUpgrade.Visibility = Visibility.Visible;
                btnUpgrade.Visibility = Visibility.Collapsed;
                lblSelectaVersion.Visibility = Visibility.Collapsed;
                lvVersionDetailsOnline.Visibility = Visibility.Hidden;
                txtUpgradeProgress.Visibility = Visibility.Visible;
                txtUpgradeProgress.Text = "Upgrading JalneVan Instance..";
                btnUpgrade.IsEnabled = false;
                btnCancel.IsEnabled = false;
                // Computed here on the UI thread because it reads Fbinst.MyURL, and
                // SaveSSLInWebConfig later reads the stored value from the worker.
                _httporhttps = httporhttps();
                UpgradeWorker.WorkerReportsProgress = true;
                UpgradeWorker.DoWork += UpgradeWorkerDoWork;
                UpgradeWorker.ProgressChanged += UpgradeWorkerProgressChanged;
                UpgradeWorker.RunWorkerCompleted += UpgradeWorkerRunWorkerCompleted;
                // From here the UI only changes through ProgressChanged and RunWorkerCompleted.
                // Cancel stays disabled because the upgrade cannot be stopped once started.
                UpgradeWorker.RunWorkerAsync();
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message);
            }
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                grdUpgradeControl.Children.Clear();
                // Leaves the upgrade by replacing this control's content with a new main screen,
                // with no state carried over.
                grdUpgradeControl.Children.Add(new MainScreenControl());
            }
            catch (Exception exc)
            {
                LogHelper.Log(exc.Message + Environment.NewLine + exc.StackTrace.ToString());
                MessageBox.Show(exc.Message);
            }
        }

        private void lvVersionDetailsOnline_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            try
            {
                selectedFBFile = (ExtendedFBFile)lvVersionDetailsOnline.SelectedItem;

                // Downloaded is the string "Yes" or "No", set when the list was built. Only "No"
                // shows the Download button.
                if (selectedFBFile.Downloaded == "Yes")
                {
                    btnDownload.Visibility = Visibility.Collapsed;
                }
                else
                {
                    btnDownload.Visibility = Visibility.Visible;
                }
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message);
            }
        }

        private void lvVersionDetailsOnline_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            try
            {
                this.Cursor = Cursors.Wait;
                // Release notes are cached as "<drive>\...\Release Notes\<Field[3]>
                // <KeyValue>.pdf". For example, Field[3] "Setup" and KeyValue "8.1" give "Setup
                // 8.1.pdf", fetched from the first "Release Notes" document only when absent.
                // Items built from local zips have Documents set to null, so a missing PDF for
                // them ends in the catch block.
                if (!File.Exists(windrive + "JalneVan\\Release Notes\\" + selectedFBFile.Field[3] + " " + selectedFBFile.KeyValue + ".pdf"))
                {
                    selectedFBFile.Documents.Filter.Divider = "Release Notes";
                    selectedFBFile.Documents.Fill();
                    selectedFBFile.Documents[0].SaveToDisk(windrive + "JalneVan\\Release Notes\\" + selectedFBFile.Field[3] + " " + selectedFBFile.KeyValue + ".pdf");
                }
                this.Cursor = Cursors.Arrow;
                // Opens the PDF with the shell's associated program, which raises the
                // Win32Exception handled below when no program is registered for .pdf.
                Process.Start(windrive + "JalneVan\\Release Notes\\" + selectedFBFile.Field[3] + " " + selectedFBFile.KeyValue + ".pdf");
            }
            catch (Exception ex)
            {
                this.Cursor = Cursors.Arrow;
                // "application not found" is matched case-insensitively on the message text to
                // tell a missing PDF viewer apart from other failures.
                if (ex is System.ComponentModel.Win32Exception && ex.Message.ToLower().Equals("application not found"))
                {
                    LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                    MessageBox.Show("Please Install a PDF Reader (eg. Adobe Reader) to view this Document.");
                }
                else
                {
                    LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                    MessageBox.Show(ex.Message);
                }
            }
        }
        
        internal static ImageSource GetImage(string psResourceName)
        {
            // Builds a pack URI to a resource compiled into this application's assembly, e.g.
            // "Resources/ok-30x30.png" for the up-to-date tick.
            return BitmapFrame.Create(new Uri("pack://application:,,,/RenvoTec;component/" + psResourceName,
                  UriKind.RelativeOrAbsolute));
        }

        public void LogintoFBSiteandPopulateAvailableVersions()
        {
            //Login into JalneVan
            JalneVan.Business.Standard fbBusiness = new JalneVan.Business.Standard(new JalneVan.Data.Web("https://updates.vendor.example/"));
            // Any login exception leaves this false, which switches the method to the local-folder
            // fallback below instead of the online feed.
            bool IsLoggedIn = false;
            try
            {
                fbBusiness.Login("YOUR_USERNAME", "YOUR_PASSWORD");
                IsLoggedIn = fbBusiness.LoggedIn;
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                IsLoggedIn = false;
                MessageBox.Show("Could not connect to JalneVan.", "Login Failed");
            }
            if (!IsLoggedIn)
            {
                // Offline path: every zip in the local versions folder is listed as downloaded,
                // with no comparison against the installed version.
                if (!Directory.Exists(windrive + "JalneVan\\JalneVan Versions\\"))
                {
                    MessageBox.Show("Versions folder not found.");
                    return;
                }
                files = new List<object>();
                var root = new DirectoryInfo(windrive + "JalneVan\\JalneVan Versions\\");
                FileInfo[] fs = root.GetFiles("*.zip");
                if (fs.Length < 1)
                {
                    MessageBox.Show("You have no previously downloaded versions of JalneVan.");
                    return;
                }
                for (int j = 0; j < fs.Length; j++)
                {
                    var file = fs[j];
                    var FBFile = new ExtendedFBFile();
                    FBFile.Field = new string[21];
                    FBFile.Documents = null;
                    // A zip name is split at its last space. For example, "Setup Pack 8.1.zip"
                    // gives Field[1] "8.1" (also KeyValue) and Field[3] "Setup Pack", the same
                    // parts the download code uses to rebuild the path. A name with no space makes
                    // LastIndexOf return -1, so Substring(0, -1) throws.
                    FBFile.Field[1] = file.Name.Substring(file.Name.LastIndexOf(" ") + 1).Replace(".zip", "");
                    FBFile.Field[3] = file.Name.Substring(0, file.Name.LastIndexOf(" "));
                    FBFile.KeyVisualValue = FBFile.Field[1];
                    FBFile.KeyValue = FBFile.Field[1];
                    FBFile.Downloaded = "Yes";

                    // Inserting at index 0 reverses the GetFiles order in the list.
                    files.Insert(0, FBFile);
                }
                return;
            }


            files = new List<object>();
            JalneVan.Project FBProjects = null;
            // Online path: reads project 1 and its files filtered by searchFilter on Field[2],
            // sorted by Field1.
            fbBusiness.Projects.Filter.ProjectID = 1;
            fbBusiness.Projects.Fill();
            FBProjects = fbBusiness.Projects[0];
            FBProjects.Files.Filter.Field[2] = searchFilter;
            FBProjects.Files.Filter.Sort = "Field1";
            FBProjects.Files.Fill();
            long recordcount = FBProjects.Files.TotalCount;
            // TotalCount is the feed's reported total, and each index up to it is read from the
            // filled collection.
            for (int i = 0; i < recordcount; i++)
            {
                JalneVan.File FBFile = FBProjects.Files[i];
                // Runs per file on the UI thread because Fbinst.MyVersion is read here. `files` is
                // therefore only modified on the UI thread in this path.
                Dispatcher.Invoke(() =>
                {
                    var currentVersion = new Version(Fbinst.MyVersion);
                    // System.Version needs at least "major.minor". "7.5" vs "8.0.1" includes
                    // 8.0.1, but a KeyValue such as "8" makes the constructor throw.
                    if (new Version(FBFile.KeyValue) > currentVersion)
                    {
                        FBFile.Documents.Fill();
                        var FBDetails = new ExtendedFBFile();
                        FBDetails.Documents = FBFile.Documents;
                        FBDetails.Field = FBFile.Field;
                        FBDetails.KeyVisualValue = FBFile.KeyVisualValue;
                        FBDetails.KeyValue = FBFile.KeyValue;
                        // A version counts as downloaded when "<Field[3]> <KeyValue>.zip" already
                        // exists locally, the same name DownloadJalneVanFile writes.
                        if (!File.Exists(windrive + "JalneVan\\JalneVan Versions\\" + FBFile.Field[3] + " " + FBFile.KeyValue.ToString() + ".zip"))
                        {
                            FBDetails.Downloaded = "No";
                        }
                        else
                        {
                            FBDetails.Downloaded = "Yes";
                        }
                        // Newest first: the feed is sorted ascending and each match goes to the
                        // front.
                        files.Insert(0, FBDetails);
                    }
                });

            }
            fbBusiness.CloseConnection();
        }

        /// <summary>
        /// Any exception thrown in UpgradeWorkerDoWork arrives here as e.Error, and the result
        /// screen is told only whether it failed.
        /// </summary>
        private void UpgradeWorkerRunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            bool upgradeErrored = false;
            if (e.Error != null)
            {
                LogHelper.Log(e.Error.Message + Environment.NewLine + e.Error.StackTrace);
                upgradeErrored = true;
            }
            grdUpgradeControl.Children.Clear();
            grdUpgradeControl.Children.Add(new UpgradeComplete(upgradeErrored));

        }

        private void UpgradeWorkerProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            // Values come from the fixed ReportProgress calls in UpgradeWorkerDoWork, not from
            // measured work.
            pbUpgrade.Value = e.ProgressPercentage;
        }

        private void UpgradeWorkerDoWork(object sender, DoWorkEventArgs e)
        {
            string databasename = null;
            string webconfigfile = null;
            string authenticationMode = null;
            string anonymousAuthenticationMode = null;
            string windowsAuthenticationMode = null;
            string identityMode = null;
            string cultureSetting = null;
            string massUploadFolder = null;
            string webApiUrl = null;
            string installationPath = null;
            bool fbDriveAttached = false;
            bool siteishosted = false;
            // This ServerManager is kept for the whole method so the same `site` object can be
            // stopped now and restarted at the end.
            ServerManager manager = new ServerManager();
            // Unlike the first constructor, this lookup uses the text-box `sitename` for the site
            // name as well as for the application path.
            var site = manager.Sites.FirstOrDefault(s => s.Name == sitename);
            if (site == null)
            {
                site = manager.Sites.FirstOrDefault(s => s.Name == "Default Web Site");
                foreach (var application in site.Applications)
                {
                    if (application.Path == "/" + sitename)
                        siteishosted = true;
                }
            }
            else
                siteishosted = true;


            if (siteishosted)
            {
                try
                {
                    if (site.State == ObjectState.Started)
                    {
                        site.Stop();
                    }
                }
                catch (Exception excSiteStop)
                {
                    LogHelper.Log("Could not stop site in IIS, please ensure the site is stopped before upgrading." + Environment.NewLine + "Message:" + excSiteStop.Message + Environment.NewLine + "StackTrace:" + excSiteStop.StackTrace);
                }
            }

            else
            {
                LogHelper.Log("Could not find site in IIS to upgrade.");
                // Throwing here ends the worker before any file or database is touched, and
                // RunWorkerCompleted reports the failure.
                throw new InvalidOperationException("Could not find site in IIS to upgrade.");
            }


            // Instance values are copied into locals on the UI thread. Here the config path is
            // "<install>\Web.config".
            Dispatcher.Invoke(() =>
            {
                databasename = Fbinst.MyDatabase;
                webconfigfile = Fbinst.MyInstallationPath + "\\Web.config";
                installationPath = Fbinst.MyInstallationPath;
            });

            // The old config is read before the files are deleted, because extraction overwrites
            // Web.config. Values found here are written back later by UpdateWebConfigFile.
            if (File.Exists(webconfigfile))
            {
                XmlDocument xmldoc = new XmlDocument();
                xmldoc.Load(webconfigfile);
                // The FBAll connection string must exist, or connectNode is null and the worker
                // fails before any file changes.
                XmlNode connectNode = xmldoc.SelectSingleNode("/configuration/connectionStrings/add[@name='FBAll']/@connectionString");
                sqlConnectionString = connectNode.Value;
                try
                {
                    XmlNode appSettings = xmldoc.SelectSingleNode("/configuration/appSettings");
                    // MassUploadFolder, the authentication element and the globalization culture
                    // are required. If any is missing the exception is logged and rethrown, which
                    // ends the upgrade.
                    massUploadFolder = appSettings.SelectSingleNode("add[@key='MassUploadFolder']/@value").Value;
                    XmlNode webApiNode = appSettings.SelectSingleNode("add[@key='WebAPIURL']/@value");
                    webApiUrl = webApiNode != null ? webApiNode.Value : null;
                    authenticationMode = xmldoc.SelectSingleNode("//authentication").Attributes["mode"].Value;
                    // The culture is stored with a prefix, e.g. "auto:en-GB" gives "en-GB", and
                    // UpdateWebConfigFile puts the "auto:" back. A value without a colon makes
                    // index 1 throw.
                    cultureSetting = xmldoc.SelectSingleNode("//globalization/@culture").Value.Split(':')[1];

                    // Anonymous auth, Windows auth and identity are optional. They stay null when
                    // absent, and UpdateWebConfigFile then leaves those settings as shipped.
                    XmlNode anonymousAuthentication = xmldoc.SelectSingleNode("//anonymousAuthentication");
                    if (anonymousAuthentication != null)
                    {
                        anonymousAuthenticationMode = anonymousAuthentication.Attributes["enabled"].Value;
                    }

                    XmlNode windowsAuthentication = xmldoc.SelectSingleNode("//windowsAuthentication");
                    if (windowsAuthentication != null)
                    {
                        windowsAuthenticationMode = windowsAuthentication.Attributes["enabled"].Value;
                    }

                    XmlNode identity = xmldoc.SelectSingleNode("//identity");
                    if (identity != null)
                    {
                        identityMode = identity.Attributes["impersonate"].Value;
                    }

                    // Only the presence of an FBDrive appSettings key is kept, and the new config
                    // gets a bare key with that name.
                    fbDriveAttached = xmldoc.SelectSingleNode("/configuration/appSettings/add[@key='FBDrive']") != null;
                }
                catch (Exception excConfig)
                {
                    LogHelper.Log("An error occured when saving web.config values." + System.Environment.NewLine + "Message:" + excConfig.Message + Environment.NewLine + "StackTrace:" + excConfig.StackTrace);
                    throw;
                }
            }

            // Opening the database before anything is deleted means a bad connection string stops
            // the upgrade with the old site still intact.
            TestSQLConnection();
            UpgradeWorker.ReportProgress(5);
            // Downloads only if the zip is not already in the local versions folder. Both this
            // call and downloadlocation build the same "<Field[3]> <KeyValue>.zip" name.
            DownloadJalneVanFile(selectedFBFile);
            string downloadlocation = windrive + "JalneVan\\JalneVan Versions\\" + selectedFBFile.Field[3] + " " + selectedFBFile.KeyValue.ToString() + ".zip";
            UpgradeWorker.ReportProgress(24);
            DirectoryInfo directoryDestination = new DirectoryInfo(installationPath);
            UpgradeWorker.ReportProgress(10);
            directoryDestination = new DirectoryInfo(installationPath);
            // Copies the package beside the site folder, e.g. "C:\sites\demo" to
            // "C:\sites\demo.zip". Extraction itself reads downloadlocation, and the copy is
            // deleted after extraction.
            CopyZippedFile(downloadlocation, installationPath + ".zip");
            UpgradeWorker.ReportProgress(25);

            //delete existing directory
            filesToPreserveThroughUpgrade = new List<string>
            {
                installationPath + "\\saml.config"
            };
            // Paths kept through the wipe: saml.config plus these four top-level folders with all
            // their contents. Everything else under the install path is deleted.
            directoriesToPreserveThroughUpgrade = new List<string>
            {
                installationPath + "\\Plugins",
                installationPath + "\\Custom",
                installationPath + "\\Output",
                installationPath + "\\Process"
            };
            // The first pass can leave folders behind when a file is locked. VerifyDirectory
            // checks for leftover non-preserved top-level folders, and one more pass is made.
            ClearDirectory(installationPath, installationPath, false);
            if (!VerifyDirectory(installationPath))
            {
                //hit a locked file:
                //brute force attempt again.
                ClearDirectory(installationPath, installationPath, false);
            }
            // Files from the package overwrite preserved files with the same path, because
            // ExtractZippedFolder deletes and recreates existing files.
            ExtractZippedFolder(downloadlocation, installationPath);
            UpgradeWorker.ReportProgress(50);
            SQLScriptsPath = installationPath + "\\SQL";
            File.Delete(installationPath + ".zip");
            // Script order matters: tables, then updates, then stored procedures, then reports.
            // Only a failure in CreateTable stops the upgrade, while the other three steps swallow
            // batch errors.
            CreateTable();
            UpgradeWorker.ReportProgress(60);
            SQLUpdates();
            UpgradeWorker.ReportProgress(70);
            CreateSP();
            UpgradeWorker.ReportProgress(80);
            CreateReports();
            UpgradeWorker.ReportProgress(90);
            // The application pool is configured under the URL-derived name from _SiteName, and an
            // empty name skips the step.
            Dispatcher.Invoke(() =>
            {
                txtUpgradeProgress.Text = "Installing FB Drive";
                // This local shadows the `sitename` field inside the lambda, so InstallFBDrive
                // gets the URL-derived name rather than the text-box name.
                string sitename = _SiteName();
                if (!sitename.Equals(string.Empty))
                {
                    InstallFBDrive(directoryDestination, sitename);
                }
            });
            // Runs after extraction, so it edits the new package's Web.config and writes back the
            // values read at the start.
            UpdateWebConfigFile(sqlConnectionString, authenticationMode, cultureSetting, anonymousAuthenticationMode, windowsAuthenticationMode, identityMode, massUploadFolder, webApiUrl, fbDriveAttached);
            Dispatcher.Invoke(() =>
            {
                // Runs only after UpdateWebConfigFile has saved. It reloads the file and switches
                // the marked HTTP/HTTPS sections when the site URL is https.
                SaveSSLInWebConfig(Fbinst.MyInstallationPath + "/Web.config");
            });
            UpgradeWorker.ReportProgress(100);
            //set Load User Profile to true
            using (ServerManager poolManager = new ServerManager())
            {
                // Here the pool is found by the field `sitename`, which can differ from the
                // URL-derived name used in InstallFBDrive. If neither matches, nothing changes.
                var pool = poolManager.ApplicationPools.FirstOrDefault(s => s.Name == sitename);
                if (pool != null)
                {
                    pool.ProcessModel.LoadUserProfile = true;
                    poolManager.CommitChanges();
                }
            }

            if (siteishosted)
            {
                try
                {
                    // The site is restarted only if it is stopped. A start failure is logged but
                    // does not mark the upgrade as failed.
                    if (site.State == ObjectState.Stopped)
                    {
                        site.Start();
                    }

                }
                catch (Exception excSiteStop)
                {
                    LogHelper.Log("Could not start site in IIS, please ensure the site is started before use." + System.Environment.NewLine + "Message:" + excSiteStop.Message + Environment.NewLine + "StackTrace:" + excSiteStop.StackTrace);
                }
            }
        }

        private void TestSQLConnection()
        {
            Dispatcher.Invoke(() =>
            {
                txtUpgradeProgress.Text = "Testing SQL Connection..";
            });
            // Open then close is only a reachability and credentials check. Any SqlException ends
            // the worker with the old files untouched.
            var connection = new SqlConnection(sqlConnectionString);
            connection.Open();
            connection.Close();
        }

        private void InstallFBDrive(DirectoryInfo directoryDestination, string sitename)
        {
            using (ServerManager serverManager = new ServerManager())
            {
                try
                {
                    // Creates the pool if missing, then targets CLR v4.0, enables auto-start and
                    // loads the user profile.
                    ApplicationPool appPool = serverManager.ApplicationPools[sitename];
                    if (appPool == null)
                    {
                        appPool = serverManager.ApplicationPools.Add(sitename);
                    }
                    appPool.ManagedRuntimeVersion = "v4.0";
                    Version ver = new Version(selectedFBFile.KeyValue.ToString());
                    Version sevenpoint0 = new Version("7.0.0.0");
                    appPool.Enable32BitAppOnWin64 = ver < sevenpoint0;
                    appPool.AutoStart = true;
                    appPool.ProcessModel.LoadUserProfile = true;
                }
                catch (Exception exc)
                {
                    LogHelper.Log(exc.Message + Environment.NewLine + exc.StackTrace.ToString());
                }
                // Commit runs outside the try, so changes made before a failed step are still
                // saved.
                serverManager.CommitChanges();
            }
        }
        /// <summary>
        /// Streams the zip entry by entry into baseFolder, creating folders as needed. It runs on
        /// the upgrade worker, so progress text goes through the Dispatcher.
        /// </summary>
        public void ExtractZippedFolder(string zipFile, string baseFolder)
        {
            if (!Directory.Exists(baseFolder))
                Directory.CreateDirectory(baseFolder);

            using (FileStream fs = File.OpenRead(zipFile))
            {
                using (ZipInputStream instream = new ZipInputStream(fs))
                {
                    ZipEntry entry;
                    while ((entry = instream.GetNextEntry()) != null)
                    {
                        Dispatcher.Invoke(() =>
                        {
                            txtUpgradeProgress.Text = "Extracting " + entry.ToString() + " ..";
                        });
                        // Every entry name passes through GetEntryPath, which throws for names
                        // that resolve outside baseFolder and stops the extraction.
                        string entryPath = GetEntryPath(baseFolder, entry.Name);
                        if (entry.IsDirectory)
                        {
                            if (!Directory.Exists(entryPath))
                            {
                                Directory.CreateDirectory(entryPath);
                            }
                        }
                        else if (entry.IsFile)
                        {
                            string entryDirectory = Path.GetDirectoryName(entryPath);
                            if (!Directory.Exists(entryDirectory))
                            {
                                Directory.CreateDirectory(entryDirectory);
                            }

                            // An existing file is made writable and deleted first, because
                            // File.Create cannot open a read-only file.
                            if (File.Exists(entryPath))
                            {
                                FileInfo fi = new FileInfo(entryPath);
                                fi.IsReadOnly = false;
                                File.Delete(entryPath);
                            }

                            FileStream file = File.Create(entryPath);

                            // Copies the entry in 2048-byte chunks until Read returns 0, which is
                            // the end of the current entry.
                            byte[] data = new byte[2048];
                            while (true)
                            {
                                int size = 2048;
                                size = instream.Read(data, 0, data.Length);
                                if (size <= 0) break;
                                file.Write(data, 0, size);
                            }
                            file.Close();
                        }
                    }
                    instream.Close();
                }
                fs.Close();
            }
        }

        private static string GetEntryPath(string baseFolder, string entryName)
        {
            // Adds exactly one trailing separator, so "C:\site" becomes "C:\site\" and a sibling
            // such as "C:\site2\x" cannot pass the prefix test.
            string basePath = Path.GetFullPath(baseFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar;
            // GetFullPath resolves ".." segments. For example, "bin/a.dll" gives
            // "C:\site\bin\a.dll", while "../x.dll" gives "C:\x.dll", which fails the check below.
            string fullPath = Path.GetFullPath(Path.Combine(basePath, entryName));
            if (!fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase))
            {
                throw new IOException("Zip entry '" + entryName + "' is outside of the target folder.");
            }
            return fullPath;
        }

        private void CreateTable()
        {
            Dispatcher.Invoke(() =>
            {
                txtUpgradeProgress.Text = "Creating Tables..";
            });
            // Every file in the table folder is run in case-insensitive name order, e.g.
            // "001_a.sql" before "002_b.sql". A missing folder makes GetFiles throw and stops the
            // upgrade.
            var root = new DirectoryInfo(SQLScriptsPath + "\\table");
            string script = string.Empty;
            FileInfo[] fs = root.GetFiles();
            foreach (FileInfo file in fs.OrderBy(f => f.Name, StringComparer.OrdinalIgnoreCase))
            {
                // A GO line after each file keeps the last batch of one file from joining the
                // first batch of the next.
                script += File.ReadAllText(file.FullName) + Environment.NewLine + "GO" + Environment.NewLine;
            }
            SqlConnection conn = new SqlConnection(sqlConnectionString);
            // GO is a client-side separator, not T-SQL, so the text is split on lines that hold
            // only GO and each batch is sent alone. Any failing batch throws out of CreateTable
            // and fails the upgrade.
            var batches = Regex.Split(script, @"^\s*GO\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase);
            conn.Open();
            foreach (var batch in batches)
            {
                if (batch.Trim() != "")
                {
                    SqlCommand SQLcmd = new SqlCommand(batch, conn);
                    SQLcmd.ExecuteNonQuery();
                }
            }
            conn.Close();
        }

        private void SQLUpdates()
        {
            Dispatcher.Invoke(() =>
            {
                txtUpgradeProgress.Text = "Running SQL Updates..";
            });
            // Same batching as CreateTable, but a failing batch is tried once more on the same
            // connection and then skipped, so later batches still run.
            var root = new DirectoryInfo(SQLScriptsPath + "\\sqlupdates");
            string script = string.Empty;
            FileInfo[] fs = root.GetFiles();
            foreach (FileInfo file in fs.OrderBy(f => f.Name, StringComparer.OrdinalIgnoreCase))
            {
                script += File.ReadAllText(file.FullName) + Environment.NewLine + "GO" + Environment.NewLine;
            }
            SqlConnection conn = new SqlConnection(sqlConnectionString);
            var batches = Regex.Split(script, @"^\s*GO\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase);
            conn.Open();
            foreach (var batch in batches)
            {
                if (batch.Trim() != "")
                {
                    try
                    {
                        SqlCommand SQLcmd = new SqlCommand(batch, conn);
                        SQLcmd.ExecuteNonQuery();
                    }
                    catch (Exception e)
                    {
                        try
                        {
                            SqlCommand SQLcmd = new SqlCommand(batch, conn);
                            SQLcmd.ExecuteNonQuery();
                        }
                        catch (Exception e1)
                        {
                        }
                        //do nothing, have updates that havent been required yet.
                    }
                }
            }
            conn.Close();
        }

        private void CreateSP()
        {
            Dispatcher.Invoke(() =>
            {
                txtUpgradeProgress.Text = "Creating Stored Procedures..";
            });
            // Stored procedure scripts use the same retry-once-then-skip rule as SQLUpdates.
            var root = new DirectoryInfo(SQLScriptsPath + "\\sp");
            string script = string.Empty;
            FileInfo[] fs = root.GetFiles();
            foreach (FileInfo file in fs.OrderBy(f => f.Name, StringComparer.OrdinalIgnoreCase))
            {
                script += File.ReadAllText(file.FullName) + Environment.NewLine + "GO" + Environment.NewLine;
            }
            SqlConnection conn = new SqlConnection(sqlConnectionString);
            var batches = Regex.Split(script, @"^\s*GO\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase);
            conn.Open();
            foreach (var batch in batches)
            {
                if (batch.Trim() != "")
                {
                    try
                    {
                        SqlCommand SQLcmd = new SqlCommand(batch, conn);
                        SQLcmd.ExecuteNonQuery();
                    }
                    catch (Exception e)
                    {
                        try
                        {
                            SqlCommand SQLcmd = new SqlCommand(batch, conn);
                            SQLcmd.ExecuteNonQuery();
                        }
                        catch (Exception e1)
                        {
                        }
                    }
                }
            }
            conn.Close();
        }

        private void CreateReports()
        {
            Dispatcher.Invoke(() =>
            {
                txtUpgradeProgress.Text = "Creating Reports..";
            });
            // Unlike the other script steps, the first failing report batch ends this step: the
            // remaining batches are not run, the error is swallowed and the connection is still
            // closed.
            var root = new DirectoryInfo(SQLScriptsPath + "\\report");
            string script = string.Empty;
            FileInfo[] fs = root.GetFiles();
            foreach (FileInfo file in fs.OrderBy(f => f.Name, StringComparer.OrdinalIgnoreCase))
            {
                script += File.ReadAllText(file.FullName) + Environment.NewLine + "GO" + Environment.NewLine;
            }
            var conn = new SqlConnection(sqlConnectionString);
            var batches = Regex.Split(script, @"^\s*GO\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase);
            try
            {
                conn.Open();
                foreach (var batch in batches)
                {
                    if (batch.Trim() != "")
                    {
                        SqlCommand SQLcmd = new SqlCommand(batch, conn);
                        SQLcmd.ExecuteNonQuery();
                    }
                }
            }
            catch (Exception e)
            {
                //do nothing, report scripts for some reason fail to run when required.
            }
            finally
            {
                conn.Close();
            }
        }

        private void UpdateWebConfigFile(string connectstring, string authenticationMode, string cultureSetting, string anonymousAuthenticationMode, string windowsAuthenticationMode, string identityMode, string massUploadFolder, string webApiUrl, bool fbDriveAttached)
        {
            string directoryDestinationpath = null;
            Dispatcher.Invoke(() =>
            {
                directoryDestinationpath = Fbinst.MyInstallationPath;
            });
            // The DirectoryInfo's string form is joined with "/Web.config", giving a path such as
            // "C:\sites\demo/Web.config", which the file APIs accept.
            var webconfigfile = new DirectoryInfo(directoryDestinationpath) + "/Web.config";

            XmlDocument xmldoc = new XmlDocument();

            xmldoc.Load(webconfigfile);
            // The new package's config must already contain the FBAll connection string, or this
            // line throws and the upgrade fails after the files were replaced.
            xmldoc.SelectSingleNode("/configuration/connectionStrings/add[@name='FBAll']/@connectionString").Value = connectstring;
            XmlNode appSettings = xmldoc.SelectSingleNode("//appSettings");

            // Add Sitename to web.config
            XmlNode link = xmldoc.CreateElement("add");
            XmlAttribute attributeKey = xmldoc.CreateAttribute("key");
            XmlAttribute attributeValue = xmldoc.CreateAttribute("value");
            attributeKey.Value = "SiteName";
            Dispatcher.Invoke(() =>
            {
                // The SiteName entry is always appended as a new add element, with its value from
                // _SiteName on the UI thread.
                attributeValue.Value = _SiteName();
            });
            link.Attributes.Append(attributeKey);
            link.Attributes.Append(attributeValue);
            appSettings.AppendChild(link);

            //Edit Mass Upload Folder
            appSettings.SelectSingleNode("add[@key='MassUploadFolder']").Attributes["value"].Value = massUploadFolder;

            //Edit WebAPI if exists
            if (!string.IsNullOrWhiteSpace(webApiUrl) && appSettings.SelectSingleNode("add[@key='WebAPIURL']") != null)
            {
                // WebAPIURL is carried over only when the old config had a value and the new
                // config has the key. Otherwise the shipped value stays.
                appSettings.SelectSingleNode("add[@key='WebAPIURL']").Attributes["value"].Value = webApiUrl;
            }
            //<authentication mode="Forms" / 
           
            xmldoc.SelectSingleNode("//authentication").Attributes["mode"].Value = authenticationMode;
            // If the old config had anonymousAuthentication, its enabled value is set on the new
            // element. When the new config lacks it, the element is created under
            // system.webServer/security/authentication, and that security element must exist.
            if (!string.IsNullOrEmpty(anonymousAuthenticationMode))
            {
                XmlNode anonymousAuthentication = xmldoc.SelectSingleNode("//anonymousAuthentication");
                if (anonymousAuthentication != null)
                {
                    anonymousAuthentication.Attributes["enabled"].Value = anonymousAuthenticationMode;
                }
                else
                {
                    //not existing, need to create.
                    XmlNode securityNode = xmldoc.SelectSingleNode("/configuration/system.webServer/security");
                    XmlNode authNode = securityNode.SelectSingleNode("authentication");
                    if (authNode == null)
                    {
                        authNode = xmldoc.CreateElement("authentication");
                        securityNode.AppendChild(authNode);
                    }

                    anonymousAuthentication = xmldoc.CreateElement("anonymousAuthentication");

                    XmlAttribute xmlAttribute = xmldoc.CreateAttribute("enabled");
                    xmlAttribute.Value = anonymousAuthenticationMode;
                    anonymousAuthentication.Attributes.Append(xmlAttribute);
                    authNode.AppendChild(anonymousAuthentication);
                }
            }

            // <windowsAuthentication enabled="True" />
            if (!string.IsNullOrEmpty(windowsAuthenticationMode))
            {
                XmlNode windowsAuthentication = xmldoc.SelectSingleNode("//windowsAuthentication");
                if (windowsAuthentication != null)
                {
                    windowsAuthentication.Attributes["enabled"].Value = windowsAuthenticationMode;
                }
                else
                {
                    //not existing, need to create.
                    XmlNode securityNode = xmldoc.SelectSingleNode("/configuration/system.webServer/security");
                    XmlNode authNode = securityNode.SelectSingleNode("authentication");
                    if (authNode == null)
                    {
                        authNode = xmldoc.CreateElement("authentication");
                        securityNode.AppendChild(authNode);
                    }

                    windowsAuthentication = xmldoc.CreateElement("windowsAuthentication");

                    XmlAttribute xmlAttribute = xmldoc.CreateAttribute("enabled");
                    xmlAttribute.Value = windowsAuthenticationMode;
                    windowsAuthentication.Attributes.Append(xmlAttribute);
                    authNode.AppendChild(windowsAuthentication);
                    securityNode.AppendChild(authNode);
                }
            }

            //<identity impersonate="false" /> = always uses App Pool
            if (!string.IsNullOrEmpty(identityMode))
            {
                // The impersonate value is carried over, and a missing identity element is added
                // under system.web.
                XmlNode identity = xmldoc.SelectSingleNode("//identity");
                if (identity != null)
                {
                    identity.Attributes["impersonate"].Value = identityMode;
                }
                else
                {
                    XmlNode systemWeb = xmldoc.SelectSingleNode("/configuration/system.web");
                    //not existing, need to create.
                    identity = xmldoc.CreateElement("identity");
                    XmlAttribute xmlAttribute = xmldoc.CreateAttribute("impersonate");
                    xmlAttribute.Value = identityMode;
                    identity.Attributes.Append(xmlAttribute);
                    systemWeb.AppendChild(identity);
                }
            }
            
            //<globalization culture=..., uiCulture=.../>
            xmldoc.SelectSingleNode("//globalization/@culture").Value = "auto:" + cultureSetting;
            // Both culture and uiCulture get the old culture with the "auto:" prefix, e.g. "en-GB"
            // becomes "auto:en-GB".
            xmldoc.SelectSingleNode("//globalization/@uiCulture").Value = "auto:" + cultureSetting;

            // Restores only a key named FBDrive, without a value attribute.
            if (fbDriveAttached)
            {
                XmlElement elem = xmldoc.CreateElement("add");
                XmlAttribute attribute = xmldoc.CreateAttribute("key");
                attribute.Value = "FBDrive";
                elem.Attributes.Append(attribute);
                appSettings.AppendChild(elem);
            }

            xmldoc.Save(webconfigfile);
        }
        private void CopyZippedFile(string source, string destination)
        {
            Dispatcher.Invoke(() =>
            {
                txtUpgradeProgress.Text = "Copying the JalneVan Version Zipped File..";
            });
            string path = Path.GetDirectoryName(destination);
            // The copy is skipped with no error when the source zip or the destination's parent
            // folder is missing.
            if (File.Exists(source) && Directory.Exists(path))
            {
                File.Copy(source, destination, true);
            }
        }

        private string _SiteName()
        {
            //get the name from the URL
            Uri myUri = new Uri(Fbinst.MyURL);
            string sitename = myUri.AbsolutePath.Replace("/", string.Empty);  //get the absolute path e.g. /demosite and strip the / character
            if (!sitename.Equals(string.Empty))
            {
                return sitename;
            }
            return Fbinst.ViewableName;
        }

        private string httporhttps()
        {
            return Fbinst.MyURL.Split('/')[0] ?? string.Empty; //e.g. https:
        }

        private void SaveSSLInWebConfig(string webconfigfilepath)
        {
            // Only https sites are changed. The config marks switchable parts with comment pairs
            // "HTTP Section Begin/End" and "HTTPS Section Begin/End".
            if (_httporhttps.Equals("https:"))
            {
                string filePath = webconfigfilepath;
                XmlDocument xmldoc = new XmlDocument();
                xmldoc.Load(filePath);
                XmlNodeList commentNodes = xmldoc.SelectNodes("//comment()");
                List<XmlNode> childrenofHTTP = new List<XmlNode>();
                List<XmlNode> childrenofHTTPS = new List<XmlNode>();
                foreach (XmlNode node in commentNodes)
                {
                    // Between the HTTP markers, every node that is not a comment is collected so
                    // it can be commented out.
                    if (node.Value.Contains("HTTP Section Begin"))
                    {
                        XmlNode endnode = node.NextSibling;

                        while (true)
                        {
                            if (endnode != null && endnode.NodeType == XmlNodeType.Comment && endnode.Value.Contains("HTTP Section End"))
                                break;
                            var tempchild = endnode.NextSibling;
                            if (endnode.NodeType != XmlNodeType.Comment)
                                childrenofHTTP.Add(endnode);
                            endnode = tempchild;
                            if (endnode == null)
                                break;
                        }
                    }

                    // Between the HTTPS markers, only comment nodes are collected, so their
                    // commented-out XML can be restored.
                    if (node.Value.Contains("HTTPS Section Begin"))
                    {
                        XmlNode endnode = node.NextSibling;
                        while (true)
                        {
                            if (endnode != null && endnode.NodeType == XmlNodeType.Comment && endnode.Value.Contains("HTTPS Section End"))
                                break;
                            var tempchild = endnode.NextSibling;
                            if (endnode.NodeType == XmlNodeType.Comment)
                                childrenofHTTPS.Add(endnode);
                            endnode = tempchild;
                            if (endnode == null)
                                break;
                        }
                    }
                }

                //Comment HTTP Nodes
                if (childrenofHTTP.Count > 0)
                {
                    // Nodes are replaced only after all markers are scanned, so the comment node
                    // list being walked is not changed mid-loop.
                    foreach (XmlNode node in childrenofHTTP)
                    {
                        CommentXmlNode(node, xmldoc);
                    }
                }

                //UnComment HTTPS Nodes
                if (childrenofHTTPS.Count > 0)
                {
                    foreach (XmlNode node in childrenofHTTPS)
                    {
                        UnCommentXmlNode(node, xmldoc);
                    }
                }
                // Saved to the same path UpdateWebConfigFile wrote. A second run finds no active
                // HTTP nodes left to comment out.
                xmldoc.Save(filePath);
            }
        }

        private void CommentXmlNode(XmlNode node, XmlDocument xml)
        {
            if (String.IsNullOrEmpty(node.OuterXml)) { return; }
            // The element's full markup becomes the comment text in its place, e.g. <add key="x"
            // /> becomes <!--<add key="x" />-->.
            XmlNode newcomment = xml.CreateComment(node.OuterXml);
            node.ParentNode.ReplaceChild(newcomment, node);
        }

        private void UnCommentXmlNode(XmlNode node, XmlDocument xml)
        {
            if (String.IsNullOrEmpty(node.OuterXml)) { return; }

            // The comment's markup loses its "<!--" and "-->" ends, is wrapped in <root>, and is
            // parsed back into a node. Only the first child of that root replaces the comment, so
            // a comment holding several elements keeps just the first.
            string oldcomment = node.OuterXml.Trim();
            if (oldcomment.StartsWith("<!--"))
            {
                oldcomment = oldcomment.Substring(4);
            }
            if (oldcomment.EndsWith("-->"))
            {
                oldcomment = oldcomment.Substring(0, oldcomment.Length - 3);
            }
            var reader = XmlReader.Create(new StringReader("<root>" + oldcomment + "</root>"));
            var newnode = xml.ReadNode(reader);

            node.ParentNode.ReplaceChild(newnode.FirstChild, node);
        }

        //check for files and directories that made no changes, as per the forums:
        //https://forums.iis.net/t/1202547.aspx?if+directory+or+file+moved+in+place+of+deleted+file+set+error+to+no+changes+made+
        private void ClearDirectory(string root_dir, string target_dir, bool deleteDirectory)
        {
            //get all files and directories at the root
            //filter to exclude the files found to perserve
            var files_to_delete = Directory.GetFiles(target_dir).Except(filesToPreserveThroughUpgrade);
            //directories too
            var dirs_to_delete = Directory.GetDirectories(target_dir).Except(directoriesToPreserveThroughUpgrade);

            //then delete the files
            foreach (var f in files_to_delete)
            {
                // Read-only and other attributes are reset so File.Delete does not fail on
                // protected files. Subfolders are then cleared recursively, and each child is
                // removed with a non-recursive Directory.Delete, which throws if anything is left
                // inside. The top call passes false, so the install folder itself stays.
                File.SetAttributes(f, FileAttributes.Normal);
                File.Delete(f);
            }

            //and recursively delete the directories
            foreach (var d in dirs_to_delete)
            {
                ClearDirectory(root_dir, d, true);
            }

            //and delete the directory if not suspended.
            if (deleteDirectory)
            {
                // Called only for subfolders. A preserved subfolder left inside a deleted parent
                // would make this throw, which is why the preserved paths are direct children of
                // the install path.
                Directory.Delete(target_dir, false);
            }
        }

        private bool VerifyDirectory(string root_dir)
        {
            // Checks only top-level folders. It returns false as soon as one non-preserved folder
            // remains, and leftover files are not checked.
            var dirs_to_delete = Directory.GetDirectories(root_dir).Except(directoriesToPreserveThroughUpgrade);

            foreach (var d in dirs_to_delete)
            {
                return false;
            }

            return true;
        }

        //downloading from JalneVan

        private void btnDownload_Click(object sender, RoutedEventArgs e)
        {
            // Ignores clicks while a download is running. The -= before += keeps exactly one copy
            // of each handler across repeated clicks.
            if (downloadWorker.IsBusy)
                return;
            txtUpgradingJalneVan.Text = "Downloading JalneVan Version...";
            downloadWorker.WorkerReportsProgress = true;
            downloadWorker.DoWork -= DownloadWorkerDoWork;
            downloadWorker.DoWork += DownloadWorkerDoWork;
            downloadWorker.RunWorkerCompleted -= DownloadWorkerRunWorkerCompleted;
            downloadWorker.RunWorkerCompleted += DownloadWorkerRunWorkerCompleted;
            downloadWorker.RunWorkerAsync();
        }

        private void DownloadWorkerRunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // Only failures are handled here. On success, DownloadWorkerDoWork has already hidden
            // the button and updated the text.
            if (e.Error != null)
            {
                LogHelper.Log(e.Error.Message + Environment.NewLine + e.Error.StackTrace);
                txtUpgradingJalneVan.Text = "JalneVan Version download failed";
                MessageBox.Show(e.Error.Message);
            }
        }

        private void DownloadWorkerDoWork(object sender, DoWorkEventArgs e)
        {
        	// Runs on the worker thread with the currently selected version, and the UI is updated
        	// only after the file is saved.
        	DownloadJalneVanFile(selectedFBFile);
            Dispatcher.Invoke(() =>
            {
                btnDownload.Visibility = Visibility.Collapsed;
                txtUpgradingJalneVan.Text = "JalneVan Version Downloaded";
                this.Cursor = Cursors.Arrow;
            });
        }

        private void DownloadJalneVanFile(ExtendedFBFile file)
        {
            Dispatcher.Invoke(() =>
            {
                txtUpgradeProgress.Text = "Downloading JalneVan Version from Website..";
            });
            // The cache path comes from selectedFBFile even though the documents come from `file`.
            // Both callers pass selectedFBFile, so they refer to the same version.
            if (!File.Exists(windrive + "JalneVan\\JalneVan Versions\\" + selectedFBFile.Field[3] + " " + selectedFBFile.KeyValue.ToString() + ".zip"))
            {
                // Picks the documents in the "ZIP" divider and saves the first one to the shared
                // versions folder, the same name checked by the list builder and the upgrade.
                file.Documents.Filter.Divider = "ZIP";
                file.Documents.Fill();
                file.Documents[0].SaveToDisk(windrive + "JalneVan\\JalneVan Versions\\" + selectedFBFile.Field[3] + " " + selectedFBFile.KeyValue.ToString() + ".zip");
            }
        }
    }
}
