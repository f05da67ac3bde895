/*
 * Installs a sample web site on a background worker. The worker downloads a zip if it is not
 * already on disk, extracts it under inetpub, registers IIS applications, restores a SQL Server
 * database from a backup inside it, copies documents, patches Web.config and deletes the zip. The
 * constructor stores the SQL credentials, wires the BackgroundWorker events and starts it. DoWork
 * runs the steps in a fixed order and reports percentages that ProgressChanged shows on the bar.
 * Helpers run on the worker thread, so they set status text through Dispatcher.Invoke. Most
 * helpers catch and log their own exceptions, so a failed step usually lets the later steps run.
 */
using System;
using System.IO;
using System.Data.SqlClient;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;
using Microsoft.Web.Administration;
using System.Collections.Generic;
using System.Runtime.Remoting.Lifetime;
using JalneVan.Business;
using JalneVan.Data;
using System.Linq;
using ICSharpCode.SharpZipLib.Core;
using System.Drawing;
using ICSharpCode.SharpZipLib.Zip;
using System.Xml;
using System.ServiceProcess;

namespace RenvoTec.Controls
{
    /// <summary>
    /// Interaction logic for SampleInstallControl.xaml
    /// </summary>
    public partial class SampleInstallControl : UserControl
    {
        /// <summary>
        /// Chunk size for each read from the zip stream during extraction.
        /// </summary>
        const int FileBufferSize = 2048;
        /// <summary>
        /// Set once by the constructor; DoWork builds the master connection string and the
        /// Web.config connection string from these three values.
        /// </summary>
        string SQLServerName = string.Empty;
        string UserName = string.Empty;
        string Password = string.Empty;
        /// <summary>
        /// DownloadFBSalesDemo skips the download when this file already exists,
        /// ExtractZippedFolder unpacks it into sampleSitePath, and DeleteZippedFolder removes it at
        /// the end.
        /// </summary>
        string sampleZipPath = @"C:\inetpub\FB7Sample.zip";
        string sampleSitePath = @"C:\inetpub\FB7Sample";
        string sampleDatabaseName = "FB7Sample";
        /// <summary>
        /// These must equal the logical file names inside the backup, because the RESTORE
        /// statement's MOVE clauses refer to them.
        /// </summary>
        string sampleDataFileName = "FB7Sample";
        string sampleLogFileName = "FB7Sample_log";
        string sampleSiteName = "FB7Sample";
        /// <summary>
        /// Runs the install steps off the UI thread; ProgressChanged and RunWorkerCompleted are
        /// raised back on the thread that started it.
        /// </summary>
        BackgroundWorker InstallHelper = new BackgroundWorker();
        public SampleInstallControl(string SQLServerName, string UserName, string Password)
        {

            InitializeComponent();
            Copyright.Text = string.Format("Copyright {0}, Example Software Corp.", DateTime.Now.Year);
            this.SQLServerName = SQLServerName;
            this.UserName = UserName;
            this.Password = Password;
            pbInstallation.Visibility = Visibility.Hidden;

            try
            {
                //Activate Progressbar
                pbInstallation.Visibility = Visibility.Visible;
                //One Time Install,Download and Upate Configuration Settings

                txtInstalling.Text = "Installing JalneVan Sample Site";
                txtInstallation.Text = "Starting Installation Process";

                // ReportProgress throws InvalidOperationException unless this is true, so it must
                // be set before RunWorkerAsync.
                InstallHelper.WorkerReportsProgress = true;
                InstallHelper.DoWork += InstallHelper_DoWork;
                InstallHelper.ProgressChanged += InstallHelper_ProgressChanged;
                InstallHelper.RunWorkerCompleted += InstallHelper_RunWorkerCompleted;
                // Returns at once, so the catch below only sees setup errors, never failures
                // inside the install steps.
                InstallHelper.RunWorkerAsync();
            }
            catch (Exception exc)
            {
                MessageBox.Show(exc.Message);
            }
        }

        /// <summary>
        /// e.Error is non-null only when an exception escapes DoWork, for example when the document
        /// copy fails; errors the helpers catch and log leave hasError false.
        /// </summary>
        private void InstallHelper_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            bool hasError = false;
            if (e.Error != null)
            {
                LogHelper.Log(e.Error.Message + Environment.NewLine + e.Error.StackTrace.ToString());
                hasError = true;
            }
            // Removes the progress UI so the completion control replaces it rather than stacking
            // on it.
            grdInstallation.Children.Clear();

            grdInstallation.Children.Add(new InstallationCompleteControl(
                "C:\\inetpub\\FB7Sample",
                sampleSiteName,
                "http://",
                "VirtualWebsite",
                "80",
                hasError)
                );
        }

        private void InstallHelper_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            // Receives the fixed milestones from DoWork, running 10, 50, 70, 75, 85, 95, 98 and
            // 100.
            pbInstallation.Value = e.ProgressPercentage;
        }

        /// <summary>
        /// The order matters: extraction needs the zip, the IIS applications and the restore read
        /// the extracted folders, the Web.config edit changes an extracted file, and the zip is
        /// deleted only after everything else.
        /// </summary>
        void InstallHelper_DoWork(object sender, DoWorkEventArgs e)
        {
            //Related Methods that access the UIThread must be executed in the dispatcher method.
            InstallHelper.ReportProgress(10);
            DownloadFBSalesDemo();
            InstallHelper.ReportProgress(50);
            ExtractZippedFolder(sampleZipPath, sampleSitePath); //Extract
            InstallHelper.ReportProgress(70);
            IISSettings();
            InstallHelper.ReportProgress(75);
            // Connects to master because the sample database does not exist until the restore
            // creates it.
            string cs = "Server=" + SQLServerName + ";database=master;User ID=" + UserName + ";Pwd=" + Password;
            CreateDatabasewithBAKfile(cs, sampleDatabaseName, sampleDataFileName, sampleLogFileName); //Restore database
            InstallHelper.ReportProgress(85);
            // This call has no try/catch, so a missing FB7SampleDocs folder ends DoWork here,
            // skips the Web.config update and the zip deletion, and reaches RunWorkerCompleted as
            // e.Error.
            DirectoryCopy(sampleSitePath + "\\FB7SampleDocs", "C:\\FB7SampleDocs", true); //Copy Documents
            InstallHelper.ReportProgress(95);
            UpdateWebConfigFile(sampleSitePath,
                  sampleSiteName,
                 SQLServerName,
                 sampleDatabaseName,
                 UserName,
                 Password);
            InstallHelper.ReportProgress(98);
            // Once the zip is gone, a later run downloads it again instead of reusing it.
            DeleteZippedFolder();
            InstallHelper.ReportProgress(100);
        }

        /// <summary>
        /// Places the backup in the server's own data folder, because RESTORE reads paths as the
        /// SQL Server machine sees them, then restores and relocates both files.
        /// </summary>
        private void CreateDatabasewithBAKfile(string ConnectionString, string DatabaseName, string datafilename, string logfilename)
        {
            Dispatcher.Invoke(() =>
            {
                txtInstallation.Text = "Restoring Database";
            });
            using (var conn = new SqlConnection(ConnectionString))
            {
                try
                {
                    conn.Open();
                    // On master this lists master's files; ExecuteScalar takes the first
                    // physical_name. For example, D:\Data\master.mdf gives targetFolder
                    // D:\Data\SQL\.
                    SqlCommand dbdatapath = new SqlCommand("select physical_name from sys.database_files", conn);
                    string targetFolder = Path.GetDirectoryName((string)dbdatapath.ExecuteScalar()) + "\\SQL\\";

                    // Copies the extracted SQL folder, including the .bak, into the folder derived
                    // above.
                    DirectoryCopy(@"C:\inetpub\FB7Sample\SQL\", targetFolder, true);

                    // With targetFolder D:\Data\SQL\ this gives D:\Data\SQL\FB7Sample.bak,
                    // D:\Data\SQL\FB7Sample.mdf and D:\Data\SQL\FB7Sample_log.ldf.
                    string bakfile = targetFolder + datafilename + ".bak";
                    string mdffile = Path.GetDirectoryName(bakfile) + "\\" + datafilename + ".mdf";
                    string ldffile = Path.GetDirectoryName(bakfile) + "\\" + logfilename + ".ldf";
                    //Restore Database
                    SqlCommand cmd = new SqlCommand("RESTORE DATABASE " + DatabaseName + " FROM  DISK = N'" + bakfile + "' " +
                                                    "WITH  FILE = 1,  MOVE N'" + datafilename + "' TO N'" + mdffile + "',  " +
                                                    "MOVE N'" + logfilename + "' TO N'" + ldffile + "'", conn);
                    Dispatcher.Invoke(() =>
                    {
                        txtInstallation.Text = "Restoring Database";
                    });
                    // FILE = 1 restores the first backup set in the .bak, and each MOVE places a
                    // logical file at the path built above.
                    cmd.ExecuteNonQuery();
                }
                catch (Exception ex)
                {
                    // A restore failure is shown and logged here, so it does not stop the later
                    // steps or set hasError.
                    MessageBox.Show(ex.Message);
                    LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace);
                }
                finally
                {
                    conn.Close();
                }
            }
        }

        /// <summary>
        /// File.Delete does not throw when the file is already gone, so a second run reaches this
        /// step quietly.
        /// </summary>
        private void DeleteZippedFolder()
        {
            try
            {
                Dispatcher.Invoke(() =>
                {
                    txtInstallation.Text = "Deleting Backup File";
                    File.Delete(sampleZipPath);
                });
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
            }

        }

        /// <summary>
        /// Streams each entry of the zip into baseFolder and keeps the relative paths. Any error is
        /// logged and ends extraction partway, while DoWork goes on to the next step.
        /// </summary>
        public void ExtractZippedFolder(string zipFile, string baseFolder)
        {
            try
            {
                if (!Directory.Exists(baseFolder))
                    Directory.CreateDirectory(baseFolder);

                FileStream fs = File.OpenRead(zipFile);
                ZipInputStream zipInStream = new ZipInputStream(fs);
                ZipEntry ze;

                // GetNextEntry returns null after the last entry, which ends the loop.
                while ((ze = zipInStream.GetNextEntry()) != null)
                {
                    Dispatcher.Invoke(() =>
                    {
                        txtInstallation.Text = "Extracting " + ze + "..";
                    });

                    // Entries whose resolved path falls outside baseFolder are skipped and never
                    // written.
                    if (!IsInsideFolder(baseFolder, ze.Name))
                        continue;

                    if (ze.IsDirectory)
                    {
                        if (!Directory.Exists(baseFolder + "\\" + ze.Name))
                            Directory.CreateDirectory(baseFolder + "\\" + ze.Name);
                    }
                    else if (ze.IsFile)
                    {
                        // Makes sure the entry's parent folder exists before File.Create, because
                        // zips may list files without separate directory entries.
                        if (!Directory.Exists(baseFolder + Path.GetDirectoryName(ze.Name)))
                            Directory.CreateDirectory(baseFolder + "\\" + Path.GetDirectoryName(ze.Name));
                        // Deletes an existing file first, so a rerun overwrites what an earlier
                        // extraction left.
                        if (File.Exists(baseFolder + "\\" + ze.Name))
                            File.Delete(baseFolder + "\\" + ze.Name);
                        FileStream outfile = File.Create(baseFolder + "\\" + ze.Name);

                        byte[] buffer = new byte[FileBufferSize];
                        while (true)
                        {
                            int read = FileBufferSize;
                            // Each pass reads up to 2048 bytes into the start of the buffer. The
                            // loop ends when the stream returns no more bytes. A zero-length entry
                            // ends at once and leaves an empty file.
                            read = zipInStream.Read(buffer, 0, buffer.Length);
                            if (read <= 0)
                            {
                                break;
                            }
                            // Writes exactly the bytes just read, so the output file matches the
                            // entry's byte order.
                            outfile.Write(buffer, 0, read);
                        }
                        outfile.Close();
                    }
                }

                // Closes the zip stream and then the underlying file stream, releasing the zip so
                // DeleteZippedFolder can remove it later.
                zipInStream.Close();
                fs.Close();
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
            }
        }

        /// <summary>
        /// Builds root with exactly one trailing separator, so the prefix test cannot match a
        /// sibling folder. For example, base C:\inetpub\FB7Sample with entry ..\x.txt resolves to
        /// C:\inetpub\x.txt, which does not start with C:\inetpub\FB7Sample\, so the result is
        /// false.
        /// </summary>
        private static bool IsInsideFolder(string baseFolder, string entryName)
        {
            string root = Path.GetFullPath(baseFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar;
            string target = Path.GetFullPath(baseFolder + "\\" + entryName);
            // Matching ignores case, as Windows file paths do.
            return target.StartsWith(root, StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// Creates an application pool named after the site, then adds /FB7Sample, /FB7Sample/App
        /// and /FB7Sample/API under Default Web Site, all using that pool.
        /// </summary>
        public  void IISSettings()
        {
            Dispatcher.Invoke(() =>
            {
                txtInstallation.Text = "Creating Website";
            });


            using (ServerManager iis = new ServerManager())
            {
                // Create the application pool
                if (!iis.ApplicationPools.Contains(iis.ApplicationPools[sampleSiteName]))
                {
                    // The pool is set to CLR v4.0 and runs as a 64-bit process with the user
                    // profile loaded.
                    ApplicationPool apppool = iis.ApplicationPools.Add(sampleSiteName);
                    //Set the runtime engine to 4.0
                    apppool.ManagedRuntimeVersion = "v4.0";
                    apppool.Enable32BitAppOnWin64 = false;
                    apppool.AutoStart = true;
                    apppool.ProcessModel.LoadUserProfile = true;
                    // Commits the pool before the applications are added, so they can refer to it
                    // by name.
                    iis.CommitChanges();
                }
                // Create the application (Site)
                if (iis.Sites["Default Web Site"] != null)
                {
                    var site = iis.Sites["Default Web Site"];
                    try
                    {

                        // Each Add sits in its own try, so adding an application that already
                        // exists, as on a rerun, is logged and the remaining applications are
                        // still attempted.
                        site.Applications.Add("/" + sampleSiteName, sampleSitePath).ApplicationPoolName = sampleSiteName;
                        iis.CommitChanges();
                    }
                    catch (Exception ex)
                    {
                        LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());

                    }
                }
                //Create the APP
                var sites = iis.Sites["Default Web Site"];
                try
                {
                    // The App and API applications are children of the site application and point
                    // at subfolders of the extracted site.
                    sites.Applications.Add("/" + sampleSiteName + "/App", sampleSitePath + "\\App").ApplicationPoolName = sampleSiteName;
                    iis.CommitChanges();
                }
                catch (Exception ex)
                {
                    LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                }
                //Create the API
                var sitesAPI = iis.Sites["Default Web Site"];
                try
                {
                    sitesAPI.Applications.Add("/" + sampleSiteName + "/API", sampleSitePath + "\\API").ApplicationPoolName = sampleSiteName;
                    iis.CommitChanges();
                }
                catch (Exception ex)
                {
                    LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                }
            }

        }

        /// <summary>
        /// Copies files recursively and overwrites existing files of the same name. A missing
        /// source surfaces as DirectoryNotFoundException, which callers here do not catch.
        /// </summary>
        public void DirectoryCopy(string sourceDirName, string destDirName, bool copySubDirs)
        {
            Dispatcher.Invoke(() =>
            {
                txtInstallation.Text = "Copying Direcotry" + sourceDirName;
            });

            // Get the subdirectories for the specified directory.
            DirectoryInfo dir = new DirectoryInfo(sourceDirName);
            DirectoryInfo[] dirs = dir.GetDirectories();

            if (!dir.Exists)
            {
                throw new DirectoryNotFoundException(
                    "Source directory does not exist or could not be found: "
                    + sourceDirName);
            }

            // If the destination directory doesn't exist, create it.
            if (!Directory.Exists(destDirName))
            {
                Directory.CreateDirectory(destDirName);
            }

            // Get the files in the directory and copy them to the new location.
            FileInfo[] files = dir.GetFiles();
            foreach (FileInfo file in files)
            {
                Dispatcher.Invoke(() =>
                {
                    txtInstallation.Text = "Copying File " + file.Name;
                });
                string temppath = System.IO.Path.Combine(destDirName, file.Name);
                // The true argument overwrites existing files, so repeated installs replace
                // earlier copies.
                file.CopyTo(temppath, true);
            }

            // If copying subdirectories, copy them and their contents to new location.
            if (copySubDirs)
            {
                foreach (DirectoryInfo subdir in dirs)
                {
                    string temppath = System.IO.Path.Combine(destDirName, subdir.Name);
                    // Each subfolder recurses with the same flag, so the whole tree is copied
                    // depth-first.
                    DirectoryCopy(subdir.FullName, temppath, copySubDirs);
                }
            }
        }

        /// <summary>
        /// Imports the extracted .reg file with regedit's /s switch, which applies it without
        /// prompting, and blocks until regedit exits.
        /// </summary>
        public void RunRegistryFile()
        {
            Dispatcher.Invoke(() =>
            {
                txtInstallation.Text = "Saving Registry Settings for Capture";
            });

            string registryfilepath = sampleSitePath + "\\Registry\\capturesettings.reg";

            Process process = Process.Start("regedit.exe", "/s " + registryfilepath);
            process.WaitForExit();
        }

        /// <summary>
        /// Points the FBAll connection string at the restored database and appends a SiteName entry
        /// to appSettings.
        /// </summary>
        private void UpdateWebConfigFile(string path, string siteName, string server, string database, string userid, string password)
        {
            try
            {
                Dispatcher.Invoke(() =>
                {
                    txtInstallation.Text = "Updating Web.Config File";
                });
                var connectionString = "Persist Security Info=True;Initial Catalog=" + database + ";Data Source=" + server + ";User ID=" + userid + ";Password=" + password + ";MultipleActiveResultSets=True;";


                // The site folder plus /Web.config; DirectoryInfo only formats the path and does
                // not check that it exists.
                var webConfigPath = new DirectoryInfo(path)?.ToString() + "/Web.config";
                XmlDocument xmldoc = new XmlDocument();
                // A null resolver stops the loader from fetching external DTDs or entities while
                // it reads the file.
                xmldoc.XmlResolver = null;
                xmldoc.Load(webConfigPath);

                // If there is no FBAll entry, SelectSingleNode returns null, the assignment
                // throws, the error is logged and the file is left unsaved.
                xmldoc.SelectSingleNode("/configuration/connectionStrings/add[@name='FBAll']/@connectionString").Value = connectionString;
                var node = xmldoc.SelectSingleNode("//appSettings");
                XmlNode anode = xmldoc.CreateElement("add");
                XmlAttribute key = xmldoc.CreateAttribute("key");
                XmlAttribute value = xmldoc.CreateAttribute("value");
                key.Value = "SiteName";
                value.Value = siteName;
                anode.Attributes.Append(key);
                anode.Attributes.Append(value);
                // Appends a new add element every time, so a second run leaves two SiteName keys.
                node.AppendChild(anode);
                xmldoc.Save(webConfigPath);
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
            }
        }

        /// <summary>
        /// Attaches the .mdf and .ldf from the site's SQL folder, but only when sys.databases has
        /// no row with the sample name; ExecuteScalar returns null in that case.
        /// </summary>
        private void AttachDatabase()
        {
            Dispatcher.Invoke(() =>
            {
                txtInstallation.Text = "Attaching the Database";
            });

            SqlConnection sqlConn = new SqlConnection();
            sqlConn.ConnectionString = "Server=" + SQLServerName + ";User ID=" + UserName + ";Pwd=" + Password;
            try
            {
                sqlConn.Open();
                if (new SqlCommand("Select * from sys.databases where name = '" + sampleDatabaseName + "'", sqlConn).ExecuteScalar() == null)
                {
                    new SqlCommand("CREATE DATABASE " + sampleDatabaseName + " ON ( FILENAME = '" + sampleSitePath + "\\SQL\\" + sampleSiteName + ".mdf' ), ( FILENAME = '" + sampleSitePath + "\\SQL\\" + sampleLogFileName + ".ldf' ) FOR ATTACH", sqlConn).ExecuteScalar();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            finally
            {
                sqlConn.Close();
            }
        }

        /// <summary>
        /// Logs in to the download site, reads the active files of project 2, and saves each file's
        /// first ZIP document to sampleZipPath. It does nothing when the zip already exists.
        /// </summary>
        public void DownloadFBSalesDemo()
        {
            if (!File.Exists(sampleZipPath))
            {
                JalneVan.Business.Standard sessionBus = new JalneVan.Business.Standard(new Web("https://products.vendor.example/"));
                bool LoggedIn = false;
                try
                {
                    Dispatcher.Invoke(() =>
                    {
                        txtInstallation.Text = "Login into the download site";
                    });
                    sessionBus.Login("admin", "DOWNLOAD_SITE_PASSWORD");
                    LoggedIn = sessionBus.LoggedIn;
                }
                catch (Exception ex)
                {
                    LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                    LoggedIn = false;
                    MessageBox.Show(ex.Message, "Login Failed");
                    // On a login error the download is abandoned, and extraction later fails to
                    // open the zip, logs the error and moves on.
                    return;
                }
                if (LoggedIn)
                {
                    try
                    {
                        Dispatcher.Invoke(() =>
                        {
                            txtInstallation.Text = "Downloading FB Sample Site";
                        });
                        JalneVan.Project Project = null;
                        sessionBus.Projects.Filter.ProjectID = 2;
                        sessionBus.Projects.Fill();
                        // Only the first project the filter returns is used.
                        Project = sessionBus.Projects[0];
                        Project.Files.Filter.Field["Active"] = "Yes";
                        Project.Files.Fill();

                        long totFiles = Project.Files.TotalCount;
                        // Every file is saved to the same path, so the last one saved is what gets
                        // extracted.
                        for (int i = 0; i < totFiles; i++)
                        {
                            JalneVan.File file = Project.Files[i];
                            file.Documents.Filter.Divider = "ZIP";
                            file.Documents.Fill();
                            long docSize = file.Documents[0].DocumentSize;
                            file.Documents[0].SaveToDisk(sampleZipPath);
                        }
                    }
                    catch (Exception ex)
                    {
                        LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                        MessageBox.Show(ex.Message);
                    }
                    // Closes the session after the download or a caught download error; it is not
                    // reached when login returns early or reports not logged in.
                    sessionBus.CloseConnection();
                }
            }
        }
    }



}
