using System;
using System.Diagnostics;
using System.Windows;
using System.Windows.Controls;
using System.Security.Principal;
using Microsoft.Win32;

namespace RenvoTec
{
    /// <summary>
    /// Interaction logic for App.xaml
    /// </summary>
    public partial class App : Application
    {

        private void Application_Startup(object sender, StartupEventArgs e)
        {
            // These overrides apply only to text that sets no FontFamily of its own.
            System.Windows.Documents.TextElement.FontFamilyProperty.OverrideMetadata(
              typeof(System.Windows.Documents.TextElement), new FrameworkPropertyMetadata(
              new System.Windows.Media.FontFamily("Trebuchet MS")));

            System.Windows.Controls.TextBlock.FontFamilyProperty.OverrideMetadata(
            typeof(System.Windows.Controls.TextBlock), new FrameworkPropertyMetadata(
            new System.Windows.Media.FontFamily("Trebuchet MS")));

            //check if the bootstrapper installer is installed to allow 'Add/Remove Programs' to display the correct icon
            SetAddRemoveProgramsIcon();

            // Under UAC an administrator's unelevated token fails this check too, so such users
            // also get the elevation prompt.
            if (IsAdministrator() == false)
            {
                // Restart program and run as admin
                var exeName = System.Reflection.Assembly.GetExecutingAssembly().CodeBase;
                ProcessStartInfo startInfo = new ProcessStartInfo(exeName);
                startInfo.UseShellExecute = true;
                // The "runas" verb only takes effect with UseShellExecute set to true.
                startInfo.Verb = "runas";
                try
                {
                    System.Diagnostics.Process.Start(startInfo);
                }
                catch (Exception)
                {
                }
                // Shutdown runs even when the elevated start fails or the UAC prompt is declined
                // (that exception is swallowed above), so a non-elevated run always just exits.
                Application.Current.Shutdown();
            }
            else // is administrator, run as normal
            {
                RunApplication();
            }


        }

        /// <summary>
        /// Show the main window of the application
        /// </summary>
        private void RunApplication()
        {
            MainWindow shell = new MainWindow();
            Application.Current.MainWindow = shell;
            shell.Show();
        }

        //Set the focus (enabled) to automatically select all the texts in any textbox
        protected override void OnStartup(StartupEventArgs e)
        {
            // Registered before base.OnStartup, which raises the Startup event, so the handler
            // covers every TextBox, including those in the main window.
            EventManager.RegisterClassHandler(typeof(TextBox),
                TextBox.GotFocusEvent, new RoutedEventHandler(TextBox_GotFocus));
            base.OnStartup(e);
        }


        private void TextBox_GotFocus(object sender, RoutedEventArgs e)
        {
            (sender as TextBox).SelectAll();
        }

        //-- Check to see if the application is run in administrative mode
        public static bool IsAdministrator()
        {
            var identity = WindowsIdentity.GetCurrent();
            var principal = new WindowsPrincipal(identity);
            return principal.IsInRole(WindowsBuiltInRole.Administrator);
        }

        //-- Check if the addremoveprograms installer is installed
        private static void SetAddRemoveProgramsIcon()
        {
            if (System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed)
            {
                try
                {
                    // The match uses the assembly description, compared exactly and
                    // case-sensitively with DisplayName. A missing attribute throws and is caught.
                    string productName = ((System.Reflection.AssemblyDescriptionAttribute)
                        System.Attribute.GetCustomAttribute(System.Reflection.Assembly.GetExecutingAssembly(),
                        typeof(System.Reflection.AssemblyDescriptionAttribute))).Description;
                    string icoPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) + "\\Resources\\jalnevan.ico";
                    if (System.IO.File.Exists(icoPath) == false) { return; } // only able to see display icon when installed via bootstrapper installer

                    // Only per-user uninstall entries are searched. A missing key gives null here,
                    // and the resulting exception is caught below.
                    RegistryKey rkRoot = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Windows\CurrentVersion\Uninstall");
                    string[] keyNames = rkRoot.GetSubKeyNames();
                    foreach (string keyName in keyNames)
                    {
                        RegistryKey rkApp = rkRoot.OpenSubKey(keyName, true);
                        object displayName = rkApp.GetValue("DisplayName");  // find product
                        if ((displayName != null) && (displayName.ToString() == productName))
                        {
                            rkApp.SetValue("DisplayIcon", icoPath); // set to jalnevans icon
                            // Only the first matching entry gets the icon.
                            break;
                        }
                    }
                }
                catch (Exception) { }
            }
        }

    }
}
