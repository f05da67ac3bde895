using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace DiagramDesigner
{
    /// <summary>
    /// A stencil placed on the designer canvas. The stencil is the Content; the item adds its identity, selection,
    /// dragging and the four connectors of its template.
    /// </summary>
    public class DesignerItem : ContentControl, ISelectable
    {
        Point? mDragPoint;
        bool mMoved;

        public static readonly DependencyProperty IsSelectedProperty =
            DependencyProperty.Register("IsSelected", typeof(bool), typeof(DesignerItem), new FrameworkPropertyMetadata(false));

        public static readonly DependencyProperty IsDragConnectionOverProperty =
            DependencyProperty.Register("IsDragConnectionOver", typeof(bool), typeof(DesignerItem), new FrameworkPropertyMetadata(false));

        public static readonly DependencyProperty PauseButtonPressedProperty =
            DependencyProperty.Register("PauseButtonPressed", typeof(bool), typeof(DesignerItem), new FrameworkPropertyMetadata(false));

        static DesignerItem()
        {
            DefaultStyleKeyProperty.OverrideMetadata(typeof(DesignerItem), new FrameworkPropertyMetadata(typeof(DesignerItem)));
        }

        public DesignerItem(Guid id)
        {
            ID = id;
            IDCode = id.ToString();
        }

        public DesignerItem()
            : this(Guid.NewGuid())
        {
        }

        public Guid ID { get; private set; }

        /// <summary>
        /// The system code of the route step made from this item; a new item takes its ID.
        /// </summary>
        public string IDCode { get; set; }

        public bool IsSelected
        {
            get { return (bool)GetValue(IsSelectedProperty); }
            set { SetValue(IsSelectedProperty, value); }
        }

        /// <summary>
        /// Set while a new connection is dragged over the item, so its template can show the connectors.
        /// </summary>
        public bool IsDragConnectionOver
        {
            get { return (bool)GetValue(IsDragConnectionOverProperty); }
            set { SetValue(IsDragConnectionOverProperty, value); }
        }

        /// <summary>
        /// In debug mode, set (and cleared) by a click on this step, marking a pause where the debugger stops.
        /// </summary>
        public bool PauseButtonPressed
        {
            get { return (bool)GetValue(PauseButtonPressedProperty); }
            set { SetValue(PauseButtonPressedProperty, value); }
        }

        /// <summary>
        /// Marks the item, and with it the diagram, as changed.
        /// </summary>
        public bool IsDirty
        {
            get { return mIsDirty; }
            set
            {
                mIsDirty = value;
                DesignerCanvas canvas = Parent as DesignerCanvas;
                if (value && canvas != null)
                    canvas.IsDirty = true;
            }
        }
        bool mIsDirty;

        /// <summary>
        /// The connector of the template with the given name (Left, Top, Right or Bottom).
        /// </summary>
        public Connector GetConnector(string name)
        {
            ApplyTemplate();
            return Template == null ? null : Template.FindName(name, this) as Connector;
        }

        protected override void OnPreviewMouseDown(MouseButtonEventArgs e)
        {
            base.OnPreviewMouseDown(e);
            DesignerCanvas canvas = Parent as DesignerCanvas;
            if (canvas == null)
                return;

            if ((Keyboard.Modifiers & (ModifierKeys.Shift | ModifierKeys.Control)) != 0)
            {
                if (IsSelected)
                    canvas.SelectionService.RemoveFromSelection(this);
                else
                    canvas.SelectionService.AddToSelection(this);
            }
            else if (!IsSelected)
            {
                canvas.SelectionService.SelectItem(this);
            }
            Focus();
        }

        protected override void OnMouseLeftButtonDown(MouseButtonEventArgs e)
        {
            base.OnMouseLeftButtonDown(e);
            DesignerCanvas canvas = Parent as DesignerCanvas;
            if (canvas == null || e.Handled)
                return;
            if (canvas.DebugMode)
            {
                // In the debugger a click sets or clears the pause mark: the debug compile pauses at marked steps.
                PauseButtonPressed = !PauseButtonPressed;
                e.Handled = true;
                return;
            }
            if (e.ClickCount == 2)
            {
                canvas.PropertiesDesignerItems(new List<DesignerItem> { this });
                e.Handled = true;
                return;
            }
            mDragPoint = e.GetPosition(canvas);
            mMoved = false;
            CaptureMouse();
            e.Handled = true;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            DesignerCanvas canvas = Parent as DesignerCanvas;
            if (!mDragPoint.HasValue || canvas == null || e.LeftButton != MouseButtonState.Pressed)
                return;

            // Moves every selected item by the pointer's movement, keeping them inside the canvas.
            Point p = e.GetPosition(canvas);
            Vector delta = p - mDragPoint.Value;
            List<DesignerItem> moving = canvas.SelectionService.CurrentSelection.OfType<DesignerItem>().ToList();
            double minLeft = moving.Min(i => DesignerCanvas.GetLeft(i)), minTop = moving.Min(i => DesignerCanvas.GetTop(i));
            delta.X = Math.Max(delta.X, -minLeft);
            delta.Y = Math.Max(delta.Y, -minTop);
            foreach (DesignerItem item in moving)
            {
                DesignerCanvas.SetLeft(item, DesignerCanvas.GetLeft(item) + delta.X);
                DesignerCanvas.SetTop(item, DesignerCanvas.GetTop(item) + delta.Y);
            }
            mDragPoint = mDragPoint.Value + delta;
            mMoved |= delta.Length > 0;
            canvas.doscroll(e);
            canvas.InvalidateMeasure();
        }

        protected override void OnMouseLeftButtonUp(MouseButtonEventArgs e)
        {
            base.OnMouseLeftButtonUp(e);
            if (IsMouseCaptured)
                ReleaseMouseCapture();
            DesignerCanvas canvas = Parent as DesignerCanvas;
            if (mMoved && canvas != null)
                canvas.IsDirty = true;
            mDragPoint = null;
            mMoved = false;
        }
    }
}
