using System.Collections.Generic;

namespace DiagramDesigner.Resources {
    
    public partial class DebugPausedPanel : System.Windows.Controls.UserControl {
        
        public DebugPausedPanel() {
            this.InitializeComponent();
        }
        
        public DesignerItem AttachedDesignerItem { get; set; }
        
        public DesignerCanvas AttachedCanvas { get; set; }
        
        public System.Windows.Controls.WrapPanel ButtonsPanel {
            get {
                return this.ButtonsStackPanel;
            }
        }
        
        /// <summary>
        /// The list of the paused step's users, on the right (DebugUserListPanel).
        /// </summary>
        public System.Windows.Controls.ListBox UserListBox {
            get {
                return this.UserListPanel.UserListBox;
            }
        }
        
        /// <summary>
        /// The text at the top that says the process is paused and what to do.
        /// </summary>
        public string PausedDescription {
            get {
                return this.TextBoxPausedDescription.Text;
            }
            set {
                this.TextBoxPausedDescription.Text = value;
            }
        }
        
        /// <summary>
        /// The line under the buttons that names the paused route step.
        /// </summary>
        public object RouteStepInfo {
            get {
                return this.txtRouteStepInfo.Content;
            }
            set {
                this.txtRouteStepInfo.Content = value;
            }
        }
        
        /// <summary>
        /// AttachedCanvas must be set before this button is clicked, or this throws
        /// NullReferenceException.
        /// </summary>
        private void btnExamineProperties_Click(object sender, System.Windows.RoutedEventArgs e) {
            List<DesignerItem> objects = new List<DesignerItem>();
            // Only the one attached item is passed, wrapped in a list; a null item is added as it
            // is.
            objects.Add(this.AttachedDesignerItem);
            this.AttachedCanvas.PropertiesDesignerItems(objects);
        }
    }
}
