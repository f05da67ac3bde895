using System;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Xml;
using RenvoTec.Constants;
using RenvoTec.Controls;

namespace RenvoTec
{
    /// <summary>
    /// An installed JalneVan site as listed on the main screen: its URL, folder, version and database, with the
    /// tasks that start from it (upgrade after the authorization code, preconfig import, database diagnostics).
    /// </summary>
    public partial class FBInstance : UserControl
    {
        private readonly string _serverName;
        private readonly string _connStr;

        public FBInstance(string url, string serverName, string installationPath, string version, string sqlServer, string database, string connStr)
        {
            InitializeComponent();
            MyURL = url;
            _serverName = serverName;
            MyInstallationPath = installationPath;
            MyVersion = version;
            MySQLServer = sqlServer;
            MyDatabase = database;
            _connStr = connStr;

            txtViewName.Text = ViewableName;
            txtURL.Text = url;
            txtLocation.Text = string.IsNullOrEmpty(serverName) ? installationPath : serverName + ": " + installationPath;
            txtVersion.Text = "Version " + version;
            txtDatabase.Text = sqlServer + " / " + database;
        }

        public string MyURL { get; }
        public string MyInstallationPath { get; }
        public string MyVersion { get; }
        public string MySQLServer { get; }
        public string MyDatabase { get; }

        /// <summary>Set when the chosen upgrade goes from 7.5 to 8, which takes the version 8 upgrade screen.</summary>
        public bool FBUpgradingTo8 { get; set; }

        /// <summary>The site's name: the last folder of its location (its IIS site or application name), else its URL.</summary>
        public string ViewableName
        {
            get
            {
                string name = (MyInstallationPath ?? string.Empty).TrimEnd('\\').Split('\\').Last();
                return name.Length > 0 ? name : MyURL;
            }
        }

        /// <summary>The connection string given, else the site's own from its web.config (FBAll, else the first).</summary>
        public string MyConnStr
        {
            get
            {
                if (!string.IsNullOrEmpty(_connStr))
                    return _connStr;
                string webconfig = MyInstallationPath + "\\web.config";
                if (string.IsNullOrEmpty(MyInstallationPath) || !File.Exists(webconfig))
                    return string.Empty;
                var doc = new XmlDocument();
                doc.Load(webconfig);
                XmlNode node = doc.SelectSingleNode(ProjectConstants.FBALLConnectionStringLocation)
                    ?? doc.SelectSingleNode("/configuration/connectionStrings/add[1]/@connectionString");
                return node == null ? string.Empty : node.Value;
            }
        }

        private void btnUpgrade_Click(object sender, RoutedEventArgs e)
        {
            MainWindow.ShowStep(new LoginControl("Upgrade", this));
        }

        private void btnPreconfig_Click(object sender, RoutedEventArgs e)
        {
            MainWindow.ShowStep(new PreconfigSelectionControl(this));
        }

        private void btnDiagnostics_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                Mouse.OverrideCursor = Cursors.Wait;
                DBDiagnosticsResult result = DBDiagnostics.Run(MyConnStr);
                MainWindow.ShowStep(new DiagnosticsResultsControl(result));
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace);
                MessageBox.Show(ex.Message, Application.Current.MainWindow.Title, MessageBoxButton.OK, MessageBoxImage.Warning);
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }
    }
}
