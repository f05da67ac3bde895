using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using RenvoTec.Controls;

namespace RenvoTec
{
    /// <summary>
    /// The last entry of the main screen's list: a new installation (after the authorization code), or the sample
    /// site, which goes from the prerequisites to the database step and then installs itself.
    /// </summary>
    public partial class FBInstanceNew : UserControl
    {
        public FBInstanceNew()
        {
            InitializeComponent();
        }

        private void btnInstall_Click(object sender, RoutedEventArgs e)
        {
            MainWindow.ShowStep(new LoginControl("Install"));
        }

        private void btnInstallSample_Click(object sender, RoutedEventArgs e)
        {
            MainWindow.ShowStep(new PrerequisitesControl(new Dictionary<string, string> { { "Sample", "YES" } }, null));
        }
    }
}
