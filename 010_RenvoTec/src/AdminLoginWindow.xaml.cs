/*
 * Collects a username and password, accepts them only when the server's login reports an
 * administrator, and then downloads a version string from the server before closing. The caller
 * builds the window with a base URL, then reads returnValue and _fbVersion once it closes. isAdmin
 * runs the login through the business object and shows its own warning on each failure, so
 * btnLogin_Click goes on only when it returns true. The wait cursor set at the start of a click is
 * cleared after the click is handled, including after the window has closed.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using JalneVan.Data;
using JalneVan.Business;
using System.Windows.Input;

namespace RenvoTec
{
    public partial class AdminLoginWindow : Window
    {
        /// <summary>
        /// Set to OK only after both the admin check and the version download succeed, so closing
        /// through Cancel or the window frame leaves Cancel.
        /// </summary>
        public System.Windows.Forms.DialogResult returnValue = System.Windows.Forms.DialogResult.Cancel; 
        
        /// <summary>
        /// Copied from the text boxes on each login click; isAdmin reads these fields rather than
        /// the controls.
        /// </summary>
        public string username = string.Empty;
        public string password = string.Empty;
        /// <summary>
        /// Paths are appended directly to this value, so a trailing slash here gives a doubled
        /// slash.
        /// </summary>
        public string URL = string.Empty;

        /// <summary>
        /// Raw response text of GetVersion.ashx, and empty until a download succeeds.
        /// </summary>
        public string _fbVersion = string.Empty;

        /// <summary>
        /// Kept after a successful admin login, and logged out only in the non-admin branch.
        /// </summary>
        private JalneVan.Business.Standard m_FBBusiness;
        
        public AdminLoginWindow(string URL)
        {
            InitializeComponent();
            this.URL = URL;
        }

        private void btnLogin_Click(object sender, EventArgs e)
        {
            Mouse.OverrideCursor = Cursors.Wait;
            username = txtUsername.Text;
            password = txtPassword.Password;

            if (isAdmin())
            {
                System.Net.WebClient client = new System.Net.WebClient();
                // Called only after isAdmin succeeds. An exception here is logged and reported,
                // and the window stays open.
                try
                {
                    _fbVersion = client.DownloadString(URL + "/Process/GetVersion.ashx");
                    returnValue = System.Windows.Forms.DialogResult.OK;
                    this.Close();
                }
                catch (Exception ex)
                {
                    LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace);
                    MessageBox.Show("Could not retrieve the version from the server.", Application.Current.MainWindow.Title, MessageBoxButton.OK, MessageBoxImage.Warning);
                }
            }
            Mouse.OverrideCursor = null;
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private bool isAdmin()
        {
            try
            {
                Web data = new Web(this.URL + "/");
                m_FBBusiness = new JalneVan.Business.Standard(data);
                // Any exception from the login lands in the catch below and is reported as a
                // failed login.
                m_FBBusiness.Login(this.username, this.password);
                if (m_FBBusiness.LoggedInUser.Admin)
                    return true;
                else
                {
                    MessageBox.Show("Only administrators can access the central administration and licensing", Application.Current.MainWindow.Title, MessageBoxButton.OK, MessageBoxImage.Warning);
                    // The non-admin session is ended before returning false.
                    m_FBBusiness.Logout();
                    return false;
                }
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show("Login failed. Please check your login information.", Application.Current.MainWindow.Title, MessageBoxButton.OK, MessageBoxImage.Warning);
                return false;
            }
        }

        private void AdminLoginWindow_Loaded(object sender, RoutedEventArgs e)
        {
            this.txtUsername.Focus();
        }

    }//end of class
}//end of namespace
