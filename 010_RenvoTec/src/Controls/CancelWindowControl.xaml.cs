using System;
using System.Windows;
using System.Windows.Controls;

namespace RenvoTec.Controls
{
    /// <summary>
    /// Interaction logic for CancelWindowControl.xaml
    /// </summary>
    public partial class CancelWindowControl : UserControl
    {
        public CancelWindowControl()
        {
            InitializeComponent();
            Copyright.Text = $"Copyright {DateTime.Now.Year}, Northwind Records Ltd.";
        }

        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // The grid is emptied first, so the main screen replaces this screen instead of
                // stacking on top of it.
                grdCancelWindow.Children.Clear();
                grdCancelWindow.Children.Add(new MainScreenControl());
            }
            catch (Exception ex)
            {
                LogHelper.Log(ex.Message + Environment.NewLine + ex.StackTrace.ToString());
                MessageBox.Show(ex.Message);
            }
        }


       
    }
}
