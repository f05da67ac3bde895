/*
 * Builds the database page of the installer wizard: on load it fills the boxes from the shared
 * dictionary, and on Next it checks them, writes them back and swaps in the next page. The
 * dictionary is the one object passed between pages, so the keys written here are what later pages
 * read. FBInst, CurrentIISVersion and selectedFBFile are only held to be handed on to the
 * neighbouring pages. IsSample, read from the dictionary, decides which fields are required or
 * locked and which page Back and Next open. To change pages, the control clears its own grid and
 * adds the new page into it.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;

namespace RenvoTec.Controls
{
    /// <summary>
    /// Wizard page for the SQL Server: records SQLServerName, DatabaseName, UserName, Password and ExistingDB ("Yes"
    /// or "No") in the shared settings dictionary for the final check and the installation. The sample install
    /// ("Sample" is "YES") goes from here straight to SampleInstallControl, which uses its own database name.
    /// </summary>
    public partial class DatabaseConfigurationControl : UserControl
    {
        /// <summary>
        /// The same dictionary object is given to the Back and Next pages, so anything stored here
        /// is still there when the user moves between pages.
        /// </summary>
        IDictionary<string, string> dic;
        int CurrentIISVersion;
        ExtendedFBFile selectedFBFile;
        FBInstance FBInst;

        public DatabaseConfigurationControl(FBInstance FBInst, IDictionary<string, string> dic, int CurrentIISVersion, ExtendedFBFile selectedFBFile)
        {
            this.dic = dic;
            this.CurrentIISVersion = CurrentIISVersion;
            this.selectedFBFile = selectedFBFile;
            this.FBInst = FBInst;
            InitializeComponent();
            Copyright.Text = string.Format("Copyright {0}, JalneVan Solutions, Inc.", DateTime.Now.Year);
        }

        private bool IsSample
        {
            // ContainsKey comes first so that the indexer never runs on a missing key. The match
            // is case-sensitive, so "Yes" or no key at all both mean a normal installation.
            get { return dic.ContainsKey("Sample") && dic["Sample"].Equals("YES"); }
        }

        /// <summary>Earlier answers come back on a return visit; the database name defaults to the site name.</summary>
        private void DatabaseConfigurationControl_Loaded(object sender, RoutedEventArgs e)
        {
            string value;
            if (dic.TryGetValue("SQLServerName", out value)) txtSQLServerName.Text = value;
            // SiteName is a fallback only when no DatabaseName is stored. With SiteName "Portal"
            // and no DatabaseName, the box shows "Portal". Once Next has stored DatabaseName, that
            // value wins, even if it is empty.
            if (dic.TryGetValue("DatabaseName", out value) || dic.TryGetValue("SiteName", out value)) txtDatabaseName.Text = value;
            if (dic.TryGetValue("UserName", out value)) txtUserName.Text = value;
            if (dic.TryGetValue("Password", out value)) txtPassword.Password = value;
            // Only the exact "Yes" that Next writes checks the button; any other stored value
            // leaves it unchecked.
            if (dic.TryGetValue("ExistingDB", out value)) rbtnExistingDB.IsChecked = value.Equals("Yes");
            // On the sample path, the database name and the new-or-existing choice are locked as
            // loaded. The server and credentials stay editable.
            if (IsSample)
            {
                txtDatabaseName.IsEnabled = false;
                rbtnNewDB.IsEnabled = false;
                rbtnExistingDB.IsEnabled = false;
            }
            txtSQLServerName.Focus();
        }

        private void btnBack_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Back opens PrerequisitesControl for the sample and SiteConfigurationControl
                // otherwise. Both get the same dictionary, so their earlier answers come back.
                grdDatabaseConfigurationControl.Children.Clear();
                if (IsSample)
                    grdDatabaseConfigurationControl.Children.Add(new PrerequisitesControl(dic, selectedFBFile));
                else
                    grdDatabaseConfigurationControl.Children.Add(new SiteConfigurationControl(FBInst, dic, CurrentIISVersion, selectedFBFile));
            }
            catch (Exception ex)
            {
                // The log gets the stack trace as well; the user sees only the message.
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message);
            }
        }

        private void btnNext_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Whitespace-only input counts as empty. The password may be blank, and the
                // database name is required only outside the sample path, where its box is locked.
                if (string.IsNullOrWhiteSpace(txtSQLServerName.Text) || string.IsNullOrWhiteSpace(txtUserName.Text)
                    || (!IsSample && string.IsNullOrWhiteSpace(txtDatabaseName.Text)))
                {
                    MessageBox.Show("Please enter the SQL Server name, the database name and the user name.", Application.Current.MainWindow.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                    return;
                }
                // Remove then Add, because Add throws on a key that already exists.
                foreach (var entry in new Dictionary<string, string>
                {
                    { "SQLServerName", txtSQLServerName.Text },
                    { "DatabaseName", txtDatabaseName.Text },
                    { "UserName", txtUserName.Text },
                    { "Password", txtPassword.Password },
                    { "ExistingDB", rbtnExistingDB.IsChecked == true ? "Yes" : "No" }
                })
                {
                    // Remove returns false without throwing when the key is missing, so a first
                    // visit works the same as a return.
                    dic.Remove(entry.Key);
                    dic.Add(entry.Key, entry.Value);
                }

                grdDatabaseConfigurationControl.Children.Clear();
                // The sample page is given the server and credentials straight from the boxes
                // rather than from dic. The normal path passes dic on with all five keys now set.
                if (IsSample)
                    grdDatabaseConfigurationControl.Children.Add(new SampleInstallControl(txtSQLServerName.Text, txtUserName.Text, txtPassword.Password));
                else
                    grdDatabaseConfigurationControl.Children.Add(new SecurityLevelConfigControl(FBInst, dic, CurrentIISVersion, selectedFBFile));
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message);
            }
        }
    }
}
