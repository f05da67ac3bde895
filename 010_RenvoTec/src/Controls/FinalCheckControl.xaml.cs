/*
 * Shows a summary of the installation settings gathered on earlier screens and routes the user
 * back to the document-storage step or forward to the next step. The parameterized constructor
 * keeps the instance, settings dictionary, IIS version and selected file in fields. Back rebuilds
 * the previous screen from those same four values, and Next passes them on. Next goes to the
 * version-8 upgrade screen when the instance is flagged for that upgrade, and to the installation
 * screen otherwise.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using RenvoTec;
using RenvoTec.Helpers;
using System.Collections.Generic;

namespace RenvoTec.Controls
{
    /// <summary>
    /// Interaction logic for FinalCheckControl.xaml
    /// </summary>
    public partial class FinalCheckControl : UserControl
    {
        /// <summary>
        /// Settings keyed by name. The constructor reads nine keys by indexer, so any missing key
        /// throws KeyNotFoundException before the summary is filled.
        /// </summary>
        private IDictionary<string, string> dic;
        private int CurrentIISVersion;
        private ExtendedFBFile selectedFBFile;
        private FBInstance FBInst;
        /// <summary>
        /// Leaves all four fields unset, so Next takes the installation branch with a null
        /// dictionary and Back rebuilds the previous screen from nulls.
        /// </summary>
        public FinalCheckControl()
        {
            InitializeComponent();
            Copyright.Text = string.Format("Copyright {0}, Contoso Ltd.", DateTime.Now.Year);

        }
        public FinalCheckControl(FBInstance FBInst, IDictionary<string,string> dic, int CurrentIISVersion, ExtendedFBFile selectedFBFile)
        {
            this.dic = dic;
            this.CurrentIISVersion = CurrentIISVersion;
            this.selectedFBFile = selectedFBFile;
            this.FBInst = FBInst;

            InitializeComponent();
            Copyright.Text = string.Format("Copyright {0}, Contoso Ltd.", DateTime.Now.Year);

            // CONFIGURATION SUMMARY DETAILS
          
                txtSiteName.Text = dic["SiteName"];
                txtInstallationLocationSelected.Text = dic["InstallationLocation"];
                txtJalnevanVersionSelected.Text = dic["JalnevanVersion"];
                txtSQLServerNameSelected.Text = dic["SQLServerName"];
                txtDatabaseNameSelected.Text = dic["DatabaseName"];
                txtUserNameSelected.Text = dic["UserName"];
                // Only the password's length is shown, so an eight-character value displays as
                // eight asterisks; a null value throws here.
                txtPasswordSelected.Text = new string('*', dic["Password"].Length);
                txtSSLSelected.Text = dic["SSL"];
                txtDocumentStorageLocationSelected.Text = dic["DocumentStorageLocation"];
         
        }
        private void btnBack_Click(object sender, RoutedEventArgs e)
        {
            try
            {
 
                // SEND THE SELECTED DETAILS TO THE MAIN DOC STORAGE LOCATION SCREEN

                    grdFinalCheckControl.Children.Clear();
                    // The previous screen is rebuilt from the values this screen received, so the
                    // settings travel back with the user.
                    grdFinalCheckControl.Children.Add(new MainDocStorLocControl(FBInst, dic, CurrentIISVersion, selectedFBFile));
           


            }
            catch (Exception ex)
            {
                // Errors are logged with their stack trace and reported in a message box, leaving
                // the current screen in place.
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message);
            }
        }

        private void btnNext_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // The null check sends the parameterless case to the installation screen. Only an
                // instance flagged for the version-8 upgrade takes the upgrade screen, which
                // receives the instance and file but not the settings or IIS version.
                if(FBInst != null && FBInst.FBUpgradingTo8)
                {
                    grdFinalCheckControl.Children.Clear();
                    grdFinalCheckControl.Children.Add(new FB8UpgradeControl(FBInst, selectedFBFile));
                }
                else 
                {
                    grdFinalCheckControl.Children.Clear();
                    grdFinalCheckControl.Children.Add(new InstallationWindowControl(dic, CurrentIISVersion, selectedFBFile));
                }

            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message);
            }
        }

    }
}
