/*
 * A user control that asks its host, through Event_GetAEData, for a summary of automation events
 * over a chosen time range and shows the totals, and that opens an AutomationEvents dialog for one
 * graph slice. Refresh fills the shared AutomationEventFilter with action AP_SUMMARY and a time
 * window, then sums the second returned table. A slice button works on a clone of that filter and
 * hands the clone and both host handlers to the dialog. With no handler attached, neither path
 * does anything, and an exception from the handler is swallowed and treated like no data.
 */
namespace DiagramDesigner.Resources
{
    using System;
    using System.Collections.ObjectModel;
    using System.Windows;
    using System.Windows.Controls;
    using System.Data;
    using System.Windows.Media.TextFormatting;

    /// <summary>
    /// Interaction logic for AutomationProcessGraph.xaml
    /// </summary>
    public partial class AutomationProcessGraph : UserControl
    {
        /// <summary>
        /// The Event fired when more data is requested for the Graph
        /// </summary>
        public event Event_GetData_Delegate Event_GetAEData;
        /// <summary>
        /// Not raised in this control; it is only passed on to the dialog.
        /// </summary>
        public event Event_SetData_Delegate Event_SetAEData;
        /// <summary>
        /// Collection of Graph Information to show
        /// </summary>
        public ObservableCollection<SPGraphDataClass> SPGraphData;
        /// <summary>
        /// Collection of Grid Information to show
        /// </summary>
        public ObservableCollection<string> RecentActivityData;
        /// <summary>
        /// Collection of Error Messages generated when attempt to write row to grid
        /// </summary>
        public ObservableCollection<string> ErrorsDataCollection;
        /// <summary>
        /// Criteria for filtering data
        /// </summary>
        public AutomationEventFilterShell AutomationEventFilter { get; set; }

        public delegate void Event_ServerLoadGraph_Delegate(AutomationProcessGraph thisSLG);
        
        public AutomationProcessGraph(string Title)
            : base()
        {
            // Runs first because titleBox exists only after the XAML is loaded.
            this.InitializeComponent();
            this.SPGraphData = new ObservableCollection<SPGraphDataClass>();
            this.RecentActivityData = new ObservableCollection<string>();
            this.AutomationEventFilter = new AutomationEventFilterShell();
            this.ErrorsDataCollection = new ObservableCollection<string>();
            this.titleBox.Text = Title;
        }

        /// <summary>
        /// ViewAutomationEventsButtonClicked
        /// </summary>
        private void ViewAutomationEventsButtonClicked(object sender, RoutedEventArgs e)
        {
            // Clicks from anything but a Button tagged with an SPGraphDataClass are ignored.
            if ((sender is Button) && ((sender as Button).Tag is SPGraphDataClass))
            {
                SPGraphDataClass SPGDC = (sender as Button).Tag as SPGraphDataClass;
                if (this.Event_GetAEData != null)
                {
                    DataSet getdata = null;
                    AutomationEventFilterShell aefs = null;
                    try
                    {
                        aefs = (AutomationEventFilterShell)this.AutomationEventFilter.Clone();
                        // These settings go on the clone only, so the control's own filter keeps
                        // its summary settings for Refresh.
                        aefs.Status = -2;
                        // A non-numeric TooltipData2 throws inside the try, so getdata stays null
                        // and no window opens.
                        aefs.RouteStepID = int.Parse(SPGDC.TooltipData2);
                        aefs.Action = "SELECT";
                        this.Event_GetAEData(aefs, ref getdata);
                    }
                    catch(Exception)
                    {
                    }

                    // The dialog opens only if the handler set getdata, and it shows just the
                    // first table.
                    if (getdata != null)
                    {
                        AutomationEvents eventsWindow = new AutomationEvents();
                        eventsWindow.dataGrid1.ItemsSource = getdata.Tables[0].DefaultView;
                        // Of the four menus set here, only re-queue is visible for this view.
                        eventsWindow.MenuVisibility_ReQueue(Visibility.Visible);
                        eventsWindow.MenuVisibility_Cancel(Visibility.Collapsed);
                        eventsWindow.MenuVisibility_ResetPriority(Visibility.Collapsed);
                        eventsWindow.MenuVisibility_ChangeServerGroup(Visibility.Collapsed);
                        // The dialog gets the per-slice clone and the same host handler, so its
                        // own queries go to the host directly with the slice's filter.
                        eventsWindow.AutomationEventFilter = aefs;
                        eventsWindow.Event_GetAEData += this.Event_GetAEData;
                        eventsWindow.Event_SetAEData += this.Event_SetAEData;
                        // Modal, so the click handler returns only after the dialog closes.
                        eventsWindow.ShowDialog();
                    }
                }
            }
        }

        private void btnRefresh_Click(object sender, RoutedEventArgs e)
        {
            this.Refresh();
        }

        public void Refresh()
        {
            if (this.Event_GetAEData != null)
            {
                // Overwrites the shared filter on each refresh, so earlier values of these fields
                // do not carry over.
                this.AutomationEventFilter.Action = "AP_SUMMARY";
                this.AutomationEventFilter.EndTime_From = DateTime.Now;
                // Any combo text other than the three listed gives a one-hour window.
                if (this.timeRangeCombo.Text == "Last 24 Hours")
                    this.AutomationEventFilter.EndTime_To = DateTime.Now.AddHours(-24);
                else if (this.timeRangeCombo.Text == "Last 7 Days")
                    this.AutomationEventFilter.EndTime_To = DateTime.Now.AddHours(-(24 * 7));
                else if (this.timeRangeCombo.Text == "Last 30 Days")
                    this.AutomationEventFilter.EndTime_To = DateTime.Now.AddHours(-(24 * 30));
                else
                    this.AutomationEventFilter.EndTime_To = DateTime.Now.AddHours(-1);

                // Set on every refresh, whatever Status held before.
                this.AutomationEventFilter.Status = 0;

                DataSet getdata = null;
                try
                {
                    this.Event_GetAEData(this.AutomationEventFilter, ref getdata);
                }
                catch (Exception)
                {
                }

                if (getdata != null)
                {
                    // Any other table count leaves both labels showing their previous values.
                    if (getdata.Tables.Count == 2)
                    {
                        DataTable dtTimeSeries = getdata.Tables[0];
                        DataTable dtSummaryCounts = getdata.Tables[1];
                        long total = 0;
                        long totalprocessed = 0;
                        foreach(DataRow row in dtSummaryCounts.Rows)
                        {
                            // The casts expect Int64 columns. For example, rows (3, 10) and (5,
                            // null) give TimesRun 8 and ItemsProcessed 10.
                            total = total + (long)row["DataPointCount"];
                            // A null ItemsProcessed row is skipped and keeps the running total.
                            if (!Convert.IsDBNull(row["ItemsProcessed"] ))
                                totalprocessed = totalprocessed + (long)row["ItemsProcessed"];
                        }
                        this.ItemsProcessed.Content = totalprocessed;
                        this.TimesRun.Content = total;
                    }
                }

            }
        }
    }
}
