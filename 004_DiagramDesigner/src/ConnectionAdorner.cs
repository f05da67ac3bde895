using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Media;

namespace DiagramDesigner
{
    /// <summary>
    /// Shown over a selected connection: a thumb at each end that can be dragged to another connector to move that end.
    /// </summary>
    public class ConnectionAdorner : Adorner
    {
        readonly DesignerCanvas mDesignerCanvas;
        readonly Connection mConnection;
        readonly Canvas mAdornerCanvas = new Canvas();
        readonly Thumb mSourceThumb = new Thumb();
        readonly Thumb mSinkThumb = new Thumb();
        readonly VisualCollection mVisualChildren;
        readonly Pen mDrawingPen;
        PathGeometry mDragGeometry;
        Connector mFixedConnector;
        Connector mHitConnector;

        public ConnectionAdorner(DesignerCanvas designer, Connection connection)
            : base(designer)
        {
            mDesignerCanvas = designer;
            mConnection = connection;
            mDrawingPen = new Pen(Brushes.LightSlateGray, 1) { LineJoin = PenLineJoin.Round };

            foreach (Thumb thumb in new[] { mSourceThumb, mSinkThumb })
            {
                thumb.Width = thumb.Height = 8;
                thumb.Cursor = Cursors.Cross;
                thumb.DragStarted += Thumb_DragStarted;
                thumb.DragDelta += Thumb_DragDelta;
                thumb.DragCompleted += Thumb_DragCompleted;
                mAdornerCanvas.Children.Add(thumb);
            }
            mVisualChildren = new VisualCollection(this) { mAdornerCanvas };
            PlaceThumbs();

            mConnection.PropertyChanged += Connection_PropertyChanged;
            Unloaded += (s, e) => mConnection.PropertyChanged -= Connection_PropertyChanged;
        }

        void Connection_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (e.PropertyName == "AnchorPositionSource" || e.PropertyName == "AnchorPositionSink")
                PlaceThumbs();
        }

        void PlaceThumbs()
        {
            Canvas.SetLeft(mSourceThumb, mConnection.AnchorPositionSource.X - 4);
            Canvas.SetTop(mSourceThumb, mConnection.AnchorPositionSource.Y - 4);
            Canvas.SetLeft(mSinkThumb, mConnection.AnchorPositionSink.X - 4);
            Canvas.SetTop(mSinkThumb, mConnection.AnchorPositionSink.Y - 4);
        }

        void Thumb_DragStarted(object sender, DragStartedEventArgs e)
        {
            mHitConnector = null;
            mFixedConnector = sender == mSourceThumb ? mConnection.Sink : mConnection.Source;
        }

        void Thumb_DragDelta(object sender, DragDeltaEventArgs e)
        {
            Point position = Mouse.GetPosition(this);
            mHitConnector = HitConnector(position);
            mDragGeometry = new PathGeometry();
            var points = PathFinder.GetConnectionLine(mFixedConnector.GetInfo(), position, ConnectorOrientation.None);
            if (points.Count > 0)
            {
                PathFigure figure = new PathFigure { StartPoint = points[0] };
                points.RemoveAt(0);
                figure.Segments.Add(new PolyLineSegment(points, true));
                mDragGeometry.Figures.Add(figure);
            }
            InvalidateVisual();
        }

        void Thumb_DragCompleted(object sender, DragCompletedEventArgs e)
        {
            // An end can move to any connector except one on the item at the other end.
            if (mHitConnector != null && mHitConnector.ParentDesignerItem != mFixedConnector.ParentDesignerItem)
            {
                if (sender == mSourceThumb)
                    mConnection.Source = mHitConnector;
                else
                    mConnection.Sink = mHitConnector;
                mDesignerCanvas.IsDirty = true;
            }
            mHitConnector = null;
            mDragGeometry = null;
            InvalidateVisual();
        }

        Connector HitConnector(Point point)
        {
            DependencyObject hit = mDesignerCanvas.InputHitTest(point) as DependencyObject;
            while (hit != null && hit != mDesignerCanvas)
            {
                if (hit is Connector)
                    return (Connector)hit;
                hit = VisualTreeHelper.GetParent(hit);
            }
            return null;
        }

        protected override void OnRender(DrawingContext dc)
        {
            base.OnRender(dc);
            if (mDragGeometry != null)
                dc.DrawGeometry(null, mDrawingPen, mDragGeometry);
        }

        protected override Size ArrangeOverride(Size finalSize)
        {
            mAdornerCanvas.Arrange(new Rect(0, 0, mDesignerCanvas.ActualWidth, mDesignerCanvas.ActualHeight));
            return finalSize;
        }

        protected override int VisualChildrenCount
        {
            get { return mVisualChildren.Count; }
        }

        protected override Visual GetVisualChild(int index)
        {
            return mVisualChildren[index];
        }
    }
}
