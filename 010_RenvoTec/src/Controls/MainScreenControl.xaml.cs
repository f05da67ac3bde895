/*
 * Keeps a list box of site entries in step with an XML settings file in the user's
 * application-data folder. On Loaded the file is read and each registered site is described from
 * its web.config and its database; on Unloaded the list is written back. The two handlers share
 * apppath: loading sets it, and saving does nothing while it is empty. A blank entry from
 * CreateFBInstanceEmpty is added before the saved sites.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Forms;
using System.Windows.Media.Animation;
using System.Xml;
using System.Xml.Serialization;

namespace RenvoTec.Controls
{
    /// <summary>
    /// Interaction logic for MainScreenControl.xaml
    /// </summary>
    public partial class MainScreenControl : System.Windows.Controls.UserControl
    {
        /// <summary>
        /// Base path without extension; ".settings" is appended whenever the file is read or
        /// written. It stays empty until loading sets it and is cleared again if loading fails, so
        /// a failed load never overwrites the saved file.
        /// </summary>
        private string apppath = string.Empty;

        public MainScreenControl()
        {
            InitializeComponent();

            try
            {
                Copyright.Text = "Copyright " + DateTime.Now.Year.ToString() + ", Example Vendor Corp.";

                // Tying load and save to these events means the settings file is read each time
                // the control is shown and written each time it is removed.
                this.Loaded += new RoutedEventHandler(MainWindow_Loaded);
                this.Unloaded += new RoutedEventHandler(MainWindow_Unloaded);


            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                System.Windows.MessageBox.Show(ex.Message);
            }
        }
        
     
        private void MainWindow_Loaded(object sender, RoutedEventArgs e)
        {
            try
            {
                // Added before any saved site, so in an otherwise empty list it lands at index 0.
                lstInstances.Items.Insert(lstInstances.Items.Count, CreateFBInstanceEmpty());

                // FileInfo only turns the combined string into a full path. For an assembly named
                // RenvoTec this gives "<ApplicationData>\RenvoTec", and the file becomes
                // "<ApplicationData>\RenvoTec.settings".
                FileInfo fileinfo = new FileInfo(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\" + Assembly.GetExecutingAssembly().GetName().Name);

                this.apppath = fileinfo.FullName;

                // If no settings file exists, this freshly constructed instance is used as is.
                Settings settings = new Settings();

                if (File.Exists(string.Format("{0}.settings", this.apppath)))
                {
                    // Create an XML serializer for the Settings type 
                    XmlSerializer reader = new XmlSerializer(settings.GetType());
                    TextReader fileReader = new StreamReader(string.Format("{0}.settings", this.apppath));
                    // Read the XML.
                    settings = (Settings)reader.Deserialize(fileReader);
                    // Close the file.
                    fileReader.Close();
                }

                // Each site gets its own try so one bad web.config or path does not stop the rest.
                // A failing site is still listed with just its name and location.
                foreach (RegisteredSite site in settings.RegisteredSites)
                {
                    try
                    {
                        lstInstances.Items.Add(CreateFBInstance(site.Location, site.Name));
                    }
                    catch (Exception siteEx)
                    {
                        LogHelper.Log(siteEx.Message + Environment.NewLine + siteEx.StackTrace.ToString());
                        lstInstances.Items.Add(new FBInstance(site.Name, string.Empty, site.Location, string.Empty, string.Empty, string.Empty, string.Empty));
                    }
                }

                // The blank entry counts too, so after a normal load this selects whatever sits at
                // index 0.
                if (lstInstances.Items.Count > 0)
                {
                    lstInstances.Focus();
                    lstInstances.SelectedIndex = 0;
                }
            }
            catch (Exception ex)
            {
                // Clearing the path here is what stops SaveSettings from writing a partial list on
                // unload.
                this.apppath = string.Empty;
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                System.Windows.MessageBox.Show(ex.Message, "RenvoTec", MessageBoxButton.OK, MessageBoxImage.Hand);
            }
            
        }
        /// <summary>
        /// The list is written back when the control is unloaded, replacing the previous file,
        /// unless loading did not complete.
        /// </summary>
        private void MainWindow_Unloaded(object sender, RoutedEventArgs e)
        {
            this.SaveSettings();
        }

        private void SaveSettings()
        {
            if (this.apppath == string.Empty)
            {
                return;
            }

            try
            {
                Settings settings = new Settings();

                // Only FBInstance items are turned into RegisteredSite records; any other item
                // type is skipped.
                foreach (object item in lstInstances.Items)
                {
                    if (item is FBInstance)
                    {
                        FBInstance instance = item as FBInstance;

                        RegisteredSite site = new RegisteredSite(
                            instance.MyInstallationPath, instance.MyVersion, instance.MySQLServer, instance.MyDatabase, instance.MyURL);

                        settings.RegisteredSites.Add(site);
                    }
                }

                // Create an XML serializer for the Settings type 
                XmlSerializer serializer = new XmlSerializer(settings.GetType());

                // Create a file.    
                TextWriter fileWriter = new StreamWriter(string.Format("{0}.settings", this.apppath));

                // Serialize the object.
                serializer.Serialize(fileWriter, settings);

                // Close the file 
                fileWriter.Close();
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                // The main window's title is used as the caption of the error box.
                System.Windows.MessageBox.Show(ex.Message, System.Windows.Application.Current.MainWindow.Title, MessageBoxButton.OK, MessageBoxImage.Hand);
            }
        }

        private FBInstanceNew CreateFBInstanceEmpty()
        {
            return new FBInstanceNew();
        }

        private FBInstance CreateFBInstance(string Location, string name)
        {
            // An empty location skips all lookups and yields a name-only entry at the end of this
            // method.
            if (Location != string.Empty)
            {
                string webconfigpath = Location + "\\web.config";

                if (File.Exists(webconfigpath))
                {
                    XmlDocument doc = new XmlDocument();

                    doc.Load(webconfigpath);

                    // Prefers the connection string entry named FBAll and otherwise takes the
                    // first add element. The XPath selects the attribute node itself, so its Value
                    // is the raw connection string.
                    XmlNode connectionStringNode = doc.SelectSingleNode("/configuration/connectionStrings/add[@name='FBAll']/@connectionString");

                    if (connectionStringNode == null)
                    {
                        connectionStringNode = doc.SelectSingleNode("/configuration/connectionStrings/add[1]/@connectionString");
                    }

                    // Neither lookup found a connection string, so the site cannot be described;
                    // the exception propagates to the Loaded handler, which lists the site with
                    // only its name and location.
                    if (connectionStringNode == null)
                    {
                        throw new Exception("Could not find Connection String in web.config");
                    }

                    string connectionstring = connectionStringNode.Value;

                    string servername = null;

                    // A UNC location such as "\\srv01\sites\a" splits into "", "", "srv01", … and
                    // index 2 gives "SRV01". Any other location is treated as being on this
                    // machine.
                    if (Location.Substring(0, 2).Equals("\\\\"))
                    {
                        servername = Location.Split('\\')[2].ToUpper();
                    }
                    else
                    {
                        servername = SystemInformation.ComputerName;
                    }

                    string CurrentVersion = "";
                    string SQLServer = "";
                    string Database = "";
                    // The display URL starts out as the registered site name.
                    string URL = name;

                    // Any database failure is swallowed. The entry is still returned with name,
                    // server name and location, but with empty version, SQL server and database.
                    try
                    {
                        System.Data.SqlClient.SqlConnection conn = new System.Data.SqlClient.SqlConnection(connectionstring);
                        conn.Open();

                        // Takes the Version of the most recently executed "All Stored Procedures"
                        // script. If there is no such row, CurrentVersion stays empty.
                        System.Data.SqlClient.SqlCommand command = new System.Data.SqlClient.SqlCommand("SELECT TOP 1 Version FROM ScriptUpdates WHERE ScriptName='All Stored Procedures' ORDER BY DateExecuted DESC", conn);
                        System.Data.SqlClient.SqlDataReader reader = command.ExecuteReader();

                        if (reader.HasRows && reader.Read())
                        {
                            CurrentVersion = reader["Version"].ToString();
                        }
                        reader.Close();

                        // These are read from the opened connection, so they reflect what the
                        // connection string actually resolved to.
                        SQLServer = conn.DataSource;
                        Database = conn.Database;

                        conn.Close();
                    }
                    catch (Exception) { }
                    return new FBInstance(URL, servername, Location, CurrentVersion, SQLServer, Database, string.Empty);
                }
                // A non-empty location without a web.config yields an entry that carries only the
                // name and location.
                return new FBInstance(name, string.Empty, Location, string.Empty, string.Empty, string.Empty, string.Empty);
            }

            return new FBInstance(name, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
        }

        private void btnHelp_Click(object sender, RoutedEventArgs e)
        {
            Process.Start("https://help.vendor.example/jalnevan/ci/en/index.html");
        }
    }
}
