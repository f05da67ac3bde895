/*
 * Runs a web application install from a WPF control, on a BackgroundWorker so the window stays
 * responsive. The worker takes a zipped release package (downloading it first when a file object
 * is supplied) and extracts it into the install folder. It then runs the SQL script folders
 * against the chosen SQL Server database, edits the extracted Web.config and registers the site in
 * IIS. Settings come from the dictionary handed to the constructor, and DoWork copies them into
 * fields that every step method reads, so the steps only work after that copy. Progress
 * percentages go to the progress bar, and when the worker ends the grid is replaced by a
 * completion control that is told whether an error occurred.
 */
using ICSharpCode.SharpZipLib.Zip;
using Microsoft.Web.Administration;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data.SqlClient;
using System.Diagnostics;
using System.DirectoryServices;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Xml;

namespace RenvoTec.Controls
{
    /// <summary>
    /// Interaction logic for InstallationWindowControl.xaml
    /// </summary>
    public partial class InstallationWindowControl : UserControl
    {
        /// <summary>
        /// Caller's settings dictionary, held by reference. DoWork reads keys such as
        /// InstallationLocation, SiteName, SQLServerName, ExistingDB and InstallationType. The
        /// completion handler reads PortNumber. A missing key makes the indexer throw
        /// KeyNotFoundException.
        /// </summary>
        IDictionary<string, string> dic;
        /// <summary>
        /// IIS version supplied by the caller. Values below 7 send DoWork down the ADSI metabase
        /// branch, and every other value uses ServerManager.
        /// </summary>
        int CurrentIISVersion;
        /// <summary>
        /// The underscore fields below start empty and are filled at the top of DoWork from dic.
        /// The step methods read them instead of taking parameters, so the steps must be called
        /// from DoWork after that copy.
        /// </summary>
        string _jalnevanVersion = string.Empty;
        string _sqlServerNameSelected = string.Empty;
        string _databaseNameSelected = string.Empty;
        string _userNameSelected = string.Empty;
        string _passwordSelected = string.Empty;
        string _sslSelected = string.Empty;
        string _documentStorageLocationSelected = string.Empty;
        string _urlSelected = string.Empty;
        string _jalnevanVersionPath = string.Empty;
        /// <summary>
        /// Targets the chosen database and is used by every script and settings step.
        /// TestSQLConnection and CreateDataBase build their own strings against master instead,
        /// because the target database need not exist when they run.
        /// </summary>
        string _sqlConnectionString = string.Empty;
        /// <summary>
        /// Set twice in DoWork: first under the package path, then, after extraction, to the SQL
        /// folder inside the install location. The script methods run after the second assignment.
        /// </summary>
        string _sqlScriptsPath = string.Empty;
        string _InstallationLocation = string.Empty;
        /// <summary>
        /// When not null, DoWork downloads its package and adds the package path to dic. When null,
        /// dic must already contain JalnevanVersionPath.
        /// </summary>
        ExtendedFBFile selectedFBFile;
        string _SiteName = string.Empty;
        string httporhttps = "http://";
        /// <summary>
        /// Its handlers are attached in btnInstall_Click, and it runs ExportWorkerDoWork on a
        /// thread-pool thread.
        /// </summary>
        BackgroundWorker exportWorker = new BackgroundWorker();
        private string windir = Environment.SystemDirectory;
        /// <summary>
        /// Root of the system drive, for example "C:\". DoWork and DownloadJalneVanFile both prefix
        /// the package folder with it and must build the same package path.
        /// </summary>
        private string windrive = Path.GetPathRoot(Environment.SystemDirectory);

        /// <summary>
        /// Leaves dic and selectedFBFile null. The settings DoWork needs come only through the
        /// other constructor.
        /// </summary>
        public InstallationWindowControl()
        {
            InitializeComponent();
            // The year is read from the local clock when the control is built.
            Copyright.Text = String.Format("Copyright {0}, Northwind Software Corp.", DateTime.Now.Year);
        }

        /// <summary>
        /// dic is kept by reference and DoWork adds to it. When selectedFBFile is null, dic must
        /// already hold JalnevanVersionPath.
        /// </summary>
        public InstallationWindowControl(IDictionary<string, string> dic, int CurrentIISVersion, ExtendedFBFile selectedFBFile)
        {
            // Any exception here, including one from InitializeComponent, is logged and shown
            // instead of thrown, so construction still returns a control.
            try
            {
                this.dic = dic;
                this.CurrentIISVersion = CurrentIISVersion;
                this.selectedFBFile = selectedFBFile;
                InitializeComponent();
                Copyright.Text = String.Format("Copyright {0}, Northwind Software Corp.", DateTime.Now.Year);
                // The progress panel stays hidden until Install is clicked.
                spProgress.Visibility = Visibility.Collapsed;
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Replaces everything in the grid with a CancelWindowControl. This control's own elements
        /// are removed from view with it.
        /// </summary>
        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                grdInstallationWindowControl.Children.Clear();
                grdInstallationWindowControl.Children.Add(new CancelWindowControl());
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Switches the view to progress mode and starts the worker. Both buttons are disabled and
        /// never re-enabled here, because the completion handler replaces the grid content.
        /// </summary>
        private void btnInstall_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                spProgress.Visibility = Visibility.Visible;
                txtStartInstallProc.Visibility = Visibility.Collapsed;
                txtClickonNext.Visibility = Visibility.Collapsed;
                txtInstalling.Text = "Installing JalneVan on your System..";
                txtInstallation.Text = "Installing JalneVan on your System..";
                btnInstall.IsEnabled = false;
                btnCancel.IsEnabled = false;
                // ReportProgress throws InvalidOperationException unless this is true, so it is
                // set before the worker starts.
                exportWorker.WorkerReportsProgress = true;
                exportWorker.DoWork += new DoWorkEventHandler(ExportWorkerDoWork);
                exportWorker.ProgressChanged += new ProgressChangedEventHandler(ExportWorkerProgressChanged);
                exportWorker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(ExportWorkerRunWorkerCompleted);
                // Returns at once. Because the worker is started from the UI thread,
                // ProgressChanged and RunWorkerCompleted are raised back on that thread.
                exportWorker.RunWorkerAsync();
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Performs the whole install on the worker thread, in a fixed order. It copies settings
        /// into fields, tests SQL access, then copies and extracts the package and deletes the
        /// copy. It creates the database if asked, then runs the table, update, stored-procedure
        /// and report scripts. It stores the document location and SSL flag, edits Web.config and
        /// configures IIS. An exception in any step skips the rest, is logged and shown, and is
        /// rethrown so RunWorkerCompleted sees it in e.Error.
        /// </summary>
        private void ExportWorkerDoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                if (selectedFBFile != null)
                {
                    // Progress values are fixed milestones for the bar, not measured amounts of
                    // work.
                    exportWorker.ReportProgress(25);
                    DownloadJalneVanFile(selectedFBFile);
                    // Must match the path DownloadJalneVanFile writes. With windrive "C:\" the
                    // package is C:\JalneVan\JalneVan Versions\ followed by Field[3], a space,
                    // KeyValue and ".zip".
                    string file = windrive + "JalneVan\\JalneVan Versions\\" + selectedFBFile.Field[3] + " " + selectedFBFile.KeyValue.ToString() + ".zip";

                    exportWorker.ReportProgress(38);
                    // Add throws ArgumentException if the key is already present. When a file is
                    // selected, the caller must therefore not have set JalnevanVersionPath. The
                    // dictionary is the caller's own instance, so the new key is visible there
                    // too.
                    dic.Add("JalnevanVersionPath", file);
                }

                //Part 1 Preparatory Steps                
                _InstallationLocation = dic["InstallationLocation"];
                // Each key read here must exist. A missing one throws before any database or IIS
                // work begins.
                _SiteName = dic["SiteName"];
                _jalnevanVersion = dic["JalnevanVersion"];
                _sqlServerNameSelected = dic["SQLServerName"];
                _databaseNameSelected = dic["DatabaseName"];
                _userNameSelected = dic["UserName"];
                _passwordSelected = dic["Password"];
                _sslSelected = dic["SSL"];
                _documentStorageLocationSelected = dic["DocumentStorageLocation"];
                string[] split = dic["JalnevanVersionPath"].Split(new Char[] { '\\' });
                var zippedFile = split.Last();
                _jalnevanVersionPath = dic["JalnevanVersionPath"] + "\\Web";
                _sqlScriptsPath = dic["JalnevanVersionPath"] + "\\SQL";
                // Plain SQL Server login string for the target database. Values are joined as
                // given, with no quoting.
                _sqlConnectionString = "Server=" + _sqlServerNameSelected + ";database=" + _databaseNameSelected + ";User ID=" + _userNameSelected + ";Pwd=" + _passwordSelected;
                DirectoryInfo diSource = new DirectoryInfo(_jalnevanVersionPath);
                // diTarget.FullName gives the absolute install path that IIS is later pointed at.
                DirectoryInfo diTarget = new DirectoryInfo(_InstallationLocation);
                string path = _InstallationLocation;

                // The match is exact and case-sensitive. "yes" keeps http here, yet
                // SaveSSLInOptionsTable stores 1 for anything other than exactly "No".
                if (_sslSelected.Equals("Yes"))
                {
                    httporhttps = "https://";
                }

                // Checks the server and credentials before the package is copied or extracted, so
                // a bad login stops the install before files land in the install folder.
                TestSQLConnection();

                //Part 2 Copy C:\JalneVan\JalneVan Versions\{File name}.zip  To C:\JalneVan\{Instance Name}.zip
                //Part 3 Pull latest version zip in...
                //Creates New Folder C:\JalneVan\{Instance Name} and extracts zipped contents there including the bin, web, DB whatever

                string source = dic["JalnevanVersionPath"];
                // The copy goes next to the install folder, for example C:\JalneVan\Site.zip
                // beside C:\JalneVan\Site. Extraction reads the source package, and the copy is
                // deleted once extraction is done.
                string destination = _InstallationLocation + ".zip";

                //Copy Zipped File to New Folder C:\JalneVan\
                CopyZippedFile(source, destination);

                exportWorker.ReportProgress(40);

                //Extracts Contents to New Folder C:\JalneVan\Instance\
                ExtractZippedFolder(source, _InstallationLocation);

                exportWorker.ReportProgress(65);

                // From here on, scripts are read from the extracted copy, for example
                // C:\Sites\Site\SQL with its table, sqlupdates, sp and report subfolders.
                _sqlScriptsPath = _InstallationLocation + "\\SQL";

                //Delete Zipped File
                File.Delete(_InstallationLocation + ".zip");

                //create a database
                if (dic["ExistingDB"].Equals("No"))
                {
                    // Runs only when ExistingDB is exactly "No". Any other value assumes the
                    // database already exists.
                    CreateDataBase();
                }

                exportWorker.ReportProgress(75);

                //create a database tables
                CreateTable();

                exportWorker.ReportProgress(80);

                //run the database upgrade scripts
                SQLUpdates();

                exportWorker.ReportProgress(85);

                //create stored procedures (it does not matter the database version)
                CreateSP();

                exportWorker.ReportProgress(90);

                // create reports
                CreateReports();

                exportWorker.ReportProgress(92);

                ////Save Doc Locations
                SaveDocStorageLocation();

                exportWorker.ReportProgress(95);

                //Save SSL to Options Table
                SaveSSLInOptionsTable();

                exportWorker.ReportProgress(98);

                //Save SSL to Web.Config
                SaveSSLInWebConfig(_InstallationLocation + "/Web.Config");

                exportWorker.ReportProgress(98);

                // Edits the same Web.config as the step above and then runs the SSL switch on it a
                // second time. On that pass the HTTP elements are already comments and the HTTPS
                // comments already elements, so the section walk collects nothing.
                UpdateWebConfigFile(_InstallationLocation, _sqlServerNameSelected, _databaseNameSelected, _userNameSelected, _passwordSelected);

                exportWorker.ReportProgress(99);

                // ADSI path for older IIS. A pool named after the site is created under the
                // machine's AppPools node. The helper methods only log their failures, so a failed
                // IIS step here does not stop the install or set e.Error.
                if (CurrentIISVersion < 7) //XP
                {
                    string computername = System.Windows.Forms.SystemInformation.ComputerName;
                    CreateAppPool("IIS://" + computername + "/W3SVC/AppPools", _SiteName);
                    if (dic["InstallationType"].Equals("VirtualWebsite")) //virtual = application - must be via the virtual directory
                    {
                        CreateVDir("IIS://localhost/W3SVC/1/Root", _SiteName, _InstallationLocation);
                        AssignVDirToAppPool("IIS://localhost/W3SVC/1/Root/" + _SiteName, _SiteName);
                        CreateApplication("IIS://localhost/W3SVC/1/Root/" + _SiteName, _SiteName);

                        //create a desktop icon with the name to the application
                        urlShortcutToDesktop(_SiteName, httporhttps + computername + "/" + _SiteName);
                    }
                    else if (!dic["InstallationType"].Equals("DefaultWebsite")) //dedicated = dedicated website
                    {
                        // A dedicated site is created by running the iisweb.vbs script through
                        // cscript from the system directory, with the window hidden.
                        Process p = new Process();
                        ProcessStartInfo startInfo = new ProcessStartInfo();
                        startInfo.WindowStyle = ProcessWindowStyle.Hidden;
                        startInfo.FileName = Environment.SystemDirectory + "\\cscript.exe";
                        startInfo.WorkingDirectory = Environment.SystemDirectory;
                        // Example arguments: /create "C:\JalneVan\Site" "Site" /ap "Site" /b
                        // "8080". The worker waits for the script to exit before writing the
                        // shortcut.
                        startInfo.Arguments = "iisweb.vbs /create \"" + _InstallationLocation + "\" \"" + _SiteName + "\" /ap \"" + _SiteName + "\" /b \"" + dic["PortNumber"] + "\"";
                        p.StartInfo = startInfo;
                        p.StartInfo.UseShellExecute = false;
                        p.StartInfo.RedirectStandardOutput = true;
                        p.Start();
                        p.WaitForExit();

                        //create a desktop icon with the name to the application
                        urlShortcutToDesktop(_SiteName, httporhttps + computername + ":" + dic["PortNumber"]);
                    }
                }
                else //7,8,8.1,10
                {
                    // Version parsing throws FormatException unless JalnevanVersion has two to
                    // four numeric parts. Parts left out count as -1, so "6.5" and also "7.0"
                    // compare below 7.0.0.0. Each of those gets a pool with 32-bit applications
                    // enabled.
                    var jalnevanversion = new Version(_jalnevanVersion);
                    // Packages whose version compares below this get pools with 32-bit
                    // applications enabled. For example, "6.5" qualifies.
                    var existingjalnevanversion = new Version("7.0.0.0");
                    // Virtual install: a pool named after the site and an application "/Site"
                    // under Default Web Site.
                    if (dic["InstallationType"].Equals("VirtualWebsite"))
                    {
                        using (ServerManager manager = new ServerManager())
                        {
                            // A pool is added and configured only when this check finds no pool of
                            // that name. An existing pool keeps its current settings.
                            if (!manager.ApplicationPools.Contains(manager.ApplicationPools[_SiteName]))
                            {
                                ApplicationPool newPool = manager.ApplicationPools.Add(_SiteName);

                                if (jalnevanversion < existingjalnevanversion)
                                    newPool.Enable32BitAppOnWin64 = true;

                                // New pools use the .NET 4 runtime, start automatically and load
                                // the user profile of their identity.
                                newPool.ManagedRuntimeVersion = "v4.0";
                                newPool.AutoStart = true;
                                newPool.ProcessModel.LoadUserProfile = true;
                                manager.CommitChanges();
                            }

                            // If the server has no Default Web Site, no application is added, but
                            // the desktop shortcut is still written.
                            if (manager.Sites["Default Web Site"] != null)
                            {
                                // Adds the application path "/" plus the site name, mapped to the
                                // install folder and assigned to the site's pool.
                                manager.Sites["Default Web Site"].Applications.Add("/" + _SiteName, diTarget.FullName).ApplicationPoolName = _SiteName;
                                manager.CommitChanges();
                            }
                            //create a desktop icon with the name to the application
                            string computername = System.Windows.Forms.SystemInformation.ComputerName;
                            urlShortcutToDesktop(_SiteName, httporhttps + computername + "/" + _SiteName);
                        }
                    }
                    else 
                    {
                        // Default-site install: instead of adding an application, it points the
                        // root of Default Web Site at the install folder, so the content that site
                        // served before is no longer reached.
                        if (dic["InstallationType"].Equals("DefaultWebsite"))
                        {
                            using (ServerManager manager = new ServerManager())
                            {
                                //Check if DefaultAppPool exists before creating as it may have been created from iis
                                if (!manager.ApplicationPools.Contains(manager.ApplicationPools["DefaultAppPool"]))
                                {
                                    ApplicationPool newPool = manager.ApplicationPools.Add("DefaultAppPool");

                                    if (jalnevanversion < existingjalnevanversion)
                                        newPool.Enable32BitAppOnWin64 = true;

                                    newPool.ManagedRuntimeVersion = "v4.0";
                                    newPool.AutoStart = true;
                                    newPool.ProcessModel.LoadUserProfile = true;
                                    manager.CommitChanges();
                                }

                                // If no site has this name, the next line throws
                                // NullReferenceException and the worker ends with an error.
                                Microsoft.Web.Administration.Site site = manager.Sites["Default Web Site"];
                                site.Applications["/"].VirtualDirectories["/"].PhysicalPath = diTarget.FullName;                  
                                // New applications on this site default to DefaultAppPool, which
                                // was created above if missing.
                                site.ApplicationDefaults.ApplicationPoolName = "DefaultAppPool";
                                site.ServerAutoStart = true;

                                manager.CommitChanges();
                                manager.CommitChanges();

                                string computername = System.Windows.Forms.SystemInformation.ComputerName;
                                // Unlike the other branches, this shortcut gets a fixed name, and
                                // its URL ends with the site name.
                                urlShortcutToDesktop("JalneVan Website", httporhttps + computername + "/" + _SiteName);
                            }
                        }                            
                        else
                        {
                            // Dedicated install: a new IIS site named after the site, bound to the
                            // chosen port, using a pool of the same name.
                            using (ServerManager manager = new ServerManager())
                            {
                                if (!manager.ApplicationPools.Contains(manager.ApplicationPools[_SiteName]))
                                {
                                    ApplicationPool newPool = manager.ApplicationPools.Add(_SiteName);

                                    if (jalnevanversion < existingjalnevanversion)
                                        newPool.Enable32BitAppOnWin64 = true;

                                    newPool.ManagedRuntimeVersion = "v4.0";
                                    newPool.AutoStart = true;
                                    newPool.ProcessModel.LoadUserProfile = true;
                                    manager.CommitChanges();
                                }
                                string port = dic["PortNumber"];
                                // Convert.ToInt32 throws FormatException when PortNumber is not
                                // numeric, which ends the install with an error after the database
                                // steps have already run.
                                manager.Sites.Add(_SiteName, diTarget.FullName, Convert.ToInt32(port));
                                manager.CommitChanges();

                                string computername = System.Windows.Forms.SystemInformation.ComputerName;
                                urlShortcutToDesktop(_SiteName, httporhttps + computername + ":" + port);
                            }
                        }
                    }

                }

                exportWorker.ReportProgress(100);
            }
            catch (Exception ex)
            {
                // Rethrowing is what makes e.Error non-null in the completion handler. Without it
                // the install would be reported as successful.
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message);
                throw ex;
            }
        }

        /// <summary>
        /// Opens and closes a connection to master with the chosen login. Any failure propagates to
        /// DoWork and stops the install before files are copied.
        /// </summary>
        private void TestSQLConnection()
        {
            // Dispatcher.Invoke blocks the worker until the UI thread has updated the status text.
            // The step methods do this because the text block belongs to the UI thread.
            this.Dispatcher.Invoke(() =>
            {
                txtInstallation.Text = "Testing SQL Connection..";
            });

            try
            {
                SqlConnection testSQLConn = new SqlConnection("Server=" + _sqlServerNameSelected + ";database= master;User ID=" + _userNameSelected + ";Pwd=" + _passwordSelected);
                testSQLConn.Open();
                testSQLConn.Close();
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Runs on the UI thread and copies the reported percentage straight into the progress bar.
        /// A failure is logged only.
        /// </summary>
        private void ExportWorkerProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            try
            {
                pbInstallation.Value = e.ProgressPercentage;
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
            }
        }

        /// <summary>
        /// Runs on the UI thread. The error flag comes only from e.Error, which is set when DoWork
        /// rethrows.
        /// </summary>
        private void ExportWorkerRunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            try
            {
                bool error = false;
                if (e.Error != null)
                {
                    error = true;
                }
                grdInstallationWindowControl.Children.Clear();
                // PortNumber is read for every installation type, so the key must exist even for
                // virtual installs. If it is missing, the indexer throws after Clear, and the grid
                // is left empty.
                grdInstallationWindowControl.Children.Add(new InstallationCompleteControl(_InstallationLocation, _SiteName, httporhttps, dic["InstallationType"], dic["PortNumber"], error));
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
            }
        }

        /// <summary>
        /// Downloads the package only when no file exists at the expected path, so a package
        /// already on disk is reused. The path is built from the field selectedFBFile while the
        /// documents come from the parameter. DoWork passes that same field, so both refer to one
        /// object. Failures are logged but not rethrown.
        /// </summary>
        private void DownloadJalneVanFile(ExtendedFBFile file)
        {
            try
            {
                this.Dispatcher.Invoke(() =>
                {
                    txtInstallation.Text = "Downloading JalneVan Version from Website..";
                });
                if(!File.Exists(windrive + "JalneVan\\JalneVan Versions\\" + selectedFBFile.Field[3] + " " + selectedFBFile.KeyValue.ToString() + ".zip"))
                {
                    file.Documents.Filter.Divider = "ZIP";
                    file.Documents.Fill();
                    // Saves the first entry of the filtered document list to the path DoWork later
                    // reads. If nothing is saved, the copy step does nothing and
                    // ExtractZippedFolder fails with FileNotFoundException.
                    file.Documents[0].SaveToDisk(windrive + "JalneVan\\JalneVan Versions\\" + selectedFBFile.Field[3] + " " + selectedFBFile.KeyValue.ToString() + ".zip");
                }
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
            }
        }
        /// <summary>
        /// Copies the package beside the install folder, overwriting any earlier copy. It quietly
        /// does nothing unless both the source file and the destination's parent folder exist. For
        /// example, C:\Sites\Site.zip needs C:\Sites. Exceptions are logged and rethrown.
        /// </summary>
        private void CopyZippedFile(string source, string destination)
        {
            try
            {
                this.Dispatcher.Invoke(() =>
                {
                    txtInstallation.Text = "Copying the JalneVan Version Zipped File..";
                });
                string destinationPath = Path.GetDirectoryName(destination);
                if (File.Exists(source) && Directory.Exists(destinationPath))
                {
                    File.Copy(source, destination, true);
                }
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                throw ex;
            }
        }

        /// <summary>
        /// Unzip a compressed folder and recreate all folder structures
        /// inside destination path
        /// </summary>
        /// <param name="zipFile">fullpath to a zipfile</param>
        /// <param name="baseFolder">full path to the folder where the unpacked files are to go - will be created if it does not exist</param>
        public void ExtractZippedFolder(string zipFile, string baseFolder)
        {
            ZipEntry ze;
            try
            {
                // CreateDirectory also creates any missing parent folders.
                if (!Directory.Exists(baseFolder))
                {
                    Directory.CreateDirectory(baseFolder);
                }

                // ZipInputStream reads the entries in archive order straight from the file stream.
                FileStream fs = File.OpenRead(zipFile);
                ZipInputStream zis = new ZipInputStream(fs);
                ze = zis.GetNextEntry();

                // One buffer is reused for every file entry. Each entry is held whole in memory
                // before it is written, so peak memory follows the largest entry.
                MemoryStream entryBuffer = new MemoryStream();
                while (ze != null)
                {
                    // Invoke waits for the UI thread, so the lambda reads ze before the loop moves
                    // on to the next entry.
                    this.Dispatcher.Invoke(() =>
                    {
                        txtInstallation.Text = "Extracting " + ze.ToString() + "..";
                    });
                    // GetEntryPath throws IOException for an entry that resolves outside
                    // baseFolder. Extraction then stops, and entries written before it stay on
                    // disk.
                    string entryPath = GetEntryPath(baseFolder, ze.Name);
                    if (ze.IsDirectory)
                    {
                        if (!Directory.Exists(entryPath))
                        {
                            Directory.CreateDirectory(entryPath);                            
                        }
                    }
                    else if (ze.IsFile)
                    {
                        // Parent folders are created here as well, because an archive may hold
                        // file entries without matching directory entries.
                        string entryDirectory = System.IO.Path.GetDirectoryName(entryPath);
                        if (!Directory.Exists(entryDirectory))
                        {
                            Directory.CreateDirectory(entryDirectory);
                        }

                        // A file left by an earlier install is deleted so the new content fully
                        // replaces it.
                        if (File.Exists(entryPath))
                        {
                            File.Delete(entryPath);
                        }

                        FileStream entryFile = File.Create(entryPath);
                        entryBuffer.SetLength(0);
                        // CopyTo reads only the current entry's data, because the stream's reads
                        // end at the entry boundary.
                        zis.CopyTo(entryBuffer);
                        entryBuffer.WriteTo(entryFile);
                        entryFile.Close();
                    }
                    ze = zis.GetNextEntry();
                }
                zis.Close();
                fs.Close();
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                throw ex;
            }
        }

        /// <summary>
        /// Maps a zip entry name to a full path under baseFolder and throws if the result would
        /// land anywhere else. Leading slashes are trimmed so Path.Combine does not treat the entry
        /// as rooted. With baseFolder C:\JalneVan\Site, "/Web/a.aspx" gives
        /// C:\JalneVan\Site\Web\a.aspx, while "..\x.dll" resolves to C:\JalneVan\x.dll and is
        /// rejected. An empty baseFolder means the current directory.
        /// </summary>
        private static string GetEntryPath(string baseFolder, string entryName)
        {
            string basePath = Path.GetFullPath(string.IsNullOrEmpty(baseFolder) ? "." : baseFolder).TrimEnd('\\', '/');
            string target = Path.GetFullPath(Path.Combine(basePath, entryName.TrimStart('\\', '/')));
            // The separator is appended before the prefix test, so a sibling such as
            // C:\JalneVan\Site2 does not pass as lying inside C:\JalneVan\Site. An entry that
            // resolves to the base folder itself is accepted. Case is ignored, as in Windows
            // paths.
            if (!string.Equals(target.TrimEnd('\\', '/'), basePath, StringComparison.OrdinalIgnoreCase)
                && !target.StartsWith(basePath + Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase))
            {
                throw new IOException("Zip entry is outside the target folder: " + entryName);
            }
            return target;
        }

        private void CreateDataBase()
        {
            this.Dispatcher.Invoke(() =>
            {
                txtInstallation.Text = "Creating Database";
            });

            string newDBQuery;
            SqlConnection conn = new SqlConnection("Server=" + _sqlServerNameSelected + ";database= master;User ID=" + _userNameSelected + ";Pwd=" + _passwordSelected);
            // Brackets quote the name, and a closing bracket inside it is doubled, so "a]b"
            // becomes CREATE DATABASE [a]]b].
            newDBQuery = "CREATE DATABASE [" + (_databaseNameSelected ?? string.Empty).Replace("]", "]]") + "]";
            string checkDatabaseQuery = "Select * from sys.databases where name = @name";
            SqlCommand newDBCmd = new SqlCommand(newDBQuery, conn);
            SqlCommand checkDBCmd = new SqlCommand(checkDatabaseQuery, conn);
            // The existence check passes the name as a parameter. A null name is sent as DBNull.
            checkDBCmd.Parameters.AddWithValue("@name", (object)_databaseNameSelected ?? DBNull.Value);
            try
            {
                conn.Open();

                //Create Database if it does not exist
                if (checkDBCmd.ExecuteScalar() == null)
                {
                    // ExecuteScalar returns null when sys.databases has no row with that name, so
                    // CREATE DATABASE runs only for a new name.
                    newDBCmd.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                throw ex;
            }
            finally
            {
                // The connection is closed whether the create succeeded or threw.
                if (conn.State == System.Data.ConnectionState.Open)
                {
                    conn.Close();
                }
            }
        }

        /// <summary>
        /// Joins every file in the table folder into one script and splits it into batches at lines
        /// holding only GO. It runs each batch on one connection. A failing batch is ignored and
        /// the next still runs, so for example a CREATE TABLE for a table that exists does not stop
        /// the step. A missing folder or failed connection is logged and rethrown.
        /// </summary>
        private void CreateTable()
        {
            try
            {
                this.Dispatcher.Invoke(() =>
                {
                    txtInstallation.Text = "Creating Tables..";
                });

                DirectoryInfo atablefolder = new DirectoryInfo(_sqlScriptsPath + "\\table");
                // GetFiles with no pattern returns every file in the folder, not only .sql files.
                // A missing folder throws DirectoryNotFoundException.
                FileInfo[] Files = atablefolder.GetFiles(); //Getting all the .sql file from the directory
                string script = string.Empty;
                // Files run in ordinal name order, ignoring case, so "10_x.sql" runs before
                // "2_y.sql" because '1' sorts before '2'.
                foreach (FileInfo file in Files.OrderBy(f => f.Name, StringComparer.OrdinalIgnoreCase)) //looping all the *.sql files
                {
                    // A GO line is appended after each file, so the last statement of one file is
                    // never joined to the first of the next.
                    script += File.ReadAllText(file.FullName) + Environment.NewLine + "GO" + Environment.NewLine;
                }

                SqlConnection conn = new SqlConnection(_sqlConnectionString);
                // Multiline mode makes ^ and $ match at each line, and the trailing \s* absorbs a
                // carriage return. A line "go" splits the script, while "GO 5" does not match and
                // stays inside its batch.
                string[] scriptLines = Regex.Split(script, @"^\s*GO\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase);
                conn.Open();
                foreach (string line in scriptLines)
                {
                    // Splitting leaves empty or whitespace-only pieces, for example after the
                    // final GO. These are skipped.
                    if (line.Trim() != "")
                    {
                        try
                        {
                            SqlCommand cmd = new SqlCommand(line, conn);
                            cmd.ExecuteNonQuery();
                        }
                        catch (Exception)
                        {
                        }
                    }
                }
                conn.Close();
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                throw ex;
            }
        }
        /// <summary>
        /// Runs the update scripts in the same batch format, trying each failing batch a second
        /// time on the same connection and skipping it if it fails again. The files are read before
        /// the try, so a missing folder throws straight to DoWork.
        /// </summary>
        private void SQLUpdates()
        {
            this.Dispatcher.Invoke(() =>
            {
                txtInstallation.Text = "Running SQL Updates..";
            });


            DirectoryInfo sqlupdates = new DirectoryInfo(_sqlScriptsPath + "\\sqlupdates");
            FileInfo[] Files1 = sqlupdates.GetFiles(); //Getting all the .sql file from the directory
            string script = string.Empty;
            foreach (FileInfo file in Files1.OrderBy(f => f.Name, StringComparer.OrdinalIgnoreCase)) //looping all the *.sql files
            {
                script += File.ReadAllText(file.FullName) + Environment.NewLine + "GO" + Environment.NewLine;
            }

            try
            {
                SqlConnection conn = new SqlConnection(_sqlConnectionString);
                string[] scriptLines = Regex.Split(script, @"^\s*GO\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase);
                conn.Open();
                foreach (string line in scriptLines)
                {
                    if (line.Trim() != "")
                    {
                        try
                        {
                            SqlCommand cmd = new SqlCommand(line, conn);
                            cmd.ExecuteNonQuery();
                        }
                        catch (Exception)
                        {
                            // Second attempt of the same batch text. A second failure is ignored.
                            try
                            {
                                SqlCommand cmd = new SqlCommand(line, conn);
                                cmd.ExecuteNonQuery();
                            }
                            catch (Exception)
                            {
                            }
                        }
                    }
                }
                conn.Close();
            }
            catch (SqlException ex)
            {
                // Only a SqlException from opening the connection can arrive here, since every
                // batch is wrapped. The whole set is then rebuilt and rerun with no per-batch
                // catch.
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                this.Dispatcher.Invoke(() =>
                {
                    txtInstallation.Text = "Running SQL Updates..";
                });

                DirectoryInfo sqlupdates1 = new DirectoryInfo(_sqlScriptsPath + "\\sqlupdates");
                FileInfo[] Files = sqlupdates1.GetFiles(); //Getting all the .sql file from the directory
                string script1 = string.Empty;
                foreach (FileInfo file in Files.OrderBy(f => f.Name, StringComparer.OrdinalIgnoreCase)) //looping all the *.sql files
                {
                    script1 += File.ReadAllText(file.FullName) + Environment.NewLine + "GO" + Environment.NewLine;
                }
                try
                {
                    SqlConnection conn = new SqlConnection(_sqlConnectionString);
                    string[] scriptLines = Regex.Split(script1, @"^\s*GO\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase);
                    conn.Open();
                    foreach (string line in scriptLines)
                    {
                        if (line.Trim() != "")
                        {
                            // Here the first failing batch stops the rerun, and the original
                            // exception from the first attempt is rethrown.
                            SqlCommand cmd = new SqlCommand(line, conn);
                            cmd.ExecuteNonQuery();
                        }
                    }
                    conn.Close();
                }
                catch (SqlException ex1)
                {
                    LogHelper.Log(ex1.Message + Environment.NewLine + ex1.StackTrace.ToString());
                    throw ex;
                }
            }
        }

        /// <summary>
        /// Runs the stored-procedure scripts the same way as CreateTable, ignoring failing batches.
        /// If anything outside a batch fails, the whole folder is reread and rerun with no
        /// per-batch catch. A failure there rethrows the first exception, which ends the install.
        /// </summary>
        private void CreateSP()
        {
            try
            {
                this.Dispatcher.Invoke(() =>
                {
                    txtInstallation.Text = "Creating Stored Procedures..";
                });

                DirectoryInfo aspfolder = new DirectoryInfo(_sqlScriptsPath + "\\sp");
                FileInfo[] Files = aspfolder.GetFiles(); //Getting all the .sql file from the directory
                string script = string.Empty;
                foreach (FileInfo file in Files.OrderBy(f => f.Name, StringComparer.OrdinalIgnoreCase)) //looping all the *.sql files
                {
                    script += File.ReadAllText(file.FullName) + Environment.NewLine + "GO" + Environment.NewLine;
                }

                SqlConnection conn = new SqlConnection(_sqlConnectionString);
                string[] scriptLines = Regex.Split(script, @"^\s*GO\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase);

                conn.Open();
                foreach (string line in scriptLines)
                {
                    if (line.Trim() != "")
                    {
                        try
                        {
                            SqlCommand cmd = new SqlCommand(line, conn);
                            cmd.ExecuteNonQuery();
                        }
                        catch (Exception)
                        {
                        }
                    }
                }
                conn.Close();
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                try
                {
                    this.Dispatcher.Invoke(() =>
                    {
                        txtInstallation.Text = "Creating Stored Procedures..";
                    });

                    DirectoryInfo aspfolder = new DirectoryInfo(_sqlScriptsPath + "\\sp");
                    FileInfo[] Files = aspfolder.GetFiles(); //Getting all the .sql file from the directory
                    string script = string.Empty;
                    foreach (FileInfo file in Files.OrderBy(f => f.Name, StringComparer.OrdinalIgnoreCase)) //looping all the *.sql files
                    {
                        script += File.ReadAllText(file.FullName) + Environment.NewLine + "GO" + Environment.NewLine;
                    }

                    SqlConnection conn = new SqlConnection(_sqlConnectionString);
                    string[] scriptLines = Regex.Split(script, @"^\s*GO\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase);

                    conn.Open();
                    foreach (string line in scriptLines)
                    {
                        if (line.Trim() != "")
                        {
                            SqlCommand cmd = new SqlCommand(line, conn);
                            cmd.ExecuteNonQuery();
                        }
                    }
                    conn.Close();
                }
                catch (Exception e)
                {
                    LogHelper.Log(e.Message + Environment.NewLine + e.StackTrace.ToString());
                    throw ex;
                }
            }
        }

        /// <summary>
        /// Runs the report scripts in the same batch format, but any failing batch stops the step.
        /// The exception is logged and rethrown, so the install ends with an error.
        /// </summary>
        private void CreateReports()
        {
            try
            {
                this.Dispatcher.Invoke(() =>
                {
                    txtInstallation.Text = "Creating Reports..";
                });

                DirectoryInfo asreportfolder = new DirectoryInfo(_sqlScriptsPath + "\\report");
                FileInfo[] Files = asreportfolder.GetFiles(); //Getting all the .sql file from the directory
                string script = string.Empty;
                foreach (FileInfo file in Files.OrderBy(f => f.Name, StringComparer.OrdinalIgnoreCase)) //looping all the *.sql files
                {
                    script += File.ReadAllText(file.FullName) + Environment.NewLine + "GO" + Environment.NewLine;
                }

                SqlConnection conn = new SqlConnection(_sqlConnectionString);
                string[] scriptLines = Regex.Split(script, @"^\s*GO\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase);
                conn.Open();
                foreach (string line in scriptLines)
                {
                    if (line.Trim() != "")
                    {
                        SqlCommand cmd = new SqlCommand(line, conn);
                        cmd.ExecuteNonQuery();
                    }
                }
                conn.Close();
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                throw ex;
            }
        }
        /// <summary>
        /// Sets the connection string of the connectionStrings entry named FBAll and adds an
        /// appSettings entry with key SiteName. It then applies the SSL switch to the same file.
        /// </summary>
        private void UpdateWebConfigFile(string path, string server, string database, string userid, string password)
        {
            try
            {
                this.Dispatcher.Invoke(() =>
                {
                    txtInstallation.Text = "Updating Web.Config File..";
                });

                // Uses Data Source, Initial Catalog and Password forms, with multiple active
                // result sets enabled.
                string connectionValues = "Persist Security Info=True; Initial Catalog=" + database + "; Data Source=" + server + ";User ID=" + userid + ";Password=" + password + ";MultipleActiveResultSets=True;";

                //Update/Save New Connection String and SiteName
                string webconfigfilepath = path + "/Web.config";

                XmlDocument doc = new XmlDocument();
                doc.Load(webconfigfilepath);

                // SelectSingleNode returns null when no FBAll entry exists, and setting Value then
                // throws NullReferenceException, which ends the install.
                doc.SelectSingleNode(@"/configuration/connectionStrings/add[@name='FBAll']/@connectionString").Value = connectionValues;

                // Takes the first appSettings element anywhere in the document. A new add element
                // is appended on every call, without looking for an existing SiteName key.
                XmlNode appsettings = doc.SelectSingleNode("//appSettings");

                XmlNode newAppVar = doc.CreateElement("add");
                XmlAttribute newAttrKey = doc.CreateAttribute("key");
                XmlAttribute newAttrVal = doc.CreateAttribute("value");
                newAttrKey.Value = "SiteName";
                newAttrVal.Value = _SiteName;

                newAppVar.Attributes.Append(newAttrKey);
                newAppVar.Attributes.Append(newAttrVal);
                appsettings.AppendChild(newAppVar);

                // Saved before SaveSSLInWebConfig, which loads the file from disk again and would
                // otherwise miss these edits.
                doc.Save(webconfigfilepath);

                SaveSSLInWebConfig(webconfigfilepath);

                return;
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                throw ex;
            }
        }

        /// <summary>
        /// Replaces the contents of DocLocations with a single row for the chosen location, then
        /// creates that folder on disk. Errors are shown in a message box and rethrown, and the
        /// finally block closes the connection again, which has no effect on a connection already
        /// closed.
        /// </summary>
        private void SaveDocStorageLocation()
        {
            this.Dispatcher.Invoke(() =>
            {
                txtInstallation.Text = "Saving Document Storage Location..";
            });


            string overridedefault = null;

            SqlConnection conn = new SqlConnection(_sqlConnectionString);
            try
            {
                conn.Open();
                if (String.IsNullOrEmpty(overridedefault))
                {
                    SqlCommand delCmd = new SqlCommand("Select DocLoc from DocLocations", conn);
                    // ExecuteScalar returns null for an empty table, so the delete runs only when
                    // rows exist.
                    if (delCmd.ExecuteScalar() != null)
                    {
                        delCmd = new SqlCommand("Delete from DocLocations", conn);
                        delCmd.ExecuteNonQuery();
                    }

                    // The new row uses 0 for FirstDocID and ProjectID and an empty DocLocAlt. The
                    // location is passed as a VarChar parameter.
                    SqlCommand cmd = new SqlCommand("Insert into DocLocations (FirstDocID,DocLoc,DocLocAlt,ProjectID) values (0,@DocLoc,'',0)", conn);
                    cmd.Parameters.Add("@DocLoc", System.Data.SqlDbType.VarChar);
                    cmd.Parameters["@DocLoc"].Value = _documentStorageLocationSelected;
                    cmd.ExecuteNonQuery();


                }
                conn.Close();
                // Create also makes missing parent folders and does nothing when the folder
                // already exists.
                DirectoryInfo docdir = new DirectoryInfo(_documentStorageLocationSelected);
                docdir.Create();
                return;
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message, "Error Saving Document Storage Location");
                throw ex;
            }
            finally
            {
                conn.Close();
            }
        }

        /// <summary>
        /// Save the SSL preference to the options tables ssl flag
        /// </summary>
        private string SaveSSLInOptionsTable()
        {
            this.Dispatcher.Invoke(() =>
            {
                txtInstallation.Text = "Saving SSL Preference..";
            });


            SqlConnection conn = new SqlConnection(_sqlConnectionString);
            try
            {
                conn.Open();

                // Updates every row of Options. Exactly "No" stores 0, and any other value stores
                // 1, so "yes" stores 1 even though the https prefix requires exactly "Yes".
                SqlCommand cmd = new SqlCommand("UPDATE [Options] SET SSL=" + (_sslSelected.Equals("No") ? "0" : "1"), conn);
                cmd.ExecuteNonQuery();
                conn.Close();
            }

            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show("Error Saving SSL Option to Options Table" + Environment.NewLine + ex.Message);
                throw ex;
            }
            finally
            {
                conn.Close();
            }
            // Returns a status message. DoWork ignores the return value.
            return "Updated SSL Option in database to " + (_sslSelected.Equals("No") ? "False" : "True");
        }


        /// <summary>
        /// Acts only when the SSL setting is exactly "Yes". Between a comment containing "HTTP
        /// Section Begin" and one containing "HTTP Section End", it turns elements into comments.
        /// Between the HTTPS markers it turns comments back into elements. Nodes are collected
        /// first and replaced afterwards, so ReplaceChild does not disturb the sibling walk. Errors
        /// are logged and rethrown.
        /// </summary>
        private void SaveSSLInWebConfig(string webconfigfilepath)
        {
            try
            {
                if (_sslSelected.Equals("Yes"))
                {
                    string webconfigfile = webconfigfilepath;
                    XmlDocument doc = new XmlDocument();
                    doc.Load(webconfigfile);

                    //Find a comment that contains HTTP Section Begin - we want to comment everything after that until

                    XmlNodeList nodes = doc.SelectNodes("//comment()");
                    List<XmlNode> HTTPCommentSection = new List<XmlNode>();
                    List<XmlNode> HTTPSCommentSection = new List<XmlNode>();
                    foreach (XmlNode node in nodes)
                    {

                        // For a comment node, Value is the comment text. "HTTPS Section Begin"
                        // does not contain "HTTP Section Begin", because the S breaks the match,
                        // so the two markers are never confused.
                        if (node.Value.Contains("HTTP Section Begin"))
                        {
                            XmlNode sibling = node.NextSibling;
                            bool endflag = false;
                            if (sibling != null && sibling.NodeType == XmlNodeType.Comment && sibling.Value.Contains("HTTP Section End"))
                            {
                                endflag = true;
                            }
                            while (!endflag)
                            {
                                // The next sibling is read before the current one is recorded, and
                                // the walk stops at the end marker or at the parent's last child
                                // when no end marker follows.
                                XmlNode nextSibling = sibling.NextSibling;
                                if (sibling.NodeType != XmlNodeType.Comment)
                                {
                                    // Only non-comment nodes are collected in the HTTP section, so
                                    // text between the markers that is already commented out is
                                    // left as it is.
                                    HTTPCommentSection.Add(sibling);
                                }
                                sibling = nextSibling;
                                if (sibling == null)
                                {
                                    break;
                                }
                                if (sibling != null && sibling.NodeType == XmlNodeType.Comment && sibling.Value.Contains("HTTP Section End"))
                                {
                                    endflag = true;
                                }
                            }
                        }
                        if (node.Value.Contains("HTTPS Section Begin"))
                        {
                            XmlNode sibling = node.NextSibling;
                            bool endflag = false;
                            //Check if it is already ucommented = ends with HTTPS Section End
                            if (sibling != null && sibling.NodeType == XmlNodeType.Comment && sibling.Value.Contains("HTTPS Section End"))
                            {
                                endflag = true;
                            }
                            while (!endflag)
                            {
                                XmlNode nextSibling = sibling.NextSibling;
                                if (sibling.NodeType == XmlNodeType.Comment)
                                {
                                    // Only comment nodes are collected in the HTTPS section. These
                                    // are the blocks to be restored as live elements.
                                    HTTPSCommentSection.Add(sibling);
                                }
                                sibling = nextSibling;
                                if (sibling == null)
                                {
                                    break;
                                }
                                if (sibling != null && sibling.NodeType == XmlNodeType.Comment && sibling.Value.Contains("HTTPS Section End"))
                                {
                                    endflag = true;
                                }
                            }
                        }
                    }

                    if (HTTPCommentSection.Count > 0)
                    {
                        foreach (XmlNode node in HTTPCommentSection)
                        {
                            CommentXmlNode(node, doc);
                        }
                    }

                    if (HTTPSCommentSection.Count > 0)
                    {
                        foreach (XmlNode node in HTTPSCommentSection)
                        {

                            UnCommentXmlNode(node, doc);
                        }
                    }

                    doc.Save(webconfigfile);
                }
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                throw ex;
            }
        }

        /// <summary>
        /// Replaces the node with a comment holding its markup, so &lt;add/&gt; becomes
        /// &lt;!--&lt;add/&gt;--&gt;. Errors are logged and not rethrown, so one failing node does
        /// not stop the others.
        /// </summary>
        private void CommentXmlNode(XmlNode node, XmlDocument xml)
        {
            try
            {
                if (!String.IsNullOrEmpty(node.OuterXml))
                {
                    XmlNode comment = xml.CreateComment(node.OuterXml);

                    node.ParentNode.ReplaceChild(comment, node);
                }
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
            }
        }

        /// <summary>
        /// Strips the comment markers, wraps the remaining text in a root element and parses it. It
        /// then puts the first child of that wrapper in place of the comment. For
        /// "&lt;!--&lt;a/&gt;&lt;b/&gt;--&gt;" only &lt;a/&gt; is inserted. Parse errors are logged
        /// only, and the comment is then left in place.
        /// </summary>
        private void UnCommentXmlNode(XmlNode node, XmlDocument xml)
        {
            try
            {
                if (!String.IsNullOrEmpty(node.OuterXml))
                {
                    string content = node.OuterXml.Trim();
                    if (content.StartsWith("<!--"))
                        content = content.Substring(4);
                    if (content.EndsWith("-->"))
                        content = content.Substring(0, content.Length - 3);

                    XmlReader innerreader = XmlReader.Create(new StringReader("<root>" + content + "</root>"));
                    XmlNode root = xml.ReadNode(innerreader);

                    node.ParentNode.ReplaceChild(root.FirstChild, node);

                }
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
            }
        }

        /// <summary>
        /// Updates or adds a connection string named after the site in Web.config. An entry whose
        /// name matches the site name gets the new string. Otherwise a copy of an entry named
        /// localhost or fball, compared in lowercase, is renamed and appended. Errors are logged
        /// only.
        /// </summary>
        private void SaveNewSiteConfig()
        {
            try
            {


                this.Dispatcher.Invoke(() =>
                {
                    txtInstallation.Text = "Finishing Installation..";
                });



                string connectionValues = "Server=" + _sqlServerNameSelected + ";database=" + _databaseNameSelected + ";User ID=" + _userNameSelected + ";Pwd=" + _passwordSelected;


                //Update/Save New Connection String and SiteName
                string webconfigfilepath = _InstallationLocation + "/Web.config";


                XmlDocument doc = new XmlDocument();
                XmlNode newConnection = null;
                XmlNode connectionSection = null;
                bool connectionWasUpdated = false;

                // Same as testing for a non-empty site name. An empty URLName leaves the file
                // untouched.
                if (GetSiteName().ToLower().Length > 0)
                {
                    doc.Load(webconfigfilepath);
                    connectionSection = doc.GetElementsByTagName("connectionStrings")[0];

                    foreach (XmlNode node in connectionSection.ChildNodes)
                    {

                        // When several entries are named localhost or fball, the last one seen is
                        // the one copied.
                        if (node.Attributes["name"].Value.ToLower() == "localhost" | node.Attributes["name"].Value.ToLower() == "fball")
                        {
                            newConnection = node.Clone();
                        }
                        else if (node.Attributes["name"].Value.ToLower() == GetSiteName())
                        {
                            node.Attributes["connectionString"].Value = connectionValues;
                            // connectionWasUpdated stays true, so no copy is appended even if a
                            // later localhost or fball entry sets newConnection again.
                            newConnection = null;
                            connectionWasUpdated = true;
                        }
                    }

                    if (!connectionWasUpdated && newConnection != null)
                    {
                        newConnection.Attributes["name"].Value = GetSiteName();
                        connectionSection.AppendChild(newConnection);
                    }

                    doc.Save(webconfigfilepath);
                }
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
            }
        }

        private string GetSiteName()
        {
            //Find the new url (This will be the SiteName as well)
             _urlSelected = dic["URLName"];
            string tempURLName = _urlSelected;
            if (tempURLName.Length > 0)
            {
                tempURLName = tempURLName.Replace("http://", "");
                tempURLName = tempURLName.Replace("https://", "");
                tempURLName = tempURLName.Replace("/", "");
            }
            _urlSelected = tempURLName;
            return tempURLName;
        }


        /// <summary>
        /// Writes an Internet Shortcut file to the current user's desktop, using the link name as
        /// the file name and overwriting any file of that name. The icon is taken from the running
        /// assembly, with its backslashes turned into forward slashes.
        /// </summary>
        private void urlShortcutToDesktop(string linkName, string linkUrl)
        {
            string deskDir = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory);

            using (StreamWriter writer = new StreamWriter(deskDir + "\\" + linkName + ".url"))
            {
                string app = Assembly.GetExecutingAssembly().Location;
                writer.WriteLine("[InternetShortcut]");
                writer.WriteLine("URL=" + linkUrl);

                writer.WriteLine("IconIndex=0");
                string icon = app.Replace('\\', '/');
                writer.WriteLine("IconFile=" + icon);
                writer.Flush();
            }
        }


        public string GetAdsiPathForSite(string siteName)
        {
            try
            {
                // Create a DirectoryEntry pointing to the IIS server.
                DirectoryEntry w3 = new DirectoryEntry("IIS://LocalHost/W3SVC");

                //Iterate through all web sites.
                foreach (DirectoryEntry dirEntry in w3.Children)
                {
                    if (dirEntry.SchemaClassName == "IIsWebServer")
                    {
                        object comment = dirEntry.Properties["ServerComment"].Value;
                        string comment2 = "";
                        if (comment != null)
                        {
                            comment2 = comment.ToString();
                        }
                        if (comment2 == siteName)
                            return dirEntry.Path;
                    }
                }
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
            }
            return string.Empty;
        }

        /// <summary>
        /// Does nothing when parentPath/name already exists. Otherwise it asks the parent to create
        /// an IIsWebDirectory child and commits it. Errors are logged only.
        /// </summary>
        public void CreateWebDirectory(string parentPath, string name)
        {
            try
            {
                if (EntryExists(parentPath + "/" + name))
                    return;

                // Create a DirectoryEntry pointing to the PARENT.
                using (DirectoryEntry parent = new DirectoryEntry(parentPath))
                {
                    //Create is used to create a new virtual directory as specified with the correct schema type (IIsWebDirectory)
                    DirectoryEntry newDirectory = (DirectoryEntry)parent.Invoke("Create", new object[] { "IIsWebDirectory", name });
                    newDirectory.CommitChanges();
                }
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
            }
        }

        /// <summary>
        /// Binding to a path that does not exist throws when Guid is read, and the catch turns that
        /// into false. An existing entry reports a non-empty GUID.
        /// </summary>
        public bool EntryExists(string path)
        {
            try
            {
                using (DirectoryEntry entry = new DirectoryEntry(path))
                {
                    return entry.Guid != Guid.Empty;
                }
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Makes the entry at path an application root and sets its friendly name. Errors are
        /// logged only.
        /// </summary>
        public void CreateApplication(string path, string name)
        {
            try
            {
                using (DirectoryEntry newApp = new DirectoryEntry(path))
                {                    
                    newApp.Invoke("AppCreate2", 3); // enum AppIsolated { Low = 1, Medium = 2, High = 3}
                    newApp.Properties["AppFriendlyName"].Value = name; // Displayed in the 'Application Name' field of IIS Manager
                    newApp.CommitChanges();
                }
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
            }
        }

        /// <summary>
        /// Creates an IIsApplicationPool child, but only when the path ends with /W3SVC/AppPools.
        /// Any other path shows a message instead. Errors are logged only.
        /// </summary>
        private static void CreateAppPool(string metabasePath, string appPoolName)
        {
            try
            {
                if (metabasePath.EndsWith("/W3SVC/AppPools"))
                {
                    DirectoryEntry appPools = new DirectoryEntry(metabasePath);
                    DirectoryEntry newpool = appPools.Children.Add(appPoolName, "IIsApplicationPool");
                    newpool.CommitChanges();
                }
                else
                {
                    System.Windows.MessageBox.Show(" Failed in CreateAppPool; application pools can only be created in the */W3SVC/AppPools node.");
                }
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
            }
        }

        /// <summary>
        /// Adds a virtual directory under a site or virtual directory node. For a parent whose
        /// schema class ends in VirtualDir, the replacement finds no "Service" and the child gets
        /// the parent's class.
        /// </summary>
        private static void CreateVDir(string metabasePath, string vDirName, string physicalPath)
        {
            try
            {
                DirectoryEntry parent = new DirectoryEntry(metabasePath);
                string schemaClassName = parent.SchemaClassName;

                if (schemaClassName.EndsWith("Server") || schemaClassName.EndsWith("VirtualDir"))
                {
                    DirectoryEntry newVDir = parent.Children.Add(vDirName, schemaClassName.Replace("Service", "VirtualDir"));

                    newVDir.Properties["Path"][0] = physicalPath;
                    newVDir.Properties["AccessScript"][0] = true;
                    newVDir.Properties["AppFriendlyName"][0] = vDirName;
                    newVDir.Properties["AppIsolated"][0] = "1";
                    newVDir.Properties["AppRoot"][0] = "/LM" + metabasePath.Substring(metabasePath.IndexOf("/", "IIS://".Length));

                    newVDir.CommitChanges();
                }
                else
                {
                    System.Windows.MessageBox.Show(" Failed. A virtual directory can only be created in a site or virtual directory node.");
                }

            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
            }
        }

        /// <summary>
        /// Calls AppCreate3 on a virtual directory entry, passing the pool name as its second
        /// argument. Other entry classes only get a message box. Errors are logged only.
        /// </summary>
        private static void AssignVDirToAppPool(string metabasePath, string appPoolName)
        {
            try
            {
                DirectoryEntry entry = new DirectoryEntry(metabasePath);
                if (entry.SchemaClassName.EndsWith("VirtualDir"))
                {
                    object[] _properties = new object[3] { 0, appPoolName, true };
                    entry.Invoke("AppCreate3", _properties);

                    entry.Properties["AppIsolated"][0] = "2";
                }
                else
                {
                    System.Windows.MessageBox.Show(" Failed in AssignVDirToAppPool; only virtual directories can be assigned to application pools");
                }
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
            }
        }
    }
}
