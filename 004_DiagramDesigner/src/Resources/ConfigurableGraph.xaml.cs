/*
 * Code-behind for a XAML user control whose constructor only loads its markup, and it adds no
 * behavior of its own.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;
using System.Windows.Controls.Primitives;
using System.Windows.Media.Effects;
using System.Windows.Ink;

namespace DiagramDesigner.Resources
{
    public partial class ConfigurableGraph : UserControl
    {
        public ConfigurableGraph()
        {
            // Required to initialize variables  
            InitializeComponent();
        }
    }
}
