/*
 * Code-behind for a template control that hands out its Viewbox and StackPanel through read-only
 * properties, so that callers can fill or size them once InitializeComponent has created them.
 */
namespace DiagramDesigner.Resources {
    
    public partial class GraphOneAndManyTemplate : System.Windows.Controls.UserControl {
        
        public System.Windows.Controls.Viewbox BigBox {
            get {
                return this.bigBox;
            }
        }
        
        public System.Windows.Controls.StackPanel SliderBox {
            get {
                return this.sliderPanel;
            }
        }
        
        public GraphOneAndManyTemplate() {
            this.InitializeComponent();
        }
    }
}
