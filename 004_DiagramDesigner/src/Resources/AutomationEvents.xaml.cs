using System;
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
        /// Handlers get a filter and a DataSet passed by ref, so the host can fill or replace the
        /// DataSet the window reads.
        /// </summary>
        public event Event_GetData_Delegate Event_GetAEData;
        void DefeatWarning()
        {
            DataSet ds = new DataSet();
            Event_GetAEData(new Resources.AutomationEventFilterShell(), ref ds);
            

        }
      
        

        public AutomationEvents()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Each MenuVisibility method shows or hides one top-level toolbar menu. Collapsed frees
        /// its space in the toolbar and Hidden keeps it.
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
            // OriginalSource can be an element inside the button's template, so walk up the visual
            // tree to the owning row. The loop ends at null outside a row.
            DependencyObject senderIcon = (DependencyObject)e.OriginalSource;
            while (!(senderIcon is DataGridRow) && (senderIcon != null)) senderIcon = VisualTreeHelper.GetParent(senderIcon);

            // A click outside any row leaves everything unchanged.
            if (senderIcon is DataGridRow)
            {

                // The glyph tracks the state: "+" means collapsed and "-" means expanded. This
                // matches the grid's Collapsed default and the template's initial "+".
                if ((senderIcon as DataGridRow).DetailsVisibility == System.Windows.Visibility.Visible) //Hide Details
                {
                    (senderIcon as DataGridRow).DetailsVisibility = System.Windows.Visibility.Collapsed;
                    // Only a Button sender has its glyph updated.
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

        }

        private void mnuReQueueAll_Click(object sender, RoutedEventArgs e)
        {

        }

        private void mnuCancelSelected_Click(object sender, RoutedEventArgs e)
        {

        }

        private void mnuCancelAll_Click(object sender, RoutedEventArgs e)
        {

        }

        private void mnuResetPrioritySelected_Click(object sender, RoutedEventArgs e)
        {

        }

        private void mnuResetPriorityAll_Click(object sender, RoutedEventArgs e)
        {

        }

        private void mnuChangeServerGroupSelected_Click(object sender, RoutedEventArgs e)
        {

        }

        private void mnuChangeServerGroupAll_Click(object sender, RoutedEventArgs e)
        {

        }


    }
}
