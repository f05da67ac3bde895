using RenvoTec.Constants;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;
using System.Windows.Threading;

namespace RenvoTec.Controls
{
    /// <summary>
    /// Interaction logic for UpgradeComplete.xaml
    /// </summary>
    public partial class UpgradeComplete : UserControl
    {
        public UpgradeComplete(bool errors = false)
        {
            InitializeComponent();
            Copyright.Text = string.Format("Copyright {0}, Example Vendor Ltd.",DateTime.Now.Year);

            // Error text is set after initialization so it overrides the labels as loaded from the
            // markup.
            if(errors)
                showErrorMessage();
        }
        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Clearing before adding makes the main screen replace this content instead of
                // stacking on top of it.
                grdTop.Children.Clear();
                grdTop.Children.Add(new MainScreenControl());
            }
            catch (Exception ex)
            {
                // The log keeps the stack trace, while the user only sees the message.
                LogHelper.Log(ex.Message +
                              Environment.NewLine + ex.StackTrace);
                MessageBox.Show(ex.Message);
            }
        }
        
        private void showErrorMessage()
        {
            lblUpgradeMessage1.Text = "Website Upgrade completed with errors";
            lblUpgradeMessage2.Text = "The JalneVan upgrade process completed with errors." + Environment.NewLine + "To view the errors, check your Central Installation log file.";
            btnOpenLogFolder.Visibility = Visibility.Visible;
   
        }

        private void btnOpenLogFolder_Click(object sender, RoutedEventArgs e)
        {
            // The log folder sits at the root of the system drive, e.g. C:\JalneVan\LogFiles when
            // the system directory is C:\Windows\system32.
            String logPath = System.IO.Path.GetPathRoot(Environment.SystemDirectory) + "JalneVan\\LogFiles";
            // Creating the folder lets Explorer open an existing, possibly empty folder instead of
            // a missing path.
            if (!System.IO.Directory.Exists(logPath))
            {
                System.IO.Directory.CreateDirectory(logPath);
            }
            System.Diagnostics.ProcessStartInfo startInfo = new System.Diagnostics.ProcessStartInfo();
            startInfo.FileName = "explorer.exe";
            startInfo.Arguments = logPath;
            System.Diagnostics.Process.Start(startInfo);
        }
    }
}
