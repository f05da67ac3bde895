using System;
using System.Windows;
using System.Windows.Controls;

namespace RenvoTec.Controls
{
    /// <summary>
    /// The step an upgrade from 7.5 to 8 passes (FBUpgradingTo8): it names the site and version and warns that the
    /// conversion is one-way, then hands on to the upgrade itself (UpgradeControl with the chosen version).
    /// </summary>
    public partial class FB8UpgradeControl : UserControl
    {
        private readonly FBInstance FBInst;
        private readonly ExtendedFBFile selectedFBFile;

        public FB8UpgradeControl(FBInstance FBInst, ExtendedFBFile selectedFBFile)
        {
            this.FBInst = FBInst;
            this.selectedFBFile = selectedFBFile;
            InitializeComponent();
            Copyright.Text = string.Format("Copyright {0}, Contoso Ltd.", DateTime.Now.Year);
            txtSite.Text = FBInst.ViewableName + ": " + FBInst.MyVersion + " to " + selectedFBFile.KeyVisualValue;
        }

        private void btnNext_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                grdFB8UpgradeControl.Children.Clear();
                grdFB8UpgradeControl.Children.Add(new UpgradeControl(selectedFBFile, FBInst));
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace);
                MessageBox.Show(ex.Message);
            }
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                grdFB8UpgradeControl.Children.Clear();
                grdFB8UpgradeControl.Children.Add(new MainScreenControl());
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace);
                MessageBox.Show(ex.Message);
            }
        }
    }
}
