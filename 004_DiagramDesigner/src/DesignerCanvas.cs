using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Markup;
using System.Windows.Media;

namespace DiagramDesigner
{
    /// <summary>
    /// The drawing surface of a process: designer items (stencils) joined by connections. It saves to and loads from
    /// the diagram XML, and hands the requests the host answers (add, delete, properties, schedule, debug) on as events.
    /// </summary>
    public class DesignerCanvas : Canvas
    {
        /// <summary>
        /// The connection settings saved with a diagram, besides its ends.
        /// </summary>
        static readonly string[] SavedConnectionProperties =
        {
            "LabelText", "LabelVisible", "LabelPosition", "YesNoComboSelector", "YesNoComboVisible", "YesNoComboPosition",
            "YesComboText", "NoComboText", "TaskIconNumber", "TaskIcon", "Order", "StrokeDashStyle", "ConnectionType",
            "UserPickListFilter", "UserNamePickListFilter", "GroupNamePickListFilter", "Prompt", "PromptForNotes",
            "ConnectionHasBeenSaved", "PreviousID"
        };

        public static readonly DependencyProperty DesignerModeProperty =
            DependencyProperty.Register("DesignerMode", typeof(DesignerMode), typeof(DesignerCanvas), new FrameworkPropertyMetadata(DesignerMode.Design));

        public static readonly DependencyProperty DebugModeProperty =
            DependencyProperty.Register("DebugMode", typeof(bool), typeof(DesignerCanvas), new FrameworkPropertyMetadata(false));

        readonly SelectionService mSelectionService;
        readonly UndoRedoController mUndoRedoController = new UndoRedoController();
        bool mIsDirty;

        public DesignerCanvas()
        {
            mSelectionService = new SelectionService(this);
            AllowDrop = true;
            Focusable = true;
            Background = Brushes.Transparent;
            CommandBindings.Add(new CommandBinding(ApplicationCommands.Undo, (s, e) => mUndoRedoController.Undo(), (s, e) => e.CanExecute = CanEdit && mUndoRedoController.CanUndo));
            CommandBindings.Add(new CommandBinding(ApplicationCommands.Redo, (s, e) => mUndoRedoController.Redo(), (s, e) => e.CanExecute = CanEdit && mUndoRedoController.CanRedo));
            CommandBindings.Add(new CommandBinding(ApplicationCommands.SelectAll, (s, e) => mSelectionService.SelectAll()));
            CommandBindings.Add(new CommandBinding(ApplicationCommands.Delete, (s, e) => DeleteSelection(), (s, e) => e.CanExecute = CanEdit && mSelectionService.CurrentSelection.Count > 0));
        }

        #region Events the host answers
        /// <summary>Raised whenever IsDirty is set to true, or changes.</summary>
        public event EventHandler<EventArgs> DiagramChanged;
        /// <summary>Raised after a stencil is dropped on the canvas; sender is the new item. Cancel takes it off again.</summary>
        public event EventHandler<DesignerItemEventArgs> DesignerItemAddRequest;
        /// <summary>Raised before an item is deleted; sender is the item. Cancel keeps it.</summary>
        public event EventHandler<CancelEventArgs> DesignerItemDeleteRequest;
        /// <summary>Raised for each item whose properties are asked for; sender is the item.</summary>
        public event EventHandler DesignerItemPropertiesRequest;
        /// <summary>Raised before a new connection is added; sender is the connection. Cancel drops it.</summary>
        public event EventHandler<CancelEventArgs> ConnectionAddBeforeRequest;
        /// <summary>Raised when a connection's properties are asked for; sender is the connection.</summary>
        public event EventHandler ConnectionPropertiesRequest;
        /// <summary>Raised by InvokeScheduleScreen so the host opens the schedule of the process.</summary>
        public event EventHandler ScheduleScreenRequest;
        /// <summary>Raised by Fire_Debug_Event so the host starts a debug run of the diagram.</summary>
        public event EventHandler DebugRequest;
        #endregion

        public SelectionService SelectionService
        {
            get { return mSelectionService; }
        }

        public UndoRedoController UndoRedoController
        {
            get { return mUndoRedoController; }
        }

        public DesignerMode DesignerMode
        {
            get { return (DesignerMode)GetValue(DesignerModeProperty); }
            set { SetValue(DesignerModeProperty, value); }
        }

        /// <summary>
        /// Set on the debugger's canvas: the diagram is shown for a run and cannot be edited.
        /// </summary>
        public bool DebugMode
        {
            get { return (bool)GetValue(DebugModeProperty); }
            set { SetValue(DebugModeProperty, value); }
        }

        bool CanEdit
        {
            get { return !DebugMode && DesignerMode != DesignerMode.Instance; }
        }

        public bool IsDirty
        {
            get { return mIsDirty; }
            set
            {
                bool changed = mIsDirty != value;
                mIsDirty = value;
                if (changed || value)
                {
                    EventHandler<EventArgs> handler = DiagramChanged;
                    if (handler != null)
                        handler(this, EventArgs.Empty);
                }
            }
        }

        /// <summary>
        /// Set by the host to have the schedule screen open the next time the window is activated.
        /// </summary>
        public bool OpenScheduler { get; set; }

        public void InvokeScheduleScreen()
        {
            EventHandler handler = ScheduleScreenRequest;
            if (handler != null)
                handler(this, EventArgs.Empty);
        }

        public void Fire_Debug_Event()
        {
            EventHandler handler = DebugRequest;
            if (handler != null)
                handler(this, EventArgs.Empty);
        }

        /// <summary>
        /// The connections leaving the item, or with asSink the connections arriving at it.
        /// </summary>
        public List<Connection> GetConnections(DesignerItem item, bool asSink)
        {
            return Children.OfType<Connection>()
                .Where(c => (asSink ? c.Sink : c.Source) != null && (asSink ? c.Sink : c.Source).ParentDesignerItem == item)
                .ToList();
        }

        /// <summary>
        /// Asks the host whether a new connection may be added; true means it was cancelled.
        /// </summary>
        public bool RaiseConnectionAddEvent(Connection connection)
        {
            CancelEventArgs e = new CancelEventArgs();
            EventHandler<CancelEventArgs> handler = ConnectionAddBeforeRequest;
            if (handler != null)
                handler(connection, e);
            return e.Cancel;
        }

        public void PropertiesDesignerItems(List<DesignerItem> items)
        {
            EventHandler handler = DesignerItemPropertiesRequest;
            if (handler == null)
                return;
            foreach (DesignerItem item in items)
                handler(item, EventArgs.Empty);
        }

        /// <summary>
        /// Scrolls the canvas's ScrollViewer a line when a drag comes within 20 pixels of its edge.
        /// </summary>
        public void doscroll(MouseEventArgs e)
        {
            ScrollViewer viewer = FindScrollViewer();
            if (viewer == null)
                return;
            Point p = e.GetPosition(viewer);
            const double edge = 20;
            if (p.X < edge) viewer.LineLeft();
            else if (p.X > viewer.ViewportWidth - edge) viewer.LineRight();
            if (p.Y < edge) viewer.LineUp();
            else if (p.Y > viewer.ViewportHeight - edge) viewer.LineDown();
        }

        ScrollViewer FindScrollViewer()
        {
            DependencyObject o = this;
            while (o != null && !(o is ScrollViewer))
                o = VisualTreeHelper.GetParent(o);
            return o as ScrollViewer;
        }

        #region Editing
        protected override void OnMouseDown(MouseButtonEventArgs e)
        {
            base.OnMouseDown(e);
            if (e.Source == this)
            {
                mSelectionService.ClearSelection();
                Focus();
                e.Handled = true;
            }
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.Key != Key.F4)
                return;
            // F4 (also raised by a double click on a connection) asks for the properties of what is selected.
            Connection connection = e.Source as Connection ?? mSelectionService.CurrentSelection.OfType<Connection>().FirstOrDefault();
            if (connection != null)
            {
                EventHandler handler = ConnectionPropertiesRequest;
                if (handler != null)
                    handler(connection, EventArgs.Empty);
            }
            else
            {
                PropertiesDesignerItems(mSelectionService.CurrentSelection.OfType<DesignerItem>().ToList());
            }
            e.Handled = true;
        }

        protected override void OnDrop(DragEventArgs e)
        {
            base.OnDrop(e);
            DragObject dragObject = e.Data.GetData(typeof(DragObject)) as DragObject;
            if (dragObject == null || !CanEdit)
                return;

            FrameworkElement content = (FrameworkElement)Activator.CreateInstance(dragObject.StencilType);
            ProcessStep step = content as ProcessStep;
            if (step != null && !string.IsNullOrEmpty(dragObject.TitleText))
                step.TitleText = dragObject.TitleText;

            DesignerItem item = new DesignerItem { Content = content };
            Size size = dragObject.DesiredSize ?? new Size(140, 70);
            item.Width = size.Width;
            item.Height = size.Height;
            Point position = e.GetPosition(this);
            SetLeft(item, Math.Max(0, position.X - size.Width / 2));
            SetTop(item, Math.Max(0, position.Y - size.Height / 2));
            SetZIndex(item, Children.Count);
            Children.Add(item);

            // The host sees the item on the canvas, so its handlers can reach the diagram through Parent.
            DesignerItemEventArgs args = new DesignerItemEventArgs(DesignerItemOperation.Add);
            EventHandler<DesignerItemEventArgs> handler = DesignerItemAddRequest;
            if (handler != null)
                handler(item, args);
            if (args.Cancel)
            {
                Children.Remove(item);
                return;
            }
            mSelectionService.SelectItem(item);
            Focus();
            mUndoRedoController.InsertInUnDoRedoForInsert(item, this);
            IsDirty = true;
            e.Handled = true;
        }

        /// <summary>
        /// Deletes the selected connections and the selected items the host lets go, with the connections of those
        /// items; the deletion is one undo step.
        /// </summary>
        public void DeleteSelection()
        {
            if (!CanEdit)
                return;
            List<UIElement> removed = new List<UIElement>();
            foreach (DesignerItem item in mSelectionService.CurrentSelection.OfType<DesignerItem>().ToList())
            {
                CancelEventArgs e = new CancelEventArgs();
                EventHandler<CancelEventArgs> handler = DesignerItemDeleteRequest;
                if (handler != null)
                    handler(item, e);
                if (e.Cancel)
                    continue;
                removed.AddRange(GetConnections(item, false).Concat(GetConnections(item, true)).Where(c => !removed.Contains(c)));
                removed.Add(item);
            }
            removed.AddRange(mSelectionService.CurrentSelection.OfType<Connection>().Where(c => !removed.Contains(c)));
            if (removed.Count == 0)
                return;

            mSelectionService.ClearSelection();
            foreach (UIElement element in removed.OrderBy(x => x is Connection ? 0 : 1))
            {
                Connection c = element as Connection;
                if (c != null)
                {
                    c.Source.Connections.Remove(c);
                    c.Sink.Connections.Remove(c);
                }
                Children.Remove(element);
            }
            mUndoRedoController.InsertInUnDoRedoForDelete(removed, this);
            IsDirty = true;
        }

        /// <summary>
        /// Grows to the extent of its children so a surrounding ScrollViewer can reach all of them.
        /// </summary>
        protected override Size MeasureOverride(Size constraint)
        {
            Size size = new Size();
            foreach (UIElement element in InternalChildren)
            {
                element.Measure(new Size(double.PositiveInfinity, double.PositiveInfinity));
                double left = GetLeft(element), top = GetTop(element);
                left = double.IsNaN(left) ? 0 : left;
                top = double.IsNaN(top) ? 0 : top;
                size.Width = Math.Max(size.Width, left + element.DesiredSize.Width);
                size.Height = Math.Max(size.Height, top + element.DesiredSize.Height);
            }
            size.Width += 10;
            size.Height += 10;
            return size;
        }
        #endregion

        #region Diagram XML
        public string GetDiagramXml()
        {
            IEnumerable<DiagramItemData> items = Children.OfType<DesignerItem>().Select(i => new DiagramItemData
            {
                ID = i.ID,
                IDCode = i.IDCode,
                Left = GetLeft(i),
                Top = GetTop(i),
                Width = i.Width,
                Height = i.Height,
                ZIndex = GetZIndex(i),
                Content = XamlWriter.Save(i.Content)
            });
            IEnumerable<DiagramConnectionData> connections = Children.OfType<Connection>()
                .Where(c => c.Source != null && c.Sink != null)
                .Select(c => SaveConnection(c));
            return DiagramXml.Write(items.ToList(), connections.ToList());
        }

        static DiagramConnectionData SaveConnection(Connection c)
        {
            DiagramConnectionData data = new DiagramConnectionData
            {
                ID = c.ID,
                SourceID = c.Source.ParentDesignerItem.ID,
                SourceConnector = c.Source.Name,
                SinkID = c.Sink.ParentDesignerItem.ID,
                SinkConnector = c.Sink.Name,
                ZIndex = GetZIndex(c)
            };
            foreach (string name in SavedConnectionProperties)
            {
                PropertyInfo p = typeof(Connection).GetProperty(name);
                object value = p.GetValue(c, null);
                if (value != null)
                    data.Properties[name] = TypeDescriptor.GetConverter(p.PropertyType).ConvertToInvariantString(value);
            }
            foreach (ChecklistTemp t in c.Checklist)
                data.Checklist.Add(t);
            return data;
        }

        /// <summary>
        /// Replaces the diagram with the one in xml; an empty text leaves an empty canvas. The loaded diagram is clean.
        /// </summary>
        public void LoadDiagram(string xml)
        {
            mSelectionService.ClearSelection();
            mUndoRedoController.ClearStacks();
            Children.Clear();
            if (!string.IsNullOrWhiteSpace(xml))
            {
                List<DiagramItemData> items;
                List<DiagramConnectionData> connections;
                DiagramXml.Read(xml, out items, out connections);

                Dictionary<Guid, DesignerItem> byID = new Dictionary<Guid, DesignerItem>();
                foreach (DiagramItemData data in items)
                {
                    DesignerItem item = new DesignerItem(data.ID) { IDCode = data.IDCode };
                    if (!string.IsNullOrEmpty(data.Content))
                        item.Content = XamlReader.Parse(data.Content);
                    if (data.Width > 0) item.Width = data.Width;
                    if (data.Height > 0) item.Height = data.Height;
                    SetLeft(item, data.Left);
                    SetTop(item, data.Top);
                    SetZIndex(item, data.ZIndex);
                    Children.Add(item);
                    byID[data.ID] = item;
                }

                foreach (DiagramConnectionData data in connections)
                {
                    Connector source = byID[data.SourceID].GetConnector(data.SourceConnector);
                    Connector sink = byID[data.SinkID].GetConnector(data.SinkConnector);
                    if (source == null || sink == null)
                        continue;
                    Connection connection = LoadConnection(data, source, sink);
                    SetZIndex(connection, data.ZIndex);
                    Children.Add(connection);
                }
            }
            IsDirty = false;
            if (DebugMode)
                Fire_Debug_Event();
        }

        static Connection LoadConnection(DiagramConnectionData data, Connector source, Connector sink)
        {
            Func<string, string> get = n => data.Properties.ContainsKey(n) ? data.Properties[n] : null;
            Func<string, Point> point = n => get(n) == null ? new Point() : Point.Parse(get(n));
            Func<string, int, int> number = (n, d) => get(n) == null ? d : int.Parse(get(n), CultureInfo.InvariantCulture);
            Func<string, Visibility> visibility = n => get(n) == null ? Visibility.Hidden : VisibilityConverter.FromString(get(n));

            Connection connection = new Connection(data.ID, source, sink, get("LabelText") ?? string.Empty,
                point("LabelPosition"), visibility("LabelVisible"), number("YesNoComboSelector", 0), point("YesNoComboPosition"),
                visibility("YesNoComboVisible"), number("TaskIconNumber", 51), number("Order", 0),
                get("StrokeDashStyle") == null ? StrokeDashStyleEnum.Solid : (StrokeDashStyleEnum)Enum.Parse(typeof(StrokeDashStyleEnum), get("StrokeDashStyle")));

            // The rest have no constructor argument and are set by name.
            foreach (string name in SavedConnectionProperties.Except(new[] { "LabelText", "LabelPosition", "LabelVisible",
                "YesNoComboSelector", "YesNoComboPosition", "YesNoComboVisible", "TaskIconNumber", "Order", "StrokeDashStyle" }))
            {
                string text = get(name);
                if (text == null)
                    continue;
                PropertyInfo p = typeof(Connection).GetProperty(name);
                p.SetValue(connection, TypeDescriptor.GetConverter(p.PropertyType).ConvertFromInvariantString(text), null);
            }
            foreach (ChecklistTemp t in data.Checklist)
                connection.Checklist.Add(t);
            return connection;
        }
        #endregion
    }
}
