using System.Windows.Controls;

namespace DiagramDesigner.Resources
{
    /// <summary>
    /// A pie of the SPGraphDataClass items in its DataContext, with a button per slice to list that slice's events.
    /// </summary>
    public partial class SPGraph : UserControl
    {
        public SPGraph()
        {
            InitializeComponent();
        }
    }
}
