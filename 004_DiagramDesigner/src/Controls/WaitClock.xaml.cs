/*
 * Code-behind for a user control whose constructor only loads its XAML markup, adding no behavior.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Ink;
using System.Windows.Media.Animation;

namespace DiagramDesigner.Controls
{
    public partial class WaitClock : UserControl
    {
        public WaitClock()
        {
            InitializeComponent();
        }
    }
}
