/*
 * Shows automation events in a WPF window whose grid, dataGrid1, is bound to DataRowView items.
 * Users can expand or collapse each row's details and pick menu actions (requeue, cancel, reset
 * priority, change server group) for the selected rows or for every row. Each menu handler funnels
 * into Apply, which gathers the underlying DataRows and raises Event_SetAEData with an action
 * string, then refreshes the grid. The host decides which action menus appear through the
 * MenuVisibility methods.
 */
using System;
using System.Collections;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Data;
using System.Windows.Media;
namespace DiagramDesigner.Resources
{
    /// <summary>
    /// Automation Events
    /// </summary>
    [System.CLSCompliant(false)]
    public partial class AutomationEvents : Window
    {

        public AutomationEventFilterShell AutomationEventFilter { get; set; }

        /// <summary>
        /// Its delegate takes a filter shell and a DataSet by ref, so a handler can swap in a whole
        /// new DataSet.
        /// </summary>
        public event Event_GetData_Delegate Event_GetAEData;
        /// <summary>
        /// The menu actions: the host applies them to the events of the chosen rows.
        /// </summary>
        public event Event_SetData_Delegate Event_SetAEData;

        /// <summary>
        /// Hands the selected rows, or all rows of the grid, to the host with the action.
        /// </summary>
        void Apply(string action, bool all)
        {
            // The cast to IEnumerable lets the conditional join ItemCollection and SelectedItems,
            // which share no common static type.
            IEnumerable items = all ? (IEnumerable)dataGrid1.Items : dataGrid1.SelectedItems;
            // Items that aren't DataRowView, such as a placeholder row, are dropped, so three
            // selected data rows yield a list of exactly three DataRows.
            var rows = items.OfType<DataRowView>().Select(v => v.Row).ToList();
            // Nothing is raised when no handler is subscribed or no rows qualify, so an empty
            // selection sends no action.
            if (Event_SetAEData != null && rows.Count > 0)
                Event_SetAEData(action, rows);
            // The refresh runs even when nothing was sent, so the grid re-reads its view after any
            // host edits.
            dataGrid1.Items.Refresh();
        }
        void DefeatWarning()
        {
            DataSet ds = new DataSet();
            Event_GetAEData(new Resources.AutomationEventFilterShell(), ref ds);
            

        }
      
        

        /// <summary>
        /// InitializeComponent must run first, because it creates dataGrid1 and the menu items that
        /// the other methods use.
        /// </summary>
        public AutomationEvents()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Passing Collapsed removes the menu group from layout, while Hidden only hides it and
        /// keeps its space.
        /// </summary>
        public void MenuVisibility_ReQueue(Visibility Vis)
        {
            ReQueueActions.Visibility = Vis;
        }

        public void MenuVisibility_Cancel(Visibility Vis)
        {
           CancelActions.Visibility = Vis;
        }

        public void MenuVisibility_ResetPriority(Visibility Vis)
        {
          ResetPriorityActions.Visibility=Vis;
        }

        public void MenuVisibility_ChangeServerGroup(Visibility Vis)
        {
          ChangeServerGroupActions.Visibility = Vis;
        }

        private void btnHideDetails_Click(object sender, RoutedEventArgs e)
        {
            // The click can come from an element inside the button's template, so the walk climbs
            // the visual tree to the owning row and stops at null if there is none.
            DependencyObject senderIcon = (DependencyObject)e.OriginalSource;
            while (!(senderIcon is DataGridRow) && (senderIcon != null)) senderIcon = VisualTreeHelper.GetParent(senderIcon);

            if (senderIcon is DataGridRow)
            {

                // Clicking toggles the row's details, and the button reads "+" while they are
                // collapsed and "-" while they are shown.
                if ((senderIcon as DataGridRow).DetailsVisibility == System.Windows.Visibility.Visible) //Hide Details
                {
                    (senderIcon as DataGridRow).DetailsVisibility = System.Windows.Visibility.Collapsed;
                    if (sender is Button)
                    {
                        Button btn = sender as Button;
                        btn.Content = "+";
                    }

                }
                else //Show Details
                {
                    (senderIcon as DataGridRow).DetailsVisibility = System.Windows.Visibility.Visible;
                    if (sender is Button)
                    {
                        Button btn = sender as Button;
                        btn.Content = "-";
                    }
                }
            }
        }

        private void btnViewer_Click(object sender, RoutedEventArgs e)
        {
            DependencyObject senderIcon = (DependencyObject)e.OriginalSource;
            while (!(senderIcon is DataGridRow) && (senderIcon != null)) senderIcon = VisualTreeHelper.GetParent(senderIcon);

            if (senderIcon is DataGridRow)
            {
            }
        }

        private void mnuReQueueSelected_Click(object sender, RoutedEventArgs e)
        {
            // These action strings are what the Event_SetAEData handler receives, so they must
            // match what the host expects.
            Apply("REQUEUE", false);
        }

        private void mnuReQueueAll_Click(object sender, RoutedEventArgs e)
        {
            Apply("REQUEUE", true);
        }

        private void mnuCancelSelected_Click(object sender, RoutedEventArgs e)
        {
            Apply("CANCEL", false);
        }

        private void mnuCancelAll_Click(object sender, RoutedEventArgs e)
        {
            Apply("CANCEL", true);
        }

        private void mnuResetPrioritySelected_Click(object sender, RoutedEventArgs e)
        {
            Apply("RESETPRIORITY", false);
        }

        private void mnuResetPriorityAll_Click(object sender, RoutedEventArgs e)
        {
            Apply("RESETPRIORITY", true);
        }

        private void mnuChangeServerGroupSelected_Click(object sender, RoutedEventArgs e)
        {
            Apply("CHANGESERVERGROUP", false);
        }

        private void mnuChangeServerGroupAll_Click(object sender, RoutedEventArgs e)
        {
            Apply("CHANGESERVERGROUP", true);
        }


    }
}
