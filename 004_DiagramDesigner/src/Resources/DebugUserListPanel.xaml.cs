/*
 * Holds a ListBox of strings, optionally filled from a list at construction, and exposes it
 * through UserListBox so callers can read or change its items.
 */
using System.Collections.Generic;

namespace DiagramDesigner.Resources {
    
    public partial class DebugUserListPanel : System.Windows.Controls.UserControl {
        
        public DebugUserListPanel() {
            this.InitializeComponent();
        }
        
        public DebugUserListPanel(List<string> ListItems) {
            this.InitializeComponent();
            // Runs after InitializeComponent so that lstUsers already exists, and a null list
            // throws when enumerated.
            foreach (string item in ListItems) {
                this.lstUsers.Items.Add(item);
            }
        }
        
        public System.Windows.Controls.ListBox UserListBox {
            get {
                return this.lstUsers;
            }
        }
    }
}
