/*
 * Collects the site name, port, installation folder and install mode (into the default site, as an
 * application under it, or as a new site) and checks them against IIS before moving on. Settings
 * travel in the string dictionary passed in by the previous step: Loaded reads it back, and
 * NextScreen writes the four chosen values into it and hands it to the database step hosted in the
 * same grid. The radio and TextChanged handlers keep the fields in step with each other and enable
 * Next only when the required text is present. btnNext_Click runs the text checks first, then IIS
 * lookups through ServerManager for version 7 and above, or through the metabase directory for
 * older versions.
 */
using Microsoft.Win32;
using System.Windows;
using System.Windows.Controls;
using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.Web.Administration;
using System.IO;
using System.DirectoryServices;
using Application = System.Windows.Application;

namespace RenvoTec.Controls
{
    /// <summary>
    /// Interaction logic for SiteConfigurationControl.xaml
    /// </summary>
    public partial class SiteConfigurationControl : UserControl
    {
        /// <summary>
        /// Settings shared with the other installer steps. This control reads SiteName and
        /// InstallationLocation from it and writes SiteName, InstallationLocation, PortNumber and
        /// InstallationType.
        /// </summary>
        private IDictionary<string, string> dic;
        private int CurrentIISVersion;
        private string windir = Environment.SystemDirectory;
        /// <summary>
        /// Root of the system drive, for example "C:\" when the system directory is
        /// C:\Windows\system32. It is the prefix of every default installation path built here.
        /// </summary>
        private string windrive = System.IO.Path.GetPathRoot(Environment.SystemDirectory);
        /// <summary>
        /// Relative folder with a trailing backslash, so a site name can be appended directly after
        /// it.
        /// </summary>
        private string defaultInstallationLocation = ("inetpub\\JalneVan\\");
        private ExtendedFBFile selectedFBFile;
        private FBInstance FBInst;

        public SiteConfigurationControl()
        {
            InitializeComponent();
        }
        /// <summary>
        /// Takes the dictionary and the other step arguments so they can be passed on to the next
        /// and previous controls. The fields are set before InitializeComponent, so any handler
        /// raised while the XAML loads already sees them.
        /// </summary>
        public SiteConfigurationControl(FBInstance FBInst, IDictionary<string, string> dic, int CurrentIISVersion, ExtendedFBFile selectedFBFile)
        {
            this.dic = dic;
            this.CurrentIISVersion = CurrentIISVersion;
            this.selectedFBFile = selectedFBFile;
            this.FBInst = FBInst;
            InitializeComponent();

            // Builds the footer text from the current year at run time.
            Copyright.Text = string.Format("Copyright {0}, JalneVan Solutions, Inc.", DateTime.Now.Year);
        }
        /// <summary>
        /// Order matters here. The defaults come first, and checking the application radio button
        /// then runs rbtnVirtualWebsite_Checked, which resets the name to FB and the port to 80.
        /// Only after that do the saved dictionary values override them.
        /// </summary>
        private void SiteConfigurationsControl_Loaded(object sender, RoutedEventArgs e)
        {
            txtSiteName.Text = "FB";
            txtPortNumber.Text = "80";
            txtSiteName.Focus();
            // Places the caret after the existing text rather than selecting it.
            txtSiteName.Select(txtSiteName.Text.Length, 0);
            this.rbtnVirtualWebsite.IsChecked = true;

            if (dic.ContainsKey("SiteName"))
            {
                txtSiteName.Text = dic["SiteName"];
            }    
            // The location is assigned after the name because setting txtSiteName.Text raises
            // txtSiteName_TextChanged, which rebuilds the location from the name. Assigning the
            // location last lets a saved location win.
            if (dic.ContainsKey("InstallationLocation"))
            {
                txtInstallationLocation.Text = dic["InstallationLocation"];
            }
            else
            {
                // Default location is the system drive root plus inetpub\JalneVan\ plus the name,
                // for example C:\inetpub\JalneVan\FB.
                txtInstallationLocation.Text = windrive + defaultInstallationLocation + txtSiteName.Text;
            }
        }

        /// <summary>
        /// Puts the default name back when the box is left empty, so the name-based path and the
        /// IIS lookups never work with an empty name while the box is enabled.
        /// </summary>
        private void txtSiteName_LostFocus(object sender, RoutedEventArgs e)
        {
            if (txtSiteName.Text == "")
            {
                txtSiteName.Text = "FB";
            }
        }
    
        private void btnBack_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                grdSQLServerControl.Children.Clear();
                // Going back rebuilds the previous step with the same dictionary, so values saved
                // earlier by NextScreen are still present there.
                grdSQLServerControl.Children.Add(new PrerequisitesControl(dic, selectedFBFile));
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// The checks run in a fixed order, and the first one that fails shows a message and stops:
        /// digits only, range 1 to 65535, a non-empty name and path unless the default site is
        /// chosen, the bare default folder refused, no Web.config already in the folder, then the
        /// IIS checks for the chosen mode. Only a full pass reaches NextScreen.
        /// </summary>
        private void btnNext_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Each character must be a digit before the number is converted. Failing here also
                // disables Next until the port text changes again.
                for (int i = 0; i < txtPortNumber.Text.Length; i++)
                {
                    if (!Char.IsNumber(txtPortNumber.Text[i]))
                    {
                        MessageBox.Show("The Port Number must be a positive integer between 1 and 65535", Application.Current.MainWindow.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        btnNext.IsEnabled = false;
                        return;
                    }
                }

                // The text is known to be digits at this point. MaxLength 5 allows values up to
                // 99999, so this range check is what rejects, for example, 70000.
                if (Convert.ToInt32(txtPortNumber.Text) < 1 || Convert.ToInt32(txtPortNumber.Text) > 65535)
                {
                    MessageBox.Show("The Port Number must be a positive integer between 1 and 65535", Application.Current.MainWindow.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                    btnNext.IsEnabled = false;
                    return;
                }

                if (this.rbtnDefaultWebsite.IsChecked == false)
                {
                    if (string.IsNullOrWhiteSpace(txtSiteName.Text) || string.IsNullOrWhiteSpace(txtInstallationLocation.Text))
                    {
                        MessageBox.Show("Please enter a valid site name and installation path.", "Configuration Error");
                        return;
                    }
                }

                // The bare default root (for example C:\inetpub\JalneVan\) is refused. This happens
                // when the site name is empty, because the path is built as root plus folder plus
                // name.
                if (txtInstallationLocation.Text.Equals(windrive + "inetpub\\JalneVan\\"))
                {
                    MessageBox.Show("JalneVan cannot be installed in this location. Please choose a different location", Application.Current.MainWindow.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                    return;
                }

                // An existing Web.config in the folder is taken as an earlier installation. For
                // example, C:\sites\FB\Web.config blocks the folder C:\sites\FB.
                if (File.Exists(txtInstallationLocation.Text + "\\Web.config"))
                {
                    MessageBox.Show("A Jalnevan Version is already installed in this location. Choose a different location", Application.Current.MainWindow.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                    return;
                }

                try
                {
                    // IIS 7 and later are queried through the configuration API. Older versions
                    // use the metabase lookup below.
                    if (CurrentIISVersion >= 7)
                    {
                        using (ServerManager serverManager = new ServerManager())
                        {
                            try
                            {
                                // Both the default-site mode and the application mode need a site
                                // named "Default Web Site". Only the application mode also needs
                                // the path "/" plus the name to be free under that site.
                                if (this.rbtnDefaultWebsite.IsChecked == true || this.rbtnVirtualWebsite.IsChecked == true)
                                {
                                    if (serverManager.Sites["Default Web Site"] != null)
                                    {
                                        if (this.rbtnVirtualWebsite.IsChecked == true)
                                        {
                                            // The application path is "/" plus the site name, for
                                            // example "/FB".
                                            if (serverManager.Sites["Default Web Site"].Applications["/" + txtSiteName.Text] != null)
                                            {
                                                MessageBox.Show("Site Name already exists. Enter a different Site Name.", Application.Current.MainWindow.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                                                return;
                                            }
                                            else
                                            {
                                                NextScreen();
                                            }
                                        }
                                        else
                                        {
                                            NextScreen();
                                        }
                                    }
                                    else
                                    {
                                        MessageBox.Show("Default Web Site not found", Application.Current.MainWindow.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                                        return;
                                    }
                                }
                                else
                                {
                                    // A new site must have a name that is not already used by any
                                    // site, and a port that is not bound to any http or https
                                    // binding.
                                    if (serverManager.Sites[txtSiteName.Text] != null)
                                    {
                                        MessageBox.Show("Site Name already exists. Enter a different Site Name.", Application.Current.MainWindow.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                                        return;
                                    }
                                    else
                                    {
                                        using (ServerManager objServerManager = new ServerManager())
                                        {
                                            int siteCount = objServerManager.Sites.Count();
                                            for (int i = 0; i < siteCount; i++)
                                            {
                                                // Every site's bindings are scanned, not just the
                                                // running sites.
                                                ConfigurationElementCollection bindingsCollection = objServerManager.Sites[i].GetCollection("bindings");
                                                foreach (ConfigurationElement binding in bindingsCollection)
                                                {
                                                    String protocol = (string)binding["protocol"];
                                                    String information = (string)binding["bindingInformation"];
                                                    if (protocol.StartsWith("http", StringComparison.OrdinalIgnoreCase))
                                                    {
                                                        // Binding information has the form
                                                        // address:port:host. For example "*:80:" splits into
                                                        // "*", "80" and "", and the middle part is compared
                                                        // with the port text as a string.
                                                        String[] ipAndPort = information.Split(':');
                                                        if (ipAndPort.Length == 3 && ipAndPort[1].Equals(txtPortNumber.Text))
                                                        {
                                                            MessageBox.Show("Port number is already in use. Specify a different port number between 1 to 65535", Application.Current.MainWindow.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                                                            return;
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                        NextScreen();
                                    }
                                }
                            }
                            catch (Exception ex)
                            {
                                // Any exception from the ServerManager checks ends up here with
                                // this prefix. It is only logged, no message is shown, and the
                                // screen stays where it is.
                                LogHelper.Log("Default Web Site not found" + Environment.NewLine + ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                            }
                        }
                    }
                    else
                    {
                        try
                        {
                            // On older IIS only the application mode is checked, through the
                            // metabase lookup. The default-site and new-site modes go straight to
                            // NextScreen.
                            if (this.rbtnDefaultWebsite.IsChecked == true || this.rbtnVirtualWebsite.IsChecked == true)
                            {
                                if (this.rbtnVirtualWebsite.IsChecked == true)
                                {
                                    if (IsWebSiteExistsOnDefaultWebSiteinIIS(System.Windows.Forms.SystemInformation.ComputerName, txtSiteName.Text))
                                    {
                                        MessageBox.Show("Site Name already exists. Enter a different Site Name.", Application.Current.MainWindow.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                                        return;
                                    }
                                    else
                                    {
                                        NextScreen();
                                    }
                                }
                                else
                                {
                                    NextScreen();
                                }
                            }
                            else
                            {
                                NextScreen();
                            }
                        }
                        catch (Exception ex)
                        {
                            LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                        }
                    }
                }
                catch (Exception ex)
                {
                    LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                }
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message, Application.Current.MainWindow.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation);
            }
        }

        /// <summary>
        /// Each key is removed before it is added because IDictionary.Add throws when the key is
        /// already present, which happens when the user returns to this step and presses Next
        /// again.
        /// </summary>
        private void NextScreen()
        {
            try
            {
                if (dic.ContainsKey("SiteName"))
                {
                    dic.Remove("SiteName");
                }
                dic.Add("SiteName", txtSiteName.Text);
                if (dic.ContainsKey("InstallationLocation"))
                {
                    dic.Remove("InstallationLocation");
                }
                dic.Add("InstallationLocation", txtInstallationLocation.Text);

                if (dic.ContainsKey("PortNumber"))
                {
                    dic.Remove("PortNumber");
                }
                dic.Add("PortNumber", txtPortNumber.Text);

                // The install mode is stored as one of three fixed strings. New site is the
                // fallback when neither of the other radio buttons is checked.
                string strInstallationType = string.Empty;
                if (this.rbtnDefaultWebsite.IsChecked == true)
                {
                  strInstallationType = "DefaultWebsite";
                }
                else if (this.rbtnVirtualWebsite.IsChecked == true)
                {
                  strInstallationType = "VirtualWebsite";
                }
                else
                {
                  strInstallationType = "NewWebsite";

                }

                if (dic.ContainsKey("InstallationType"))
                {
                    dic.Remove("InstallationType");
                }
                dic.Add("InstallationType", strInstallationType);
                
                grdSQLServerControl.Children.Clear();
                // Replaces this step with the database step and passes on the same dictionary and
                // arguments. Anything that fails is logged only.
                grdSQLServerControl.Children.Add(new DatabaseConfigurationControl(FBInst, dic, CurrentIISVersion, selectedFBFile));
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
            }
    }

        private void btnInstallationLocation_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // A fresh dialog starts with an empty SelectedPath, and cancelling leaves it
                // empty. The check below therefore keeps the current location when the dialog is
                // cancelled.
                System.Windows.Forms.FolderBrowserDialog folderDlg = new System.Windows.Forms.FolderBrowserDialog();
                folderDlg.ShowDialog();
                if (!string.IsNullOrEmpty(folderDlg.SelectedPath))
                {
                    txtInstallationLocation.Text = folderDlg.SelectedPath;
                }
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message, Application.Current.MainWindow.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation);
            }
        }

        private void txtLocation_TextChanged(object sender, TextChangedEventArgs e)
        {
            // Next is enabled when location, name and port all have text, or when location and
            // port have text while the name box is disabled. The second case covers the
            // default-site mode, where the name is deliberately empty.
            if ((txtInstallationLocation.Text != "" && txtSiteName.Text != "" && txtPortNumber.Text != "") || (txtInstallationLocation.Text != "" && txtSiteName.IsEnabled != true && txtPortNumber.Text != ""))
            {
                btnNext.IsEnabled = true;
            }
            else
            {
                btnNext.IsEnabled = false;
            }
        }

        private void txtSiteName_TextChanged(object sender, TextChangedEventArgs e)
        {
            // Uses the same enabling rule as the location box. When it passes, the location is
            // rebuilt from the name, so typing "Shop" sets it to the system drive root plus the
            // default folder plus "Shop" and replaces any folder that was browsed to.
            if ((txtInstallationLocation.Text != "" && txtSiteName.Text != "" && txtPortNumber.Text != "") || (txtInstallationLocation.Text != "" && txtSiteName.IsEnabled != true && txtPortNumber.Text != ""))
            {
                txtInstallationLocation.Text = windrive + defaultInstallationLocation + txtSiteName.Text;
                btnNext.IsEnabled = true;
            }
            else
            {
                btnNext.IsEnabled = false;
            }
        }
        private void txtPortNumber_TextChanged(object sender, TextChangedEventArgs e)
        {
            // MaxLength limits only what the user types, to five characters. Text set from code is
            // not limited.
            txtPortNumber.MaxLength = 5;
            if ((txtInstallationLocation.Text != "" && txtSiteName.Text != "" && txtPortNumber.Text != "") || (txtInstallationLocation.Text != "" && txtSiteName.IsEnabled != true && txtPortNumber.Text != ""))
            {
                btnNext.IsEnabled = true;
            }
            else
            {
                btnNext.IsEnabled = false;
            }
        }
        private void btnInfo_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                MessageBox.Show("Choose a location where you'd like to install this JalneVan Site", Application.Current.MainWindow.Title, MessageBoxButton.OK, MessageBoxImage.Asterisk);
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message);
            }
        }
        public static bool IsWebSiteExistsOnDefaultWebSiteinIIS(string serverName, string siteName)
        {
            DirectoryEntry entry = null;
            try
            {
                entry = new DirectoryEntry("IIS://" + serverName + "/W3SVC/1/Root");
                foreach (DirectoryEntry childEntry in entry.Children)
                {
                    if (childEntry.Properties["ServerComment"].Value != null && childEntry.Properties["ServerComment"].Value.ToString() == siteName)
                    {
                        // there exists a site on IIS with the same name. So returning true.
                        return true;
                    }
                }
                return false;
            }
            finally
            {
                entry.Dispose();
            }
        }

        /// <summary>
        /// New-site mode is the only mode where the port can be edited, and its default port is 81
        /// rather than 80.
        /// </summary>
        private void rbtnNewWebsite_Checked(object sender, RoutedEventArgs e)
        {
            txtPortNumber.IsEnabled = true;
            txtPortNumber.Text = "81";
            txtSiteName.IsEnabled = true;
            txtSiteName.Text = "FB";
        }

        /// <summary>
        /// Application mode fixes the port at 80 because the application lives under the existing
        /// default site.
        /// </summary>
        private void rbtnVirtualWebsite_Checked(object sender, RoutedEventArgs e)
        {
            txtPortNumber.IsEnabled = false;
            txtPortNumber.Text = "80";
            txtSiteName.IsEnabled = true;
            txtSiteName.Text = "FB";
        }

        /// <summary>
        /// Disabling the name box before clearing it matters. The clear raises
        /// txtSiteName_TextChanged, which then takes its disabled-name branch and sets the location
        /// to the bare default folder, for example C:\inetpub\&lt;default folder&gt;\. The next
        /// line appends a fixed folder name to that path, so the bare-root check in btnNext_Click
        /// passes.
        /// </summary>
        private void rbtnDefaultWebsite_Checked(object sender, RoutedEventArgs e)
        {
            txtPortNumber.IsEnabled = false;
            txtPortNumber.Text = "80";
            txtSiteName.IsEnabled = false;
            txtSiteName.Text = string.Empty;
            txtInstallationLocation.Text += "JalneVan Website"; 
        }
    }
}
