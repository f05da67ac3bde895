using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Windows.Controls;

namespace DiagramDesigner.Resources
{
    /// <summary>
    /// Asks the host for automation event data: a summary or a list, as the filter's Action says. The host fills data,
    /// or leaves it null when it has nothing.
    /// </summary>
    public delegate void Event_GetData_Delegate(AutomationEventFilterShell filter, ref DataSet data);

    /// <summary>
    /// Asks the host to apply a menu action of the automation events window to the events of the rows: "REQUEUE",
    /// "CANCEL", "RESETPRIORITY" or "CHANGESERVERGROUP". The host writes what it changed back into the rows.
    /// </summary>
    public delegate void Event_SetData_Delegate(string action, IList<DataRow> events);

    /// <summary>
    /// The criteria for automation events that the graphs pass to the host. EndTime_From is the newer bound and
    /// EndTime_To the older one.
    /// </summary>
    public class AutomationEventFilterShell : ICloneable
    {
        /// <summary>What to fetch: "SELECT" (the events), "AP_SUMMARY" or "SRVG_SUMMARY".</summary>
        public string Action { get; set; }
        public int Status { get; set; }
        public int RouteStepID { get; set; }
        public DateTime EndTime_From { get; set; }
        public DateTime EndTime_To { get; set; }

        public object Clone()
        {
            return MemberwiseClone();
        }
    }

    /// <summary>
    /// One slice of a graph: its label, count and share, the tooltip lines, and the Tag of the graph it came from.
    /// </summary>
    public class SPGraphDataClass
    {
        public string DataPointText { get; set; }
        public long DataPointCount { get; set; }
        public double DataPointPercent { get; set; }
        public string TooltipLabel1 { get; set; }
        public string TooltipData1 { get; set; }
        public string TooltipLabel2 { get; set; }
        public string TooltipData2 { get; set; }
        public object Tag { get; set; }
    }

    /// <summary>
    /// The load of one server as a pie of its work; Data is what the graph shows.
    /// </summary>
    public class ServerGraph : UserControl
    {
        readonly SPGraph mGraph = new SPGraph();

        public ServerGraph(string title)
        {
            Title = title;
            Data = new ObservableCollection<SPGraphDataClass>();
            mGraph.DataContext = Data;
            mGraph.piePlotter.PlottedProperty = "DataPointPercent";
            Content = mGraph;
        }

        public string Title { get; private set; }
        public ObservableCollection<SPGraphDataClass> Data { get; private set; }
    }
}
