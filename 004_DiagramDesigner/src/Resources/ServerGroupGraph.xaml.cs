/*
 * A user control that shows three pie graphs of automation steps for one server group: processed,
 * active and queued. Each graph is bound to its own observable collection. Refresh raises
 * Event_GetAEData with the shared filter set to a summary action and a time window taken from the
 * combo box, and copies the three returned tables into the three collections in that order.
 * Clicking a slice's button clones the filter and narrows the clone to that slice and to the
 * selected tab, then fetches the details through the same handler. The details open in an
 * AutomationEvents dialog that uses the same get and set handlers. Nothing loads until a handler
 * is attached and Refresh runs, whether it is called directly or triggered by a tab change or the
 * refresh button.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using FBDiagramDesigner;
using System.Data;
using System.Collections.ObjectModel;
using DiagramDesigner.Resources.Language;

namespace DiagramDesigner.Resources
{
    /// <summary>
    /// Interaction logic for ServerGroupGraph.xaml
    /// </summary>
    public partial class ServerGroupGraph : System.Windows.Controls.UserControl
    {
        public delegate void Event_ServerLoadGraph_Delegate(ServerGraph thisSLG);

        /// <summary>
        /// These collections are the graphs' DataContext; Refresh clears and refills them in place,
        /// so assigning a new collection to a field after construction would leave its graph
        /// showing the old one.
        /// </summary>
        public ObservableCollection<SPGraphDataClass> SPGraphDataProcessed;
        public ObservableCollection<SPGraphDataClass> SPGraphDataActive;
        public ObservableCollection<SPGraphDataClass> SPGraphDataQueued;

        /// <summary>
        /// Refresh rewrites this shared filter on every call; the slice handler works on a clone so
        /// its per-slice settings never reach later refreshes.
        /// </summary>
        public AutomationEventFilterShell AutomationEventFilter { get; set; }
        public SPGraph StepsGraphProcessed { get { return spGraphProcessed; } }
        public SPGraph StepsGraphActive { get { return spGraphActive; } }
        public SPGraph StepsGraphQueued { get { return spGraphQueued; } }

        /// <summary>
        /// This is the only data source: with no subscriber, both Refresh and slice clicks do
        /// nothing. Results come back through the ref DataSet, and if it stays null, nothing is
        /// updated.
        /// </summary>
        public event Event_GetData_Delegate Event_GetAEData;
        public event Event_SetData_Delegate Event_SetAEData;

        /// <summary>
        /// Each of the three plotters is switched to the pie view with its cylinder hidden; only
        /// the processed plotter's pie is asked to update its layout.
        /// </summary>
        public void SetVisiblePie()
        {
            this.spGraphProcessed.piePlotter.Pie.Visibility = Visibility.Visible;
            this.spGraphProcessed.piePlotter.Cylinder.Visibility = Visibility.Hidden;
            this.spGraphActive.piePlotter.Pie.Visibility = Visibility.Visible;
            this.spGraphActive.piePlotter.Cylinder.Visibility = Visibility.Hidden;
            this.spGraphQueued.piePlotter.Pie.Visibility = Visibility.Visible;
            this.spGraphQueued.piePlotter.Cylinder.Visibility = Visibility.Hidden;

            this.spGraphProcessed.piePlotter.Pie.UpdateLayout();
        }

        /// <summary>
        /// InitializeComponent must run first because the graphs, the tabs and the title box come
        /// from the XAML. Measuring with unbounded space and arranging at the desired size lays the
        /// control out before any parent hosts it.
        /// </summary>
        public ServerGroupGraph(String Title)
        {
            InitializeComponent();

            this.Measure(new Size(double.PositiveInfinity, double.PositiveInfinity));
            this.Arrange(new Rect(0.0, 0.0, this.DesiredSize.Width, this.DesiredSize.Height));

            this.SPGraphDataProcessed = new ObservableCollection<SPGraphDataClass>();
            this.SPGraphDataActive = new ObservableCollection<SPGraphDataClass>();
            this.SPGraphDataQueued = new ObservableCollection<SPGraphDataClass>();
                        
            this.AutomationEventFilter = new AutomationEventFilterShell();

            this.spGraphProcessed.DataContext = this.SPGraphDataProcessed;
            // The plotter sizes slices by this property of each item, which Refresh parses from
            // the DataPointPercent column.
            this.spGraphProcessed.piePlotter.PlottedProperty = "DataPointPercent";
            // All three plotters share one handler, which tells the graphs apart by the selected
            // tab rather than by the sender.
            this.spGraphProcessed.piePlotter.ViewAutomationEventsButtonClicked += new ScottLogic.Controls.PieChart.PieChartLayout.ViewAutomationEventsButtonClick(ViewAutomationEventsButtonClicked); 

            this.spGraphActive.DataContext = this.SPGraphDataActive;
            this.spGraphActive.piePlotter.PlottedProperty = "DataPointPercent";
            this.spGraphActive.piePlotter.ViewAutomationEventsButtonClicked += new ScottLogic.Controls.PieChart.PieChartLayout.ViewAutomationEventsButtonClick(ViewAutomationEventsButtonClicked);

            this.spGraphQueued.DataContext = this.SPGraphDataQueued;
            this.spGraphQueued.piePlotter.PlottedProperty = "DataPointPercent";
            this.spGraphQueued.piePlotter.ViewAutomationEventsButtonClicked += new ScottLogic.Controls.PieChart.PieChartLayout.ViewAutomationEventsButtonClick(ViewAutomationEventsButtonClicked);

            this.titleBox.Text = Title;
        }

        /// <summary>
        /// The handler acts only when the sender is a Button whose Tag is a graph item; any other
        /// click is ignored.
        /// </summary>
        private void ViewAutomationEventsButtonClicked(object sender, RoutedEventArgs e)
        {
            if (((sender is System.Windows.Controls.Button)) && ((sender as System.Windows.Controls.Button).Tag is SPGraphDataClass))
            {
                SPGraphDataClass thisSPGDC = ((sender as System.Windows.Controls.Button).Tag as SPGraphDataClass);
                if (Event_GetAEData != null)
                {
                    System.Data.DataSet thisDataSet = null;
                    AutomationEventFilterShell thisAEF = null;
                    try
                    {
                        // The clone keeps the last Refresh's time window and status, which the
                        // processed tab passes on unchanged with only the action switched to
                        // SELECT.
                        thisAEF = (AutomationEventFilterShell)this.AutomationEventFilter.Clone();

                        // TooltipData2 must hold integer text naming the route step; non-numeric
                        // text throws, the catch below swallows it, the DataSet stays null and no
                        // dialog opens.
                        thisAEF.RouteStepID = Int32.Parse(thisSPGDC.TooltipData2);
                        thisAEF.Action = "SELECT";
                        // The queued tab asks for status 1 and the active tab for status 2, both
                        // with the same fixed date in both end-time bounds.
                        if (this.tabQueued.IsSelected)
                        {
                            thisAEF.EndTime_From = DateTime.Parse("1990-1-1 00:00:00");
                            thisAEF.EndTime_To = DateTime.Parse("1990-1-1 00:00:00");
                            thisAEF.Status = 1;
                        }
                        else if(this.tabActive.IsSelected)
                        {
                            thisAEF.EndTime_From = DateTime.Parse("1990-1-1 00:00:00");
                            thisAEF.EndTime_To = DateTime.Parse("1990-1-1 00:00:00");
                            thisAEF.Status = 2;
                        }

                        this.Event_GetAEData(thisAEF, ref thisDataSet);
                    }
                    catch (Exception)
                    {

                    }

                    // Any failure above is swallowed, so this null check alone decides whether the
                    // dialog appears.
                    if (thisDataSet != null)
                    {
                        AutomationEvents thisBox = new AutomationEvents();

                        // Only the first table of the returned set is shown.
                        thisBox.dataGrid1.ItemsSource = thisDataSet.Tables[0].DefaultView;
                        thisBox.MenuVisibility_ReQueue(Visibility.Collapsed);
                        thisBox.MenuVisibility_Cancel(Visibility.Visible);
                        thisBox.MenuVisibility_ResetPriority(Visibility.Visible);
                        thisBox.MenuVisibility_ChangeServerGroup(Visibility.Visible);

                        // The dialog gets the per-slice clone and the same data handler, so its
                        // own reloads run against the slice's filter.
                        thisBox.AutomationEventFilter = thisAEF;
                        thisBox.Event_GetAEData += this.Event_GetAEData;
                        thisBox.Event_SetAEData += this.Event_SetAEData;
                        // ShowDialog blocks this handler until the dialog closes.
                        thisBox.ShowDialog();
                    }
                }
            }
        }

        private void TabControl_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // SelectionChanged is a bubbling routed event, so changes from nested selectors such
            // as a combo box also arrive here; only the tab control's own changes trigger a
            // reload.
            if (e.Source is TabControl)
            {
                // The time range combo is shown only for the processed tab; the refresh button is
                // made visible in both branches.
                if(this.tabProcessed.IsSelected)
                {
                    this.timeRangeCombo.Visibility = System.Windows.Visibility.Visible;
                    this.btnReresh.Visibility = System.Windows.Visibility.Visible;
                }
                else
                {
                    this.timeRangeCombo.Visibility = System.Windows.Visibility.Hidden;
                    this.btnReresh.Visibility = System.Windows.Visibility.Visible;
                }

                Refresh();
            }
        }

        private void btnRefresh_Click(object sender, RoutedEventArgs e)
        {
            // Each plotter is reset to the pie view before reloading, the same way SetVisiblePie
            // does.
            this.spGraphProcessed.piePlotter.Pie.Visibility = Visibility.Visible;
            this.spGraphProcessed.piePlotter.Cylinder.Visibility = Visibility.Hidden;
            this.spGraphActive.piePlotter.Pie.Visibility = Visibility.Visible;
            this.spGraphActive.piePlotter.Cylinder.Visibility = Visibility.Hidden;
            this.spGraphQueued.piePlotter.Pie.Visibility = Visibility.Visible;
            this.spGraphQueued.piePlotter.Cylinder.Visibility = Visibility.Hidden;

            Refresh();
        }

        public void Refresh()
        {
            if (Event_GetAEData != null)
            {
                this.AutomationEventFilter.Action = "SRVG_SUMMARY";
                // EndTime_From gets the current time and EndTime_To an earlier one, so From is the
                // later bound. For example, "Last 7 Days" sets To to 168 hours before now, and any
                // unmatched text, including empty, falls back to one hour.
                this.AutomationEventFilter.EndTime_From = DateTime.Now;

                if (this.timeRangeCombo.Text == "Last 24 Hours")
                    this.AutomationEventFilter.EndTime_To = DateTime.Now.AddHours(-24);
                else if (this.timeRangeCombo.Text == "Last 7 Days")
                    this.AutomationEventFilter.EndTime_To = DateTime.Now.AddHours(-168);
                else if (this.timeRangeCombo.Text == "Last 30 Days")
                    this.AutomationEventFilter.EndTime_To = DateTime.Now.AddHours(-720);
                else
                    this.AutomationEventFilter.EndTime_To = DateTime.Now.AddHours(-1);
                this.AutomationEventFilter.Status = -1;

                System.Data.DataSet thisDataSet = null;
                try
                {
                    // An exception from the handler is swallowed, which leaves all three
                    // collections as they were.
                    this.Event_GetAEData(this.AutomationEventFilter, ref thisDataSet);
                }
                catch (Exception)
                {
                }

                if (thisDataSet != null)
                {
                    // Exactly three tables are required, taken in the order processed, active,
                    // queued; any other count leaves the graphs unchanged.
                    if (thisDataSet.Tables.Count == 3)
                    {
                        DataTable thisTable = thisDataSet.Tables[0];

                        // Clearing and adding in place raises collection-change notifications, so
                        // the bound graph redraws without rebinding.
                        this.SPGraphDataProcessed.Clear();
                        foreach (DataRow thisDataRow in thisTable.Rows)
                        {
                            SPGraphDataClass NewData = new SPGraphDataClass();

                            NewData.DataPointText = thisDataRow["DataPointText"].ToString();
                            // The column must hold a boxed Int64. Any other type, including
                            // DBNull, throws here uncaught, after the collection has already been
                            // cleared and partly refilled.
                            NewData.DataPointCount = (long)thisDataRow["DataPointCount"];
                            // The percentage is parsed from its text form using the current
                            // culture.
                            NewData.DataPointPercent = Double.Parse(thisDataRow["DataPointPercent"].ToString());
                            NewData.TooltipLabel1 = thisDataRow["TooltipLabel1"].ToString();
                            NewData.TooltipData1 = thisDataRow["TooltipData1"].ToString();
                            NewData.TooltipLabel2 = thisDataRow["TooltipLabel2"].ToString();
                            // TooltipData2 is what the slice handler later parses as the route
                            // step ID.
                            NewData.TooltipData2 = thisDataRow["TooltipData2"].ToString();
                            // Each item carries the control's own Tag.
                            NewData.Tag = this.Tag;

                            this.SPGraphDataProcessed.Add(NewData);
                        }

                        // The second table feeds the active graph with the same column mapping.
                        thisTable = thisDataSet.Tables[1];

                        this.SPGraphDataActive.Clear();
                        foreach (DataRow thisDataRow in thisTable.Rows)
                        {
                            SPGraphDataClass NewData = new SPGraphDataClass();

                            NewData.DataPointText = thisDataRow["DataPointText"].ToString();
                            NewData.DataPointCount = (long)thisDataRow["DataPointCount"];
                            NewData.DataPointPercent = Double.Parse(thisDataRow["DataPointPercent"].ToString());
                            NewData.TooltipLabel1 = thisDataRow["TooltipLabel1"].ToString();
                            NewData.TooltipData1 = thisDataRow["TooltipData1"].ToString();
                            NewData.TooltipLabel2 = thisDataRow["TooltipLabel2"].ToString();
                            NewData.TooltipData2 = thisDataRow["TooltipData2"].ToString();
                            NewData.Tag = this.Tag;

                            this.SPGraphDataActive.Add(NewData);
                        }

                        // The third table feeds the queued graph with the same column mapping.
                        thisTable = thisDataSet.Tables[2];

                        this.SPGraphDataQueued.Clear();
                        foreach (DataRow thisDataRow in thisTable.Rows)
                        {
                            SPGraphDataClass NewData = new SPGraphDataClass();

                            NewData.DataPointText = thisDataRow["DataPointText"].ToString();
                            NewData.DataPointCount = (long)thisDataRow["DataPointCount"];
                            NewData.DataPointPercent = Double.Parse(thisDataRow["DataPointPercent"].ToString());
                            NewData.TooltipLabel1 = thisDataRow["TooltipLabel1"].ToString();
                            NewData.TooltipData1 = thisDataRow["TooltipData1"].ToString();
                            NewData.TooltipLabel2 = thisDataRow["TooltipLabel2"].ToString();
                            NewData.TooltipData2 = thisDataRow["TooltipData2"].ToString();
                            NewData.Tag = this.Tag;

                            this.SPGraphDataQueued.Add(NewData);
                        }
                    }
                }
            }
        }
    }
}
