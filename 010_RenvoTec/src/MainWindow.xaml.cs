using System.Windows;
using RenvoTec.Constants;

namespace RenvoTec
{
    /// <summary>
    /// The installer's window: it opens on the main screen (the list of sites), and each wizard step replaces the
    /// step before it inside the window. Message boxes take their caption from its title.
    /// </summary>
    public partial class MainWindow : Window
    {
        public MainWindow()
        {
            InitializeComponent();
            Title = ProjectConstants.Header;
        }

        /// <summary>
        /// Puts a step in place of what the window shows (used by the site tiles of the main screen, which sit in
        /// its list). The main screen, taken out, writes its list of sites back.
        /// </summary>
        internal static void ShowStep(UIElement step)
        {
            var window = (MainWindow)Application.Current.MainWindow;
            window.grdMain.Children.Clear();
            window.grdMain.Children.Add(step);
        }
    }
}
