using System;
using System.Windows;
using System.Windows.Controls;

namespace RenvoTec.Controls
{
    /// <summary>
    /// The last step of a new or sample installation: shows the site's address (or that errors occurred, with the
    /// log folder), and registers the site in the settings file so that the main screen lists it.
    /// </summary>
    public partial class InstallationCompleteControl : UserControl
    {
        public InstallationCompleteControl(string installationLocation, string siteName, string httporhttps, string installationType, string port, bool errors)
        {
            InitializeComponent();
            Copyright.Text = string.Format("Copyright {0}, Northwind Software Corp.", DateTime.Now.Year);

            RegisteredSite site = RegisteredSite.ForInstallation(installationLocation, siteName, httporhttps, installationType, port,
                System.Windows.Forms.SystemInformation.ComputerName);
            txtURL.Text = site.Name;
            if (errors)
            {
                lblMessage1.Text = "Installation completed with errors";
                lblMessage2.Text = "To view the errors, check your Central Installation log file.";
                btnOpenLogFolder.Visibility = Visibility.Visible;
            }
            else
            {
                lblMessage2.Text = "The site is at:";
            }

            try
            {
                // Only a folder that holds the site (its web.config) is listed.
                if (installationLocation.IsJalneVanLocation())
                    Settings.Register(Settings.FilePath, site);
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace);
            }
        }

        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                grdInstallationCompleteControl.Children.Clear();
                grdInstallationCompleteControl.Children.Add(new MainScreenControl());
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace);
                MessageBox.Show(ex.Message);
            }
        }

        private void btnOpenLogFolder_Click(object sender, RoutedEventArgs e)
        {
            string logPath = System.IO.Path.GetPathRoot(Environment.SystemDirectory) + "JalneVan\\LogFiles";
            System.IO.Directory.CreateDirectory(logPath);
            System.Diagnostics.Process.Start("explorer.exe", logPath);
        }
    }
}
