/*
 * Wizard page that asks whether the site uses SSL; it sits between the database page and the
 * document storage page. The constructor restores the earlier answer from the shared settings
 * dictionary, defaulting to No, and for a new website installation it forces No and disables Yes.
 * Next writes the answer back under "SSL" as "Yes" or "No" and places the storage location page in
 * this page's grid; Back places the database page there.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Diagnostics;
using Microsoft.Win32;
using System.Security.Principal;
using Microsoft.Web.Administration;
using ICSharpCode.SharpZipLib.Zip;
using RenvoTec;

namespace RenvoTec.Controls
{
    /// <summary>
    /// Interaction logic for SecurityLevelConfigControl.xaml
    /// </summary>
    public partial class SecurityLevelConfigControl : UserControl
    {
        /// <summary>
        /// Same settings instance the neighbouring pages receive, so the SSL answer stored here is
        /// visible when the user returns.
        /// </summary>
        IDictionary<string, string> dic;
        int CurrentIISVersion;
        ExtendedFBFile selectedFBFile;
        FBInstance FBInst;
        public SecurityLevelConfigControl()
        {
            InitializeComponent();
        }
        public SecurityLevelConfigControl(FBInstance FBInst, IDictionary<string, string> dic,
        int CurrentIISVersion, ExtendedFBFile selectedFBFile)
        {
            this.dic = dic;
            this.CurrentIISVersion = CurrentIISVersion;
            this.selectedFBFile = selectedFBFile;
            this.FBInst = FBInst;
            InitializeComponent();
            Copyright.Text = string.Format("Copyright {0}, JalneVan Solutions, Inc.", DateTime.Now.Year);
            try
            {
                if (dic.ContainsKey("SSL"))
                {
                    // Equals is case-sensitive, so only the exact text "Yes" selects Yes; any
                    // other stored value falls through to No.
                    if (dic["SSL"].Equals("Yes"))
                    {
                        rbtnYes.IsChecked = true;
                    }
                    else
                    {
                        rbtnNo.IsChecked = true;
                    }
                }
                else
                {
                    rbtnNo.IsChecked = true;
                }
                // This runs after the SSL restore, so it overrides a stored Yes. Without an
                // "InstallationType" entry the indexer throws KeyNotFoundException, and the catch
                // block reports it with the radio state already set.
                if (dic["InstallationType"].Equals("NewWebsite"))
                {
                    rbtnNo.IsChecked = true;
                    rbtnYes.IsEnabled = false;
                }
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message);
            }
        }

        private void btnBack_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                grdSecurityLevelConfigControl.Children.Clear();
                grdSecurityLevelConfigControl.Children.Add(new DatabaseConfigurationControl(FBInst, dic, CurrentIISVersion, selectedFBFile));
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message);
            }
        }

        private void btnNext_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // The old answer is removed first so the Add calls don't throw on a repeat visit.
                // If neither button is checked, the key stays absent, and the constructor reads
                // that back as No.
                if (dic.ContainsKey("SSL"))
                {
                    dic.Remove("SSL");
                }
                if (rbtnYes.IsChecked == true)
                {
                    dic.Add("SSL", "Yes");
                }
                if (rbtnNo.IsChecked == true)
                {
                    dic.Add("SSL", "No");
                }
                grdSecurityLevelConfigControl.Children.Clear();
                grdSecurityLevelConfigControl.Children.Add(new MainDocStorLocControl(FBInst, dic, CurrentIISVersion, selectedFBFile));
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Checking either option enables Next, and nothing on this page disables it again.
        /// </summary>
        private void rbtnYes_Checked(object sender, RoutedEventArgs e)
        {
            btnNext.IsEnabled = true;
        }

        private void rbtnNo_Checked(object sender, RoutedEventArgs e)
        {
            btnNext.IsEnabled = true;
        }

    }
}
