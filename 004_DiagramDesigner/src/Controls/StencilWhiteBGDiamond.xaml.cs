/*
 * Code-behind for a user control that only loads its XAML-defined content and adds no logic.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Ink;
using System.Windows.Media.Animation;

namespace DiagramDesigner.Controls
{
    public partial class StencilWhiteBGDiamond : UserControl
    {
        public StencilWhiteBGDiamond()
        {
            InitializeComponent();
        }
    }
}
