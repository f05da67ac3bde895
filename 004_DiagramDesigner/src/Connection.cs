/*
 * Implements a selectable diagram line between two connectors: it builds its drawn path from both
 * ends, places arrow anchors, a label and a yes/no box along that path, and shows highlighting and
 * an adorner while selected. Assigning Source or Sink registers the line in each connector's
 * Connections list and listens for the connector's "Position" change, so moving either end
 * rebuilds the path. Setting PathGeometry recomputes the anchors and label positions, and each
 * changed value raises PropertyChanged. The line listens to its own PropertyChanged to mark the
 * parent canvas dirty and to keep a sibling line's yes/no choice opposite to its own.
 */
using DiagramDesigner;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Shapes;

namespace DiagramDesigner
{
    /// <summary>
    /// Lives directly on a DesignerCanvas; the parent is found with VisualTreeHelper.GetParent, so
    /// selection, dirty marking and adorner creation only take effect while that is the visual
    /// parent.
    /// </summary>
    public class Connection : Control, ISelectable, INotifyPropertyChanged
    {

        #region Overrides
        /// <summary>
        /// Applies click selection rules and marks the event handled so the click does not also
        /// bubble up to the canvas.
        /// </summary>
        protected override void OnMouseDown(MouseButtonEventArgs e)
        {
            base.OnMouseDown(e);

            DesignerCanvas canvas = VisualTreeHelper.GetParent(this) as DesignerCanvas;

            if (canvas != null)
            {
                // With Shift or Ctrl held, the click toggles this line in or out of the current
                // selection and leaves the other selected items alone.
                if ((Keyboard.Modifiers & (ModifierKeys.Shift | ModifierKeys.Control)) != 0)
                {
                    if (IsSelected)
                    {
                        canvas.SelectionService.RemoveFromSelection(this);
                    }
                    else
                    {
                        canvas.SelectionService.AddToSelection(this);
                    }
                }
                else if (!IsSelected)
                {
                    canvas.SelectionService.SelectItem(this);
                }

                // Scrolls a 50 by 50 area whose corner is at the click point into view, measured
                // in this control's coordinates.
                Rect rect = new Rect(e.GetPosition(this), new Size(50, 50));
                this.BringIntoView(rect);
            }

            // Set even when no DesignerCanvas parent is found.
            e.Handled = true;
        }

        /// <summary>
        /// Turns a double-click on the drawn path into a synthesized F4 key-down raised from this
        /// control, so any handler listening for F4 on that route reacts as if the key had been
        /// pressed.
        /// </summary>
        protected override void OnMouseDoubleClick(MouseButtonEventArgs e)
        {
            base.OnMouseDoubleClick(e);

            // Only double-clicks that originate on a Path element in the template trigger the key
            // event; clicks on other template parts fall through.
            if (e.Source is Path)
            {
                // Timestamp 0 and the primary keyboard's active source are used because no real
                // key press exists.
                KeyEventArgs eNew = new KeyEventArgs(Keyboard.PrimaryDevice, Keyboard.PrimaryDevice.ActiveSource, 0, Key.F4);
                eNew.RoutedEvent = Keyboard.KeyDownEvent;
                this.RaiseEvent(eNew);
            }
        }
        #endregion

        #region Connection properties
        /// <summary>
        /// Unique ID of connection.
        /// </summary>
        public Guid ID { get; set; }

        public Guid PreviousID { get; set; }

        /// <summary>
        /// Backlink to source connection point.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Connector m_source;
        /// <summary>
        /// Changing the source moves this line from the old connector's Connections list to the new
        /// one's and moves the Position listener with it, keeping both sides consistent.
        /// </summary>
        public Connector Source
        {
            get { return m_source; }
            set
            {
                // Reassigning the same connector does nothing, so it is not added twice to its
                // Connections list.
                if (m_source != value)
                {
                    // The old connector is unhooked before the field changes; otherwise it would
                    // keep notifying this line and keep listing it.
                    if (m_source != null)
                    {
                        m_source.PropertyChanged -= OnConnectorPositionChanged;
                        m_source.Connections.Remove(this);
                    }

                    m_source = value;

                    if (m_source != null)
                    {
                        m_source.Connections.Add(this);
                        m_source.PropertyChanged += OnConnectorPositionChanged;
                    }

                    // Redraws only once both ends are set; in the constructors the Source
                    // assignment alone draws nothing and the Sink assignment that follows builds
                    // the first path.
                    UpdatePathGeometry();
                }
            }
        }

        /// <summary>
        /// Backlink to sink connection point.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Connector m_sink;
        /// <summary>
        /// Mirrors Source for the sink end: swaps the Connections membership and Position listener,
        /// then redraws the path.
        /// </summary>
        public Connector Sink
        {
            get { return m_sink; }
            set
            {
                if (m_sink != value)
                {
                    if (m_sink != null)
                    {
                        m_sink.PropertyChanged -= OnConnectorPositionChanged;
                        m_sink.Connections.Remove(this);
                    }

                    m_sink = value;

                    if (m_sink != null)
                    {
                        m_sink.Connections.Add(this);
                        m_sink.PropertyChanged += OnConnectorPositionChanged;
                    }

                    UpdatePathGeometry();
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PathGeometry m_pathGeometry;
        /// <summary>
        /// Setting a new geometry immediately repositions the arrow anchors, label and yes/no box
        /// before change listeners are notified.
        /// </summary>
        public PathGeometry PathGeometry
        {
            get { return m_pathGeometry; }
            set
            {
                if (m_pathGeometry != value)
                {
                    m_pathGeometry = value;
                    UpdateAnchorPosition();
                    OnPropertyChanged("PathGeometry");
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Brush m_stroke = null;
        /// <summary>
        /// Resolved lazily on first read: pick-list connection types get the
        /// "ConnectionStrokePickList" brush and every other type gets "ConnectionStrokeDefault";
        /// the result is cached, so a later ConnectionType change only shows once SetHighlight or a
        /// setter assigns a new brush.
        /// </summary>
        public Brush Stroke
        {
            get
            {
                // FindResource throws if the key is not found in this control's resource lookup.
                if (m_stroke == null)
                {
                    switch (this.ConnectionType)
                    {
                        case ConnectionType.MoveWithList:
                            m_stroke = (Brush)FindResource("ConnectionStrokePickList");
                            break;
                        case ConnectionType.MoveWithListMulti:
                            m_stroke = (Brush)FindResource("ConnectionStrokePickList");
                            break;
                        default:
                            m_stroke = (Brush)FindResource("ConnectionStrokeDefault");
                            break;
                    }
                }
                return m_stroke;
            }
            set
            {
                if (m_stroke != value)
                {
                    m_stroke = value;
                    OnPropertyChanged("Stroke");
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double m_StrokeThickness;
        /// <summary>
        /// A stored value of 0 counts as unset and reads as 3, so assigning 0 still yields a
        /// thickness of 3.
        /// </summary>
        public double StrokeThickness
        {
            get {
                if (m_StrokeThickness == 0)
                    m_StrokeThickness = 3;
                return m_StrokeThickness;
            }
            set
            {
                if (m_StrokeThickness != value)
                {
                    m_StrokeThickness = value;
                    OnPropertyChanged("StrokeThickness");
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private StrokeDashStyleEnum m_StrokeDashStyle;
        public StrokeDashStyleEnum StrokeDashStyle
        {
            get { return m_StrokeDashStyle; }
            set
            {
                if (m_StrokeDashStyle != value)
                {
                    m_StrokeDashStyle = value;
                    OnPropertyChanged("StrokeDashStyle");
                }
            }
        }

       #endregion


        #region Anchor properties

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Point m_anchorPositionSource;
        public Point AnchorPositionSource
        {
            get { return m_anchorPositionSource; }
            set
            {
                if (m_anchorPositionSource != value)
                {
                    m_anchorPositionSource = value;
                    OnPropertyChanged("AnchorPositionSource");
                }
            }
        }


        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double m_anchorAngleSource = 0;
        /// <summary>
        /// Degrees, derived in UpdateAnchorPosition from the reversed start tangent so the source
        /// symbol faces away from the line.
        /// </summary>
        public double AnchorAngleSource
        {
            get { return m_anchorAngleSource; }
            set
            {
                if (m_anchorAngleSource != value)
                {
                    m_anchorAngleSource = value;
                    OnPropertyChanged("AnchorAngleSource");
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Point m_anchorPositionSink;
        public Point AnchorPositionSink
        {
            get { return m_anchorPositionSink; }
            set
            {
                if (m_anchorPositionSink != value)
                {
                    m_anchorPositionSink = value;
                    OnPropertyChanged("AnchorPositionSink");
                }
            }
        }


        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double m_anchorAngleSink = 0;
        /// <summary>
        /// Degrees, derived from the end tangent so the sink symbol points along the line's
        /// direction at its end.
        /// </summary>
        public double AnchorAngleSink
        {
            get { return m_anchorAngleSink; }
            set
            {
                if (m_anchorAngleSink != value)
                {
                    m_anchorAngleSink = value;
                    OnPropertyChanged("AnchorAngleSink");
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ArrowSymbol m_sourceArrowSymbol = ArrowSymbol.Diamond;
        public ArrowSymbol SourceArrowSymbol
        {
            get { return m_sourceArrowSymbol; }
            set
            {
                if (m_sourceArrowSymbol != value)
                {
                    m_sourceArrowSymbol = value;
                    OnPropertyChanged("SourceArrowSymbol");
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public ArrowSymbol m_sinkArrowSymbol = ArrowSymbol.Arrow;
        public ArrowSymbol SinkArrowSymbol
        {
            get { return m_sinkArrowSymbol; }
            set
            {
                if (m_sinkArrowSymbol != value)
                {
                    m_sinkArrowSymbol = value;
                    OnPropertyChanged("SinkArrowSymbol");
                }
            }
        }


        #endregion

        #region Task properties
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Point m_labelPosition;
        public Point LabelPosition
        {
            get { return m_labelPosition; }
            set
            {
                if (m_labelPosition != value)
                {
                    m_labelPosition = value;
                    OnPropertyChanged("LabelPosition");
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string m_labelText;
        public string LabelText
        {
            get { return m_labelText; }
            set
            {
                if (m_labelText != value)
                {
                    m_labelText = value;
                    OnPropertyChanged("LabelText");
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Visibility m_labelVisible;
        public Visibility LabelVisible
        {
            get { return m_labelVisible; }
            set
            {
                if (m_labelVisible != value)
                {
                    m_labelVisible = value;
                    OnPropertyChanged("LabelVisible");
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Visibility m_yesnoComboVisible;
        public Visibility YesNoComboVisible
        {
            get { return m_yesnoComboVisible; }
            set
            {
                if (m_yesnoComboVisible != value)
                {
                    m_yesnoComboVisible = value;
                    OnPropertyChanged("YesNoComboVisible");
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int m_yesnoComboSelector;
        public int YesNoComboSelector
        {
            get { return m_yesnoComboSelector; }
            set
            {
                if (m_yesnoComboSelector != value)
                {
                    m_yesnoComboSelector = value;
                    OnPropertyChanged("YesNoComboSelector");
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Point m_yesnoComboPosition;
        public Point YesNoComboPosition
        {
            get { return m_yesnoComboPosition; }
            set
            {
                if (m_yesnoComboPosition != value)
                {
                    m_yesnoComboPosition = value;
                    OnPropertyChanged("YesNoComboPosition");
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string m_yesComboText = "Yes";
        public string YesComboText
        {
            get { return m_yesComboText; }
            set
            {
                if (m_yesComboText != value)
                {
                    m_yesComboText = value;
                    OnPropertyChanged("YesComboText");

                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string m_noComboText = "No";
        public string NoComboText
        {
            get { return m_noComboText; }
            set
            {
                if (m_noComboText != value)
                {
                    m_noComboText = value;
                    OnPropertyChanged("NoComboText");

                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool m_ConnectionIsReadOnly = false;
        /// <summary>
        /// ConnectionIsReadOnly and ConnectionIsEnabled always hold opposite values; each setter
        /// writes the partner field directly and raises a notification only for its own name.
        /// </summary>
        public bool ConnectionIsReadOnly
        {
            get { return m_ConnectionIsReadOnly; }
            set
            {
                if (m_ConnectionIsReadOnly != value)
                {
                    m_ConnectionIsReadOnly = value;
                    m_ConnectionIsEnabled = !value;

                    OnPropertyChanged("ConnectionIsReadOnly");
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool m_ConnectionIsEnabled = true;
        /// <summary>
        /// Writes the read-only field to the inverse value, so enabling a line clears its read-only
        /// state.
        /// </summary>
        public bool ConnectionIsEnabled
        {
            get { return m_ConnectionIsEnabled; }
            set
            {
                if (m_ConnectionIsEnabled != value)
                {
                    m_ConnectionIsEnabled = value;
                    m_ConnectionIsReadOnly = !value;

                    OnPropertyChanged("ConnectionIsEnabled");
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool m_IsTraversed = false;
        /// <summary>
        /// While true, SetHighlight leaves the stroke brush and thickness untouched, so selection
        /// changes no longer recolor the line.
        /// </summary>
        public bool IsTraversed
        {
            get { return m_IsTraversed; }
            set
            {
                if (m_IsTraversed != value)
                {
                    m_IsTraversed = value;
                    OnPropertyChanged("IsTraversed");
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int m_taskIconNumber = 51;
        /// <summary>
        /// Plain field without change notification; defaults to 51, except the constructor that
        /// takes an id but no icon number, which sets 0.
        /// </summary>
        public int TaskIconNumber
        {
            get
            {
                return m_taskIconNumber;
            }
            set
            {
                m_taskIconNumber = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int m_Order;
        /// <summary>
        /// Stored as given, with no validation and no change notification.
        /// </summary>
        public int Order
        {
            get
            {
                return m_Order;
            }
            set
            {
                m_Order = value;
            }
        }

        /// <summary>
        /// Dependency property, so changes to it go through the WPF property system rather than
        /// OnPropertyChanged.
        /// </summary>
        public static readonly DependencyProperty TaskIconProperty =
            DependencyProperty.Register("TaskIcon", typeof(string), typeof(Connection), new UIPropertyMetadata(string.Empty));

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public string TaskIcon
        {
            get { return (string)GetValue(TaskIconProperty); }
            set { SetValue(TaskIconProperty, value); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private DoubleCollection m_strokeDashArray;
        public DoubleCollection StrokeDashArray
        {
            get { return m_strokeDashArray; }
            set
            {
                if (m_strokeDashArray != value)
                {
                    m_strokeDashArray = value;
                    OnPropertyChanged("StrokeDashArray");
                }
            }
        }
        #endregion

        #region IsSelected property

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool m_isSelected = false;
        /// <summary>
        /// Selecting shows the adorner and deselecting hides it; both paths call SetHighlight after
        /// the field has changed, so the highlight reads the new value.
        /// </summary>
        public bool IsSelected
        {
            get { return m_isSelected; }
            set
            {
                if (m_isSelected != value)
                {
                    m_isSelected = value;
                    OnPropertyChanged("IsSelected");

                    if (m_isSelected) ShowAdorner();
                    else HideAdorner();
                }
            }
        }

        #endregion

        #region Connection type properties
        public static readonly DependencyProperty ConnectionTypeProperty =
            DependencyProperty.Register("ConnectionType", typeof(ConnectionType), typeof(Connection), new UIPropertyMetadata(ConnectionType.Move));

        /// <summary>
        /// Defaults to ConnectionType.Move; drives the pick-list stroke choice in Stroke and
        /// SetHighlight.
        /// </summary>
        public ConnectionType ConnectionType
        {
            get { return (ConnectionType)GetValue(ConnectionTypeProperty); }
            set { SetValue(ConnectionTypeProperty, value); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string m_userPickListFilter = string.Empty;
        /// <summary>
        /// This and the following filter, prompt and saved-state properties are plain storage with
        /// no change notification or validation.
        /// </summary>
        public string UserPickListFilter
        {
            get { return m_userPickListFilter; }
            set
            {
                m_userPickListFilter = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string m_userNamePickListFilter = string.Empty;
        public string UserNamePickListFilter
        {
            get { return m_userNamePickListFilter; }
            set
            {
                m_userNamePickListFilter = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string m_groupNamePickListFilter = string.Empty;
        public string GroupNamePickListFilter
        {
            get { return m_groupNamePickListFilter; }
            set
            {
                m_groupNamePickListFilter = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string m_Prompt = string.Empty;
        public string Prompt
        {
            get { return m_Prompt; }
            set
            {
                m_Prompt = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool m_PromptForNotes = false;
        public bool PromptForNotes
        {
            get { return m_PromptForNotes; }
            set
            {
                m_PromptForNotes = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool m_ConnectionHasBeenSaved = false;
        public bool ConnectionHasBeenSaved
        {
            get { return m_ConnectionHasBeenSaved; }
            set
            {
                m_ConnectionHasBeenSaved = value;
            }
        }

        /// <summary>
        /// Created once per connection and exposed read-only, so callers fill the same collection
        /// instead of replacing it.
        /// </summary>
        private ChecklistTempCollection m_Checklist = new ChecklistTempCollection();
        public ChecklistTempCollection Checklist
        {
            get { return m_Checklist; }
        }

        #endregion

        #region Constructors
        /// <summary>
        /// Creates a new line with a fresh ID, hidden label and yes/no box, empty label text,
        /// selector 0 and a solid dash style.
        /// </summary>
        public Connection(Connector source, Connector sink)
        {
            this.ID = Guid.NewGuid();
            // Source is assigned before Sink; the geometry is built on the Sink assignment, which
            // also computes initial label and yes/no positions from the path.
            Source = source;
            Sink = sink;
            LabelVisible = Visibility.Hidden; // Default to not visible
            LabelText = string.Empty;
            YesNoComboVisible = Visibility.Hidden; // Default to not visible
            YesNoComboSelector = 0;
            StrokeDashStyle = StrokeDashStyleEnum.Solid;

            // Handlers are attached after all initial values are set, so the assignments above
            // never reach Connection_PropertyChanged and do not mark the canvas dirty or flip a
            // sibling line.
            this.Unloaded += new RoutedEventHandler(Connection_Unloaded);
            this.PropertyChanged += Connection_PropertyChanged;
        }

        /// <summary>
        /// Like the two-connector constructor, but with a caller-supplied label text and yes/no
        /// selector index.
        /// </summary>
        public Connection(Connector source, Connector sink, string lblText, int YNIndex)
        {
            this.ID = Guid.NewGuid();
            Source = source;
            Sink = sink;
            LabelVisible = Visibility.Hidden; // Default to not visible
            LabelText = lblText;
            YesNoComboSelector = YNIndex;
            YesNoComboVisible = Visibility.Hidden; // Default to not visible
            StrokeDashStyle = StrokeDashStyleEnum.Solid;

            this.Unloaded += new RoutedEventHandler(Connection_Unloaded);
            this.PropertyChanged += Connection_PropertyChanged;
        }

        /// <summary>
        /// Restores a line with explicit label and yes/no positions; these replace the positions
        /// computed from the path during the Sink assignment until the next path update recomputes
        /// them.
        /// </summary>
        public Connection(Connector source, Connector sink, string lblText, Point lblPosition, Visibility lblVis, int YNIndex, Point YNPosition, Visibility YNVis, int TaskIconNumber)
        {
            this.ID = Guid.NewGuid();
            Source = source;
            Sink = sink;
            LabelText = lblText;
            LabelPosition = lblPosition;
            LabelVisible = lblVis;
            YesNoComboSelector = YNIndex;
            YesNoComboPosition = YNPosition;
            YesNoComboVisible = YNVis;
            this.TaskIconNumber = TaskIconNumber;
            StrokeDashStyle = StrokeDashStyleEnum.Solid;

            this.Unloaded += new RoutedEventHandler(Connection_Unloaded);
            this.PropertyChanged += Connection_PropertyChanged;
        }

        /// <summary>
        /// Keeps a caller-supplied ID instead of generating one, so a saved line can be rebuilt
        /// with its identity.
        /// </summary>
        public Connection(Guid id, Connector source, Connector sink, string lblText, Point lblPosition, Visibility lblVis, int YNIndex, Point YNPosition, Visibility YNVis)
        {
            this.ID = id;
            Source = source;
            Sink = sink;
            LabelText = lblText;
            LabelPosition = lblPosition;
            LabelVisible = lblVis;
            YesNoComboSelector = YNIndex;
            YesNoComboPosition = YNPosition;
            YesNoComboVisible = YNVis;
            // This overload has no icon parameter and sets 0 instead of the field's default of 51.
            TaskIconNumber = 0;
            StrokeDashStyle = StrokeDashStyleEnum.Solid;

            this.Unloaded += new RoutedEventHandler(Connection_Unloaded);
            this.PropertyChanged += Connection_PropertyChanged;
        }

        public Connection(Guid id, Connector source, Connector sink, string lblText, Point lblPosition, Visibility lblVis, int YNIndex, Point YNPosition, Visibility YNVis, int TaskIconNumber)
        {
            this.ID = id;
            Source = source;
            Sink = sink;
            LabelText = lblText;
            LabelPosition = lblPosition;
            LabelVisible = lblVis;
            YesNoComboSelector = YNIndex;
            YesNoComboPosition = YNPosition;
            YesNoComboVisible = YNVis;
            this.TaskIconNumber = TaskIconNumber;
            StrokeDashStyle = StrokeDashStyleEnum.Solid;

            this.Unloaded += new RoutedEventHandler(Connection_Unloaded);
            this.PropertyChanged += Connection_PropertyChanged;
        }

        /// <summary>
        /// Same as the previous id-based overload, plus the Order value.
        /// </summary>
        public Connection(Guid id, Connector source, Connector sink, string lblText, Point lblPosition, Visibility lblVis, int YNIndex, Point YNPosition, Visibility YNVis, int TaskIconNumber, int Order)
        {
            this.ID = id;
            Source = source;
            Sink = sink;
            LabelText = lblText;
            LabelPosition = lblPosition;
            LabelVisible = lblVis;
            YesNoComboSelector = YNIndex;
            YesNoComboPosition = YNPosition;
            YesNoComboVisible = YNVis;
            this.TaskIconNumber = TaskIconNumber;
            this.Order = Order;
            StrokeDashStyle = StrokeDashStyleEnum.Solid;

            this.Unloaded += new RoutedEventHandler(Connection_Unloaded);
            this.PropertyChanged += Connection_PropertyChanged;
        }
        /// <summary>
        /// The fullest overload; the only one whose dash style comes from the caller instead of
        /// being forced to Solid.
        /// </summary>
        public Connection(Guid id, Connector source, Connector sink, string lblText, Point lblPosition, Visibility lblVis, int YNIndex, Point YNPosition, Visibility YNVis, int TaskIconNumber, int Order, StrokeDashStyleEnum SDS)
        {
            this.ID = id;
            Source = source;
            Sink = sink;
            LabelText = lblText;
            LabelPosition = lblPosition;
            LabelVisible = lblVis;
            YesNoComboSelector = YNIndex;
            YesNoComboPosition = YNPosition;
            YesNoComboVisible = YNVis;
            this.TaskIconNumber = TaskIconNumber;
            this.Order = Order;
            StrokeDashStyle = SDS;

            this.Unloaded += new RoutedEventHandler(Connection_Unloaded);
            this.PropertyChanged += Connection_PropertyChanged;
        }
        #endregion

        /// <summary>
        /// Reacts to this line's own changes: label text, yes/no selector and "TaskIcon"
        /// notifications mark the parent canvas dirty, and a selector change also updates a sibling
        /// line.
        /// </summary>
        private void Connection_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (e.PropertyName.Equals("LabelText") || e.PropertyName.Equals("YesNoComboSelector") || e.PropertyName.Equals("TaskIcon")) // Something changed relating to this connection
            {
                DesignerCanvas dc = VisualTreeHelper.GetParent(this) as DesignerCanvas;

                if (dc != null)
                {
                    if (e.PropertyName.Equals("YesNoComboSelector"))  // We've changed a Y/N element so we have to change the sibling one if there is one
                    {
                        // Collects the lines attached to the source connector's parent item, then
                        // drops this line; the first remaining one is treated as the other branch
                        // of the yes/no pair.
                        List<Connection> TheseLines = dc.GetConnections(this.m_source.ParentDesignerItem, false);
                        TheseLines.Remove(this);
                        if (TheseLines.Count > 0)
                        {
                            Connection OtherLine = TheseLines[0];

                            // Example: setting this line to 0 sets the sibling to 1; the sibling's
                            // own handler then computes 0 for the first line in its list, and if
                            // that is this line, the setter's equality check stops the exchange.
                            if (this.YesNoComboSelector == 0)
                                OtherLine.YesNoComboSelector = 1;
                            else
                                OtherLine.YesNoComboSelector = 0;
                        }
                    }
                    // Reached for all three watched property names, but only while the line's
                    // parent is a DesignerCanvas.
                    dc.IsDirty = true;
                }
            }
        }

        #region Event Handlers

        /// <summary>
        /// Subscribed to both connectors' PropertyChanged; only a "Position" change triggers a
        /// rebuild of the path.
        /// </summary>
        private void OnConnectorPositionChanged(object sender, PropertyChangedEventArgs e)
        {
            if (e.PropertyName.Equals("Position"))
            {
                UpdatePathGeometry();
            }
        }
        #endregion

        /// <summary>
        /// Asks PathFinder for a route between the two connectors' info and turns it into one
        /// figure whose first point is the start and whose remaining points form a stroked
        /// polyline.
        /// </summary>
        private void UpdatePathGeometry()
        {
            if (Source != null && Sink != null)
            {
                PathGeometry geometry = new PathGeometry();

                // If the route comes back empty, the existing geometry is kept and the anchors are
                // not updated.
                List<Point> points = PathFinder.GetConnectionLine(Source.GetInfo(), Sink.GetInfo(), true);

                if (points.Count > 0)
                {
                    PathFigure figure = new PathFigure();
                    // The first point becomes the figure's start and is removed from the list, so
                    // the polyline holds only the points after it.
                    figure.StartPoint = points[0];
                    points.Remove(points[0]);
                    figure.Segments.Add(new PolyLineSegment(points, true));
                    geometry.Figures.Add(figure);
                    // Assigning through the property, not the field, recalculates anchors and
                    // raises the PathGeometry notification.
                    PathGeometry = geometry;
                }
            }
        }

        /// <summary>
        /// Samples the path at its start, end and halfway point to position both arrow symbols, the
        /// label and the yes/no box; PathGeometry must be set before this runs.
        /// </summary>
        public void UpdateAnchorPosition()
        {
            Point p1, p2;
            // GetPointAtFractionLength returns both the point and the tangent there; the tangents
            // give the arrow angles and offsets.
            PathGeometry.GetPointAtFractionLength(0, out p1, out p2);
            Point pSource = new Point(p1.X, p1.Y);

            Point p3, p4;
            PathGeometry.GetPointAtFractionLength(1, out p3, out p4);
            Point pSink = new Point(p3.X, p3.Y);

            Point pLabel;
            Point pDummy;
            PathGeometry.GetPointAtFractionLength(0.5, out pLabel, out pDummy);

            // Atan2 of the reversed start tangent, converted to degrees: a path leaving its start
            // rightwards with tangent (1,0) gives 180 for the source and, if it ends heading
            // right, 0 for the sink.
            AnchorAngleSource = Math.Atan2(-p2.Y, -p2.X) * (180 / Math.PI);
            AnchorAngleSink = Math.Atan2(p4.Y, p4.X) * (180 / Math.PI);

            // Each anchor is moved five tangent units: the source back against the start direction
            // and the sink forward past the end.
            pSource.Offset(-p2.X * 5, -p2.Y * 5);
            pSink.Offset(p4.X * 5, p4.Y * 5);

            AnchorPositionSource = pSource;
            AnchorPositionSink = pSink;

            
            double LabelWidth = 0;
            string sText = string.Empty;
            // Chooses the text whose width sizes the boxes: the label text if the label is
            // visible, otherwise Yes text for selector 0 or No text for any other selector if the
            // yes/no box is visible, otherwise nothing.
            if (this.m_labelVisible == Visibility.Visible)
                sText = this.m_labelText;
            else if (this.m_yesnoComboVisible == Visibility.Visible)
            {
                if (this.m_yesnoComboSelector == 0)
                    sText = this.m_yesComboText;
                else
                    sText = this.m_noComboText;
            }

            if (!string.IsNullOrEmpty(sText))
            {
                // Measures the text by drawing it in Segoe UI at size 9 into an off-screen visual
                // and reading its content bounds width.
                DrawingVisual drawingVisual = new DrawingVisual();
                DrawingContext drawingContext = drawingVisual.RenderOpen();
                FormattedText formattedText = new FormattedText(sText, CultureInfo.CurrentCulture, FlowDirection.LeftToRight,
                                                                                new Typeface("Segoe UI"), 9, Brushes.Black);
                drawingContext.DrawText(formattedText, new Point(0, 0));
                drawingContext.Close();
                LabelWidth = drawingVisual.ContentBounds.Width; // Not exact but in the right ballpark
            }

            // Centers the label on the path midpoint with 18 extra width; a 40 wide text gives 58,
            // so the label's left edge sits 29 left of the midpoint and its top 12 above it.
            double h1 = LabelWidth + 18;
            Point p_w1 = new Point(pLabel.X - (h1 / 2), pLabel.Y - 12);  // Uses 12 as half the height
            LabelPosition = p_w1;  // Uses the Point middle of the connection to center the label

            // The yes/no box gets 30 extra width; for the same 40 wide text it starts 35 left of
            // the midpoint.
            double h2 = LabelWidth + 30;
            Point p_w2 = new Point(pLabel.X - (h2 / 2), pLabel.Y - 12);  // Uses 12 as half the height
            YesNoComboPosition = p_w2;  // Uses the Point middle of the connection to center the yes/no (y/n) combo box
        }

        #region Connection Adorner

        /// <summary>
        /// Created on first selection and then reused; cleared only on unload so a later selection
        /// builds a new one.
        /// </summary>
        private ConnectionAdorner connectionAdorner;
        /// <summary>
        /// Applies the highlight first, then creates and adds the adorner if it does not exist yet,
        /// then makes it visible.
        /// </summary>
        private void ShowAdorner()
        {
            SetHighlight();

            // If no adorner layer is found, nothing is created and the next selection tries again.
            if (connectionAdorner == null)
            {
                DesignerCanvas designer = VisualTreeHelper.GetParent(this) as DesignerCanvas;
                AdornerLayer adornerLayer = AdornerLayer.GetAdornerLayer(this);
                if (adornerLayer != null)
                {
                    connectionAdorner = new ConnectionAdorner(designer, this);
                    adornerLayer.Add(connectionAdorner);
                }
            }
            // Covers both a newly created adorner and one that was hidden earlier.
            if (connectionAdorner != null)
                connectionAdorner.Visibility = Visibility.Visible;
        }

        /// <summary>
        /// Only hides the adorner, keeping it in the layer for reuse, then restores the normal
        /// highlight.
        /// </summary>
        internal void HideAdorner()
        {
            if (connectionAdorner != null)
                connectionAdorner.Visibility = Visibility.Hidden;

            SetHighlight();
        }

        /// <summary>
        /// Removes the adorner from its layer when the line leaves the tree; if no layer is found,
        /// the reference is kept.
        /// </summary>
        void Connection_Unloaded(object sender, RoutedEventArgs e)
        {
            if (connectionAdorner != null)
            {
                DesignerCanvas designer = VisualTreeHelper.GetParent(this) as DesignerCanvas;
                AdornerLayer adornerLayer = AdornerLayer.GetAdornerLayer(this);
                if (adornerLayer != null)
                {
                    adornerLayer.Remove(connectionAdorner);
                    connectionAdorner = null;
                }
            }
        }

        /// <summary>
        /// Picks stroke brush and thickness from state: selected uses "ConnectionStrokeSelected" at
        /// 4, pick-list types use "ConnectionStrokePickList" at 3, others "ConnectionStrokeDefault"
        /// at 3.
        /// </summary>
        private void SetHighlight()
        {
            // A traversed line keeps whatever stroke it currently has, whatever its selection
            // state.
            if (!IsTraversed)
            {
                if (IsSelected)
                {
                    this.Stroke = (Brush)FindResource("ConnectionStrokeSelected");
                    this.StrokeThickness = 4;
                }
                else if (this.ConnectionType == DiagramDesigner.ConnectionType.MoveWithList || this.ConnectionType == DiagramDesigner.ConnectionType.MoveWithListMulti)
                {
                    this.Stroke = (Brush)FindResource("ConnectionStrokePickList");
                    this.StrokeThickness = 3;
                }
                else
                {
                    this.Stroke = (Brush)FindResource("ConnectionStrokeDefault");
                    this.StrokeThickness = 3;
                }
            }
        }
        #endregion

        #region INotifyPropertyChanged Members
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Raises PropertyChanged for the given name; every notifying setter here calls it only
        /// after its field has changed.
        /// </summary>
        protected void OnPropertyChanged(string name)
        {
            // Copying the delegate to a local means an unsubscribe between the null check and the
            // call cannot leave a null delegate to invoke.
            PropertyChangedEventHandler handler = PropertyChanged;
            if (handler != null)
            {
                handler(this, new PropertyChangedEventArgs(name));
            }
        }
        #endregion
    }
}
