/*
 * Shows the outcome of a database diagnostics run as a row of pass/fail icons, one per check, and
 * lets the user return to the main screen or open help for the maintenance-plan check. The
 * constructor reads five boolean flags from the result once and picks an icon path for each.
 * GetImage turns that relative path into a resource URI inside this assembly and decodes it.
 * Nothing is refreshed afterwards, so a new result needs a new control.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Imaging;

namespace RenvoTec.Controls
{
    /// <summary>
    /// Interaction logic for DiagnosticsResultsControl.xaml
    /// </summary>
    public partial class DiagnosticsResultsControl : UserControl
    {
        public DiagnosticsResultsControl(DBDiagnosticsResult result)
        {
            InitializeComponent();

            Copyright.Text = string.Format("Copyright {0}, Contoso Ltd.", DateTime.Now.Year);

            // PLAN STATUS
            if (result.MaintenancePlanIsSetup)
            {
                // For plan setup a true flag is the good outcome, while for the four checks below
                // a true flag reports a problem, so there false gets the OK icon.
                MaintenancePlanCheckImage.Source = GetImage(imgOK);
            }
            else
            {
                MaintenancePlanCheckImage.Source = GetImage(imgCancel);
            }

            // FRAGMENTATION
            if (result.Fragmentation == false)
            {
                FragmentationCheckImage.Source = GetImage(imgOK);
            }
            else
            {
                FragmentationCheckImage.Source = GetImage(imgCancel);
            }

            // CPU AVERAGE
            if (result.HighCPULoad == false)
            {
                CPUCheckImage.Source = GetImage(imgOK);
            }
            else
            {
                CPUCheckImage.Source = GetImage(imgCancel);
            }

            // MEMORY CHECK
            if (result.HighMemoryTurnover == false)
            {
                MemoryCheckImage.Source = GetImage(imgOK);
            }
            else
            {
                MemoryCheckImage.Source = GetImage(imgCancel);
            }

            // DB Blocking CHECK
            if (result.HasDatabaseBlocking == false)
            {
                DatabaseBlockingCheckImage.Source = GetImage(imgOK);
            }
            else
            {
                DatabaseBlockingCheckImage.Source = GetImage(imgCancel);
            }

        }

        /// <summary>
        /// Field initializers run before the constructor body, so these paths are already set when
        /// the constructor picks icons even though they are declared after it.
        /// </summary>
        string imgOK = "Resources/ok-30x30.png";
        string imgCancel = "Resources/fail-30x30.png";

        private void btnBack_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Navigation empties this control's own grid and nests the main screen inside it,
                // rather than replacing this control in its parent.
                grdMain.Children.Clear();
                grdMain.Children.Add(new MainScreenControl());
            }
            catch (Exception ex)
            {
                // Failures are logged with their stack trace and shown in a message box instead of
                // escaping the click handler.
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message);
            }
        }

        internal static ImageSource GetImage(string psResourceName)
        {
            // Combines the assembly's short name and the relative path into a pack URI for a
            // resource compiled into this assembly; a missing resource makes this call throw.
            return BitmapFrame.Create(new Uri("pack://application:,,,/" + typeof(DiagnosticsResultsControl).Assembly.GetName().Name + ";component/" + psResourceName, UriKind.RelativeOrAbsolute));
        }

        private void btnMaintenancePlanInfo_Click(object sender, RoutedEventArgs e)
        {
           openURL("https://help.vendor.example/ci/en/central-installation/maintenance-plans.htm");
        }

        private void openURL(string urlString)
        {
            // Any exception from Process.Start is not caught here and propagates out of the click
            // handler.
            System.Diagnostics.Process.Start(urlString);
        }
    }
}
