/*
 * Gates the install and upgrade flows behind an authorization code typed into a password box. The
 * constructor that was used fixes the task name and, for upgrades, the instance to upgrade. On
 * submit, the code is matched against three fixed values, and each one maps to a mode string
 * handed to the next screen. An unrecognized code shows an error and keeps the user here, and Back
 * returns to the main screen.
 */
using System;
using System.Windows;
using System.Windows.Controls;

namespace RenvoTec.Controls
{
    /// <summary>
    /// Interaction logic for LoginControl.xaml
    /// </summary>
    public partial class LoginControl : UserControl
    {
        /// <summary>
        /// Null unless the two-argument constructor was used. The upgrade branches require it, so
        /// an upgrade login without it does nothing even with an accepted code.
        /// </summary>
        private readonly FBInstance _selectedFbInstance;

        /// <summary>
        /// Starts empty so Equals never runs on null for the parameterless constructor. With that
        /// constructor an accepted code matches neither task and nothing happens. A null task
        /// passed in makes Equals throw, and the handler's catch reports it.
        /// </summary>
        private readonly string _task = string.Empty;

		public LoginControl()
		{
			InitializeComponent();
		}
        public LoginControl(string task)
        {
            InitializeComponent();
            _task = task;
            Copyright.Text = string.Format("Copyright {0}, Contoso Ltd.", DateTime.Now.Year);
        }

        public LoginControl(string task, object selectedFbInstance)
        {
            InitializeComponent();
            Copyright.Text = string.Format("Copyright {0}, Contoso Ltd.", DateTime.Now.Year);

            this._task = task;
            // The cast throws InvalidCastException for any object that is not an FBInstance, while
            // a null argument simply stays null.
            this._selectedFbInstance = (FBInstance)selectedFbInstance;
        }

        private void btnLoginArrow_Click(object sender, RoutedEventArgs e)
        {
            try
            {


                // Each accepted code selects a mode for the next screen. The first uses the
                // default install and "YES" for upgrades, the second "BETA", and the third
                // "YES|QABETA". All upgrade branches also require a selected instance.
                if (txtPassword.Password == "0428")
                {
                    if (this._task.Equals("Install") == true)
                    {
                        grdLoginControl.Children.Clear();
                        grdLoginControl.Children.Add(new NewInstallControl());
                    }
                    else if (this._task.Equals("Upgrade") == true && this._selectedFbInstance != null)
                    {
                        grdLoginControl.Children.Clear();
                        grdLoginControl.Children.Add(new UpgradeControl(this._selectedFbInstance, "YES"));
                    }
                }
                else if (txtPassword.Password == "beta")
                {
                    if (this._task.Equals("Install") == true)
                    {
                        grdLoginControl.Children.Clear();
                        grdLoginControl.Children.Add(new NewInstallControl("BETA"));
                    }
                    else if (this._task.Equals("Upgrade") == true && this._selectedFbInstance != null)
                    {
                        grdLoginControl.Children.Clear();
                        grdLoginControl.Children.Add(new UpgradeControl(_selectedFbInstance, "BETA"));
                    }
                }
                else if (txtPassword.Password == "QAbeta")
                {
                    if (this._task.Equals("Install") == true)
                    {
                        grdLoginControl.Children.Clear();
                        grdLoginControl.Children.Add(new NewInstallControl("YES|QABETA"));
                    }
                    else if (this._task.Equals("Upgrade") == true && this._selectedFbInstance != null)
                    {
                        grdLoginControl.Children.Clear();
                        grdLoginControl.Children.Add(new UpgradeControl(_selectedFbInstance, "YES|QABETA"));
                    }
                }
                else
                {
                    // The dialog caption comes from the main window's title, so a missing main
                    // window throws here and the catch shows that exception's message instead.
                    System.Windows.MessageBox.Show("Invalid Authorization Code. Please try again.", System.Windows.Application.Current.MainWindow.Title, MessageBoxButton.OK, MessageBoxImage.Error);
                }


            }
            catch (Exception ex)
            {
                // Exceptions from building the next screen are logged with their stack trace and
                // shown, and the login screen stays in place.
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace);
                MessageBox.Show(ex.Message);
            }
        }

        private void btnBack_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                grdLoginControl.Children.Clear();
                grdLoginControl.Children.Add(new MainScreenControl());
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace);
                MessageBox.Show(ex.Message);
            }
        }

        private void LoginControl_Loaded(object sender, RoutedEventArgs e)
        {
            // Puts the caret in the password box when the control loads, so the code can be typed
            // straight away.
            this.txtPassword.Focus();
        }
    }
}
