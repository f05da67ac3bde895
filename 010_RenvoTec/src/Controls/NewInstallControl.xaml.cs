/*
 * Lists the installable JalneVan versions and lets the user pick one to continue, download, or
 * read release notes for. A background worker logs in to the remote site, builds `files` from the
 * production project's files, and binds it to the list through the Dispatcher; if login fails, it
 * builds the list from zip files in the local versions folder. Selecting a row stores it in
 * `selectedFBFile`, which the Next, double-click and Download handlers all read. Downloads run on
 * a second worker. Zip and PDF paths go through `PathInFolder` under the system drive root.
 */
namespace RenvoTec.Controls {
    using JalneVan;
    using JalneVan.Business;
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.IO;
    using System.Linq;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Input;

    /// <summary>
    /// Interaction logic for NewInstallControl.xaml
    /// </summary>
    public partial class NewInstallControl : System.Windows.Controls.UserControl {

        string windir = System.Environment.SystemDirectory;
        /// <summary>
        /// Root of the system drive with a trailing separator, for example "C:\" when
        /// SystemDirectory is "C:\Windows\system32". Folders are appended by plain concatenation,
        /// so the folder strings used here start without a backslash.
        /// </summary>
        string windrive = System.IO.Path.GetPathRoot(System.Environment.SystemDirectory);
        string selectedVersionPath = string.Empty;
        string FBVersionspath = string.Empty;
        /// <summary>
        /// Null until a row is selected. Written by the selection handler and read by Next, the
        /// double-click handler and the download worker.
        /// </summary>
        ExtendedFBFile selectedFBFile;
        /// <summary>
        /// Filled on the online-check worker thread and only handed to the list inside a
        /// Dispatcher.Invoke call.
        /// </summary>
        List<object> files;
        private BackgroundWorker checkVersionsOnlineWorker = new BackgroundWorker();
        private BackgroundWorker downloadWorker = new BackgroundWorker();
        /// <summary>
        /// Rebuilt on each Next click and passed to PrerequisitesControl.
        /// </summary>
        IDictionary<string, string> dic;
        /// <summary>
        /// Used as the Field[2] filter in the online query; the second constructor replaces it.
        /// </summary>
        string searchFilter = "YES";

        /// <summary>
        /// Starts the online check as soon as the control is built, so the status text and
        /// single-selection mode are set before any results arrive.
        /// </summary>
        public NewInstallControl() {
            try {
                this.InitializeComponent();
                Copyright.Text = string.Format("Copyright {0}, Example Software, Inc.", System.DateTime.Now.Year);
                txtStatus.Text = "Checking JalneVan Versions Online...";
                lvVersionDetailsOnline.SelectionMode = System.Windows.Controls.SelectionMode.Single;
                this.checkVersionsOnlineWorker.DoWork += new DoWorkEventHandler(this.CheckVersionsOnlineWorkerDoWork);
                this.checkVersionsOnlineWorker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(this.CheckVersionsOnlineRunWorkerCompleted);
                this.checkVersionsOnlineWorker.RunWorkerAsync();
            } catch (System.Exception exc) {
                LogHelper.Log(exc.Message + System.Environment.NewLine + exc.StackTrace.ToString());
                System.Windows.MessageBox.Show(exc.Message);
            }
        }

        /// <summary>
        /// Stores the filter before RunWorkerAsync, so the worker's query already sees the passed
        /// value.
        /// </summary>
        public NewInstallControl(string searchFilter) {
            try {
                this.InitializeComponent();
                Copyright.Text = string.Format("Copyright {0}, Example Software, Inc.", System.DateTime.Now.Year);
                this.searchFilter = searchFilter;
                txtStatus.Text = "Checking JalneVan Versions Online...";
                lvVersionDetailsOnline.SelectionMode = System.Windows.Controls.SelectionMode.Single;
                this.checkVersionsOnlineWorker.DoWork += new DoWorkEventHandler(this.CheckVersionsOnlineWorkerDoWork);
                this.checkVersionsOnlineWorker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(this.CheckVersionsOnlineRunWorkerCompleted);
                this.checkVersionsOnlineWorker.RunWorkerAsync();
            } catch (System.Exception exc) {
                LogHelper.Log(exc.Message + System.Environment.NewLine + exc.StackTrace.ToString());
                System.Windows.MessageBox.Show(exc.Message);
            }
        }

        /// <summary>
        /// Puts a MainScreenControl in place of everything in the grid.
        /// </summary>
        private void btnBack_Click(object sender, RoutedEventArgs e) {
            try {
                grdNewInstallControl.Children.Clear();
                grdNewInstallControl.Children.Add(new MainScreenControl());
            } catch (System.Exception exc) {
                LogHelper.Log(exc.Message + System.Environment.NewLine + exc.StackTrace.ToString());
                System.Windows.MessageBox.Show(exc.Message);
            }
        }

        private void btnNext_Click(object sender, RoutedEventArgs e) {
            try {
                // A fresh dictionary on every click keeps Add from throwing on the duplicate
                // "JalnevanVersion" key when Next is clicked again.
                dic = new System.Collections.Generic.Dictionary<string, string>();

                if (selectedFBFile == null) {
                    System.Windows.MessageBox.Show("Please select a JalneVan Version to continue");
                } else {
                    // For offline entries KeyVisualValue is the version number parsed from the zip
                    // name.
                    dic.Add("JalnevanVersion", selectedFBFile.KeyVisualValue);
                    grdNewInstallControl.Children.Clear();
                    grdNewInstallControl.Children.Add(new PrerequisitesControl(dic, selectedFBFile));
                }
            } catch (System.Exception exc) {
                LogHelper.Log(exc.Message + System.Environment.NewLine + exc.StackTrace.ToString());
                System.Windows.MessageBox.Show(exc.Message);
            }
        }

        private void lvVersionDetailsOnline_SelectionChanged(object sender, System.Windows.Controls.SelectionChangedEventArgs e) {
            try {
                // SelectedItem is null when the selection is cleared, so `selectedFBFile` returns
                // to null and Next shows the prompt again.
                selectedFBFile = (ExtendedFBFile)lvVersionDetailsOnline.SelectedItem;
            } catch (System.Exception exc) {
                LogHelper.Log(exc.Message + System.Environment.NewLine + exc.StackTrace.ToString());
                System.Windows.MessageBox.Show(exc.Message);
            }
        }

        private void lvVersionDetailsOnline_MouseDoubleClick(object sender, System.Windows.Input.MouseButtonEventArgs e) {
            try {
                this.Cursor = System.Windows.Input.Cursors.Wait;
                // The PDF name is Field[3], a space, then KeyValue. For example, Field[3] "Name"
                // and KeyValue "2.3" give "Name 2.3.pdf" in the Release Notes folder. If the name
                // resolves outside that folder, PathInFolder throws, and the catch below reports
                // it.
                string notesPath = PathInFolder("JalneVan\\Release Notes\\", selectedFBFile.Field[3] + " " + selectedFBFile.KeyValue + ".pdf");
                // The PDF is fetched only when it is not already on disk. The "Release Notes"
                // divider narrows the documents, and the first match is saved.
                if (System.IO.File.Exists(notesPath) == false) {
                    this.selectedFBFile.Documents.Filter.Divider = "Release Notes";
                    this.selectedFBFile.Documents.Fill();
                    this.selectedFBFile.Documents[0].SaveToDisk(notesPath);
                }
                this.Cursor = System.Windows.Input.Cursors.Arrow;
                // Opens the PDF with whatever program is associated with it.
                System.Diagnostics.Process.Start(notesPath);
            } catch (System.Exception exc) {
                this.Cursor = System.Windows.Input.Cursors.Arrow;
                // A Win32Exception whose message is "application not found" is treated as having
                // no PDF viewer, and the user is told to install one.
                if (exc is System.ComponentModel.Win32Exception && exc.Message.ToLower().Equals("application not found")) {
                    LogHelper.Log(exc.Message + System.Environment.NewLine + exc.StackTrace.ToString());
                    System.Windows.MessageBox.Show("Please Install a PDF Reader (eg. Adobe Reader) to view this Document.");
                } else {
                    LogHelper.Log(exc.Message + System.Environment.NewLine + exc.StackTrace.ToString());
                    System.Windows.MessageBox.Show(exc.Message);
                }
            }
        }

        private void CheckVersionsOnlineWorkerDoWork(object sender, DoWorkEventArgs e) {
            // Invoke blocks until the UI thread has run the delegate, so the wait cursor is
            // showing before the network work begins.
            this.Dispatcher.Invoke((System.Action)(() => { this.Cursor = System.Windows.Input.Cursors.Wait; }));
            this.LogintoFBSiteandPopulateAvailableVersions();
            this.Dispatcher.Invoke((System.Action)(() => {
                // Binding happens after LogintoFBSiteandPopulateAvailableVersions returns, whether
                // the list came from the site or from disk.
                lvVersionDetailsOnline.DataContext = files;
                txtStatus.Text = "Online check complete";
                this.Cursor = System.Windows.Input.Cursors.Arrow;
            }));
        }

        private void CheckVersionsOnlineRunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e) {
            // An exception thrown in the DoWork handler arrives here as e.Error and is only
            // logged.
            if (e.Error != null) {
                LogHelper.Log(e.Error.Message);
            }
        }

        public void LogintoFBSiteandPopulateAvailableVersions() {
            JalneVan.Business.Standard FBsite = new JalneVan.Business.Standard(new JalneVan.Data.Web("https://downloads.example/"));
            // Stays false if Login throws or if LoggedIn reports false, and either case sends
            // control to the local-folder fallback.
            bool isOnline = false;
            try {
                FBsite.Login("<username>", "<password>");
                isOnline = FBsite.LoggedIn;
                isOnline = FBsite.LoggedIn;
            } catch (Exception e) {
                LogHelper.Log(e.Message + System.Environment.NewLine + e.StackTrace.ToString());
                isOnline = false;
                MessageBox.Show("Could not connect to JalneVan.", "Login Failed");
            }

            if (!isOnline) {
                // Offline, the list can only come from zips already in the versions folder. If the
                // folder is missing or empty, the method returns after a message.
                if (!Directory.Exists(windrive + "JalneVan\\JalneVan Versions\\")) {
                    System.Windows.MessageBox.Show("Versions folder not found.");
                    return;
                }
                files = new List<object>();
                DirectoryInfo versionsFolder = new DirectoryInfo(windrive + "JalneVan\\JalneVan Versions\\");
                var list = versionsFolder.GetFiles("*.zip");
                if (list.Length < 1) {
                    System.Windows.MessageBox.Show("You have no previously downloaded versions of JalneVan.");
                    return;
                }

                // Splits each name at its last space. For example, "Name Part 2.3.zip" gives
                // Field[1] "2.3" and Field[3] "Name Part". A name with no space makes Substring(0,
                // -1) throw ArgumentOutOfRangeException, which ends the worker with an error.
                for (int j = 0; j < list.Length; j++) {
                    System.IO.FileInfo file = list[j];
                    ExtendedFBFile FBFile = new ExtendedFBFile();
                    // 21 slots, so that indexes 1 and 3, used here and in the path building,
                    // exist.
                    FBFile.Field = new string[21];
                    // Offline entries have no remote documents.
                    FBFile.Documents = null;
                    FBFile.Field[1] = file.Name.Substring(file.Name.LastIndexOf(" ") + 1).Replace(".zip", ""); //---- VersionNo?.
                    FBFile.Field[3] = file.Name.Substring(0, file.Name.LastIndexOf(" ")); //---- VersionName?
                    FBFile.KeyVisualValue = FBFile.Field[1];
                    FBFile.KeyValue = FBFile.Field[1];
                    FBFile.Downloaded = "Yes";
                    // Inserting at index 0 reverses the order that GetFiles returned.
                    files.Insert(0, FBFile);
                }
                return;
            }

            ///----Statement to pull Fileboard Versions.
            files = new List<object>();
            JalneVan.Project ProdProject = null;
            // Selects the project with ID 1 and uses the first result of the fill.
            FBsite.Projects.Filter.ProjectID = 1;
            FBsite.Projects.Fill();
            ProdProject = FBsite.Projects[0];
            // Only files whose Field[2] equals `searchFilter` are returned, sorted by Field1.
            // Inserting each one at index 0 below reverses that order; for example, sorted A, B, C
            // ends up as C, B, A.
            ProdProject.Files.Filter.Field[2] = searchFilter;
            ProdProject.Files.Filter.Sort = "Field1";
            ProdProject.Files.Fill();
            // The loop bound is TotalCount, and each file is read by index from the filled
            // collection.
            long fileCount = ProdProject.Files.TotalCount;
            for (int i = 0; i < fileCount; i++) {
                JalneVan.File prodFile = ProdProject.Files[i];
                // Documents are filled here so that the release-notes and zip lookups can later
                // filter them by divider.
                prodFile.Documents.Fill();
                ExtendedFBFile FBFile = new ExtendedFBFile();
                FBFile.Documents = prodFile.Documents;
                FBFile.Field = prodFile.Field;
                FBFile.KeyVisualValue = prodFile.KeyVisualValue;
                FBFile.KeyValue = prodFile.KeyValue;
                // This path must use the same naming as zipPath in DownloadJalneVanFile, or the
                // Downloaded column will not match the files on disk.
                if (System.IO.File.Exists(windrive + "JalneVan\\JalneVan Versions\\" + prodFile.Field[3] + " " + prodFile.KeyValue.ToString() + ".zip") == false) {
                    FBFile.Downloaded = "No";
                } else {
                    FBFile.Downloaded = "Yes";
                }
                files.Insert(0, FBFile);
            }
            // Closes the connection only after every file has been copied into `files`.
            FBsite.CloseConnection();
        }

        private void btnDownload_Click(object sender, System.Windows.RoutedEventArgs e) {
            // A click during a running download is ignored, since RunWorkerAsync on a busy worker
            // would throw.
            if (this.downloadWorker.IsBusy) {
                return;
            }
            txtStatus.Text = "Downloading JalneVan Version...";
            this.downloadWorker.WorkerReportsProgress = true;
            // Removing before adding keeps exactly one subscription of each handler, so repeated
            // clicks do not make one run download or report more than once.
            this.downloadWorker.DoWork -= new DoWorkEventHandler(this.DownloadWorkerDoWork);
            this.downloadWorker.DoWork += new DoWorkEventHandler(this.DownloadWorkerDoWork);
            this.downloadWorker.RunWorkerCompleted -= new RunWorkerCompletedEventHandler(this.DownloadRunWorkerCompleted);
            this.downloadWorker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(this.DownloadRunWorkerCompleted);
            this.downloadWorker.RunWorkerAsync();
        }

        private void DownloadRunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e) {
            // Failures in DownloadJalneVanFile arrive here as e.Error, on the thread that started
            // the worker.
            if (e.Error != null) {
                LogHelper.Log(e.Error.Message + System.Environment.NewLine + e.Error.StackTrace);
                txtStatus.Text = "JalneVan Version download failed";
                this.Cursor = System.Windows.Input.Cursors.Arrow;
                System.Windows.MessageBox.Show(e.Error.Message);
            }
        }

        private void DownloadWorkerDoWork(object sender, DoWorkEventArgs e) {
            // Runs on the worker thread. The UI updates that follow run only if the download
            // returned without throwing.
            this.DownloadJalneVanFile(this.selectedFBFile);
            this.Dispatcher.Invoke((System.Action)(() => {
                // Hides the Download button once the file is saved.
                this.btnDownload.Visibility = System.Windows.Visibility.Hidden;
                txtStatus.Text = "JalneVan Version Downloaded";
                this.Cursor = System.Windows.Input.Cursors.Arrow;
            }));
        }

        private void DownloadJalneVanFile(ExtendedFBFile file) {
            this.Dispatcher.Invoke((System.Action)(() => { txtStatus.Text = "Downloading JalneVan Version from Website.."; }));
            // Builds the same "Field[3] KeyValue.zip" name that the list builder checks on disk to
            // set Downloaded. The name comes from `selectedFBFile`, which is the same object
            // DownloadWorkerDoWork passes in.
            string zipPath = PathInFolder("JalneVan\\JalneVan Versions\\", this.selectedFBFile.Field[3] + " " + this.selectedFBFile.KeyValue.ToString() + ".zip");
            // A zip already on disk is not fetched again. Otherwise the "ZIP" divider selects the
            // zip document, and the first match is saved.
            if (System.IO.File.Exists(zipPath) == false) {
                file.Documents.Filter.Divider = "ZIP";
                file.Documents.Fill();
                file.Documents[0].SaveToDisk(zipPath);
            }
        }

        /// <summary>
        /// Builds a full path for fileName inside windrive + folder and throws if the name would
        /// resolve outside that folder or to the folder itself. For example, folder
        /// "JalneVan\\Release Notes\\" with name "..\\x.pdf" resolves one level up, fails the
        /// prefix test and throws. Each folder passed in ends with a backslash, so the prefix test
        /// matches only at a directory boundary.
        /// </summary>
        private string PathInFolder(string folder, string fileName) {
            // GetFullPath resolves ".." segments, so the prefix test below compares real
            // locations.
            string baseDir = System.IO.Path.GetFullPath(windrive + folder);
            string fullPath = System.IO.Path.GetFullPath(System.IO.Path.Combine(baseDir, fileName));
            // The length check rejects an empty file name, which would resolve to the folder
            // itself.
            if (!fullPath.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase) || fullPath.Length == baseDir.Length) {
                throw new InvalidOperationException("Invalid file name: " + fileName);
            }
            return fullPath;
        }
    }
}
