/*
 * Draws a temporary line from a source connector while the user drags across a designer canvas,
 * and on release may turn it into a connection. Each mouse move with the left button held runs
 * HitTesting, which updates the hovered item and connector; GetPathGeometry then rebuilds the line
 * toward that connector's orientation, and OnRender draws it. On mouse up, the last HitConnector
 * found is checked with IsConnectionValid and labelled, and IsConnectionYN supplies a flag for the
 * new Connection before it is offered to the canvas. The adorner then removes itself from the
 * canvas's adorner layer, so each instance serves a single drag.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Documents;
using System.Windows.Controls;
using System.Windows;
using System.Windows.Media;
using System.Windows.Input;
using Branevik_Form_Designer.Dialog;

namespace DiagramDesigner
{
    public class ConnectorAdorner : Adorner
    {
        #region Private Members

        PathGeometry pathGeometry;
        DesignerCanvas designerCanvas;
        Connector sourceConnector;
        Pen drawingPen;
        DesignerItem m_hitDesignerItem;

        /// <summary>
        /// Moving the highlight keeps at most one item flagged: the previous item gets
        /// IsDragConnectionOver false and the new one true. Assigning the same item again does
        /// nothing.
        /// </summary>
        DesignerItem HitDesignerItem
        {
            get { return m_hitDesignerItem; }
            set
            {
                if (m_hitDesignerItem != value)
                {
                    if (m_hitDesignerItem != null)
                        m_hitDesignerItem.IsDragConnectionOver = false;

                    m_hitDesignerItem = value;

                    if (m_hitDesignerItem != null)
                        m_hitDesignerItem.IsDragConnectionOver = true;
                }
            }
        }

        Connector m_hitConnector;

        /// <summary>
        /// Unlike HitDesignerItem, this setter only stores the value and marks nothing on screen.
        /// </summary>
        Connector HitConnector
        {
            get { return m_hitConnector; }
            set
            {
                if (m_hitConnector != value)
                {
                    m_hitConnector = value;
                }
            }
        }

        #endregion

        /// <summary>
        /// Initializes a new instance of the ConnectorAdorner class.
        /// </summary>
        public ConnectorAdorner(DesignerCanvas designer, Connector sourceConnector)
            : base(designer)
        {
            this.designerCanvas = designer;
            this.sourceConnector = sourceConnector;
            // A 2-unit pen in a fixed grey with round joins, so the bends of the orthogonal line
            // stay smooth.
            SolidColorBrush drawingBrush = new SolidColorBrush((Color)ColorConverter.ConvertFromString("#BFC4C7"));
            drawingPen = new Pen(drawingBrush, 2);
            drawingPen.LineJoin = PenLineJoin.Round;
            this.Cursor = Cursors.Cross;
        }

        protected override void OnMouseUp(MouseButtonEventArgs e)
        {
            // HitConnector holds whatever the last mouse move found, so releasing over an item's
            // body with no connector under the mouse creates nothing.
            if (this.HitConnector != null)
            {
                Connector sourceConnector = this.sourceConnector;
                Connector sinkConnector = this.HitConnector;
                if (true == IsConnectionValid(sourceConnector, sinkConnector))
                {
                    // The default label counts existing connections whose label starts with
                    // "Connection". For example, with "Connection 1" and "Connection 2" present
                    // plus one titled link, the count is 2 and the label is "Connection 3".
                    var list = designerCanvas.Children.OfType<Connection>().Where(c => !string.IsNullOrEmpty(c.LabelText) && c.LabelText.StartsWith("Connection"));
                    string labelText = string.Format("Connection {0}", list.Count() + 1);
                    // A ProcessStep target with a non-empty TitleText replaces the numbered label
                    // with that title.
                    if (this.HitConnector.ParentDesignerItem.Content is ProcessStep)
                    {
                        string titleText = ((ProcessStep)this.HitConnector.ParentDesignerItem.Content).TitleText;
                        if (!string.IsNullOrEmpty(titleText))
                            labelText = titleText;
                    }

                    // IsConnectionYN runs before the new connection is added, so its counts
                    // exclude this one.
                    Connection connection = new Connection(sourceConnector, sinkConnector, labelText, IsConnectionYN(sourceConnector));
                    // The z-index equals the current child count, which places the connection
                    // above items that were numbered the same way before it.
                    Canvas.SetZIndex(connection, designerCanvas.Children.Count);
                    // The connection is added to the canvas, marked dirty and recorded for undo
                    // only when RaiseConnectionAddEvent returns false.
                    if (!designerCanvas.RaiseConnectionAddEvent(connection))
                    {
                        designerCanvas.Children.Add(connection);
                        designerCanvas.IsDirty = true;
                        designerCanvas.UndoRedoController.InsertInUnDoRedoForInsert(connection, designerCanvas);
                    }
                }
            }
            // The hover highlight is cleared directly because the adorner is about to be removed
            // and HitTesting will not run again.
            if (this.HitDesignerItem != null)
            {
                HitDesignerItem.IsDragConnectionOver = false;
            }

            // Capture is released before removal so the canvas receives mouse input again.
            if (this.IsMouseCaptured) this.ReleaseMouseCapture();

            AdornerLayer layer = AdornerLayer.GetAdornerLayer(this.designerCanvas);
            if (layer != null)
            {
                layer.Remove(this);
            }
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            // Movement without the left button held ends the drag's capture instead of updating
            // the line.
            if (e.LeftButton == MouseButtonState.Pressed)
            {
                if (!this.IsMouseCaptured) this.CaptureMouse();

                // Hit testing runs before the path is rebuilt so that GetPathGeometry sees the
                // connector currently under the mouse.
                HitTesting(e.GetPosition(this));
                designerCanvas.doscroll(e);

                // The path is rebuilt from scratch on every move, and InvalidateVisual schedules
                // OnRender to draw it.
                pathGeometry = GetPathGeometry(e.GetPosition(this));
                InvalidateVisual();
            }
            else
            {
                if (this.IsMouseCaptured) this.ReleaseMouseCapture();
            }
        }

        protected override void OnRender(DrawingContext dc)
        {
            base.OnRender(dc);
            dc.DrawGeometry(null, drawingPen, pathGeometry);

            // without a background the OnMouseMove event would not be fired !
            // Alternative: implement a Canvas as a child of this adorner, like
            // the ConnectionAdorner does.
            dc.DrawRectangle(Brushes.Transparent, null, new Rect(RenderSize));
        }

        private PathGeometry GetPathGeometry(Point position)
        {
            PathGeometry geometry = new PathGeometry();

            // With no connector under the mouse, None is passed, so the path ends at the raw mouse
            // position with no orientation.
            ConnectorOrientation targetOrientation;
            if (this.HitConnector != null)
                targetOrientation = this.HitConnector.Orientation;
            else
                targetOrientation = ConnectorOrientation.None;

            List<Point> linePoints = PathFinder.GetConnectionLine(
                                        sourceConnector.GetInfo(),
                                        position, targetOrientation);
            // An empty point list yields an empty geometry, so nothing is drawn for that move.
            if (linePoints.Count > 0)
            {
                // The create OrthogonalLine doesn't contain the exact mouse position as last point
                // When dropping the connector, for example to create a connection, you will drop
                // at a point slightly off the Connector you're aiming at
                // The last, straight, segment will deal with this inconsistency

                PathFigure figure = new PathFigure();
                // The first point becomes the figure's start and is removed from the list, so the
                // polyline holds only the points after it. For example, points A, B, C give start
                // A and a segment through B and C.
                figure.StartPoint = linePoints[0];
                linePoints.Remove(linePoints[0]);

                figure.Segments.Add(new PolyLineSegment(linePoints, true));
                geometry.Figures.Add(figure);
            }
            return geometry;
        }

        /// <summary>
        /// see if we hit another designeritem in the designer
        /// if so, get the nearest connector
        /// </summary>
        /// <param name="hitPoint"></param>
        private void HitTesting(Point hitPoint)
        {
            bool hitConnectorFlag = false;
            // The point is in the adorner's coordinates, and the adorner sits on the canvas, so it
            // can be hit-tested against the canvas directly.
            DependencyObject obj = designerCanvas.InputHitTest(hitPoint) as DependencyObject;
            try
            {
                // The walk goes up the visual tree from the element hit. It stops at the source
                // connector's own item, because an item cannot connect to itself, or at the
                // canvas.
                while (obj != null &&
                       /* cannot connect to source designeritem */
                       obj != sourceConnector.ParentDesignerItem && 
                       obj.GetType() != typeof(DesignerCanvas))
                {
                    if (obj is Connector)
                    {
                        // A connector lies inside a designer item, so the walk continues upward to
                        // find that item.
                        HitConnector = (obj as Connector);
                        // we hit a connector, keep looking because we might also hit a designeritem                 
                        hitConnectorFlag = true;
                    }
                    if (obj is DesignerItem)
                    {
                        // When an item is found, the connector is kept only if one was seen lower
                        // in the tree. The early return skips the clearing below. Over an item's
                        // body alone, HitDesignerItem is set and HitConnector becomes null.
                        HitDesignerItem = (obj as DesignerItem);
                        if (!hitConnectorFlag)
                            this.HitConnector = null;
                        return; // we found a designeritem so leave loop
                    }
                    obj = VisualTreeHelper.GetParent(obj);
                }
            }
            catch
            {               
            }
            // Reached when the walk ends without an item, or when an exception is swallowed, for
            // example from VisualTreeHelper.GetParent on a non-visual element. Clearing both
            // properties also removes the highlight from the previously hovered item.
            this.HitConnector = null;
            this.HitDesignerItem = null;
        }

        /// <summary>
        /// Rules are checked in order, and the first matching source type decides the result. A
        /// StartStencil can never be a sink, and an EndStencil can never be a source. Both
        /// connectors must have a ParentDesignerItem.
        /// </summary>
        public bool IsConnectionValid(Connector source, Connector sink)
        {
            if (sink.ParentDesignerItem.Content is StartStencil)
                return false;

            if (source.ParentDesignerItem.Content is EndStencil)
                return false;

            // A StartStencil source is allowed only if no connection in the whole canvas starts
            // from any StartStencil, so the diagram gets one start link.
            if (source.ParentDesignerItem.Content is StartStencil)
            {
                var count1 = designerCanvas.Children.OfType<Connection>().Where(c => c.Source.ParentDesignerItem.Content is StartStencil).Count();
                return count1 == 0;
            }

            // From here through UpdateValue, each source item may have at most one outgoing
            // connection, whatever the sink.
            if (source.ParentDesignerItem.Content is ChildRoute)
            {
                var count1 = designerCanvas.Children.OfType<Connection>().Where(c => c.Source.ParentDesignerItem == source.ParentDesignerItem && c.Source.ParentDesignerItem.Content is ChildRoute).Count();
                return count1 == 0;
            }
            if (source.ParentDesignerItem.Content is CustomAction)
            {
                var count1 = designerCanvas.Children.OfType<Connection>().Where(c => c.Source.ParentDesignerItem == source.ParentDesignerItem && c.Source.ParentDesignerItem.Content is CustomAction).Count();
                return count1 == 0;
            }
            if (source.ParentDesignerItem.Content is EFormProcess)
            {
                var count1 = designerCanvas.Children.OfType<Connection>().Where(c => c.Source.ParentDesignerItem == source.ParentDesignerItem && c.Source.ParentDesignerItem.Content is EFormProcess).Count();
                return count1 == 0;
            }
            if (source.ParentDesignerItem.Content is EForm)
            {
                var count1 = designerCanvas.Children.OfType<Connection>().Where(c => c.Source.ParentDesignerItem == source.ParentDesignerItem && c.Source.ParentDesignerItem.Content is EForm).Count();
                return count1 == 0;
            }

            if (source.ParentDesignerItem.Content is SendEmail)
            {
                var count1 = designerCanvas.Children.OfType<Connection>().Where(c => c.Source.ParentDesignerItem == source.ParentDesignerItem && c.Source.ParentDesignerItem.Content is SendEmail).Count();
                return count1 == 0;
            }
            if (source.ParentDesignerItem.Content is StampAction)
            {
                var count1 = designerCanvas.Children.OfType<Connection>().Where(c => c.Source.ParentDesignerItem == source.ParentDesignerItem && c.Source.ParentDesignerItem.Content is StampAction).Count();
                return count1 == 0;
            }
            if (source.ParentDesignerItem.Content is UpdateValue)
            {
                var count1 = designerCanvas.Children.OfType<Connection>().Where(c => c.Source.ParentDesignerItem == source.ParentDesignerItem && c.Source.ParentDesignerItem.Content is UpdateValue).Count();
                return count1 == 0;
            }
            // From here through Find, each source item may have two outgoing connections. With one
            // existing, count1 is 1, which is less than 2, so the connection is valid; with two
            // existing, it is rejected. For these types and the single-output ones above, the
            // duplicate-pair check at the end is never reached.
            if (source.ParentDesignerItem.Content is DecisionStencil)
            {
                var count1 = designerCanvas.Children.OfType<Connection>().Where(c => c.Source.ParentDesignerItem == source.ParentDesignerItem 
                    && c.Source.ParentDesignerItem.Content is DecisionStencil).Count();
                return count1 < 2;
            }
            if (source.ParentDesignerItem.Content is PercentFilter)
            {
                var count1 = designerCanvas.Children.OfType<Connection>().Where(c => c.Source.ParentDesignerItem == source.ParentDesignerItem
                    && c.Source.ParentDesignerItem.Content is PercentFilter).Count();
                return count1 < 2;
            }

            if (source.ParentDesignerItem.Content is MultiVote)
            {
                var count1 = designerCanvas.Children.OfType<Connection>().Where(c => c.Source.ParentDesignerItem == source.ParentDesignerItem
                    && c.Source.ParentDesignerItem.Content is MultiVote).Count();
                return count1 < 2;
            }
            if (source.ParentDesignerItem.Content is OCR)
            {
                var count1 = designerCanvas.Children.OfType<Connection>().Where(c => c.Source.ParentDesignerItem == source.ParentDesignerItem
                    && c.Source.ParentDesignerItem.Content is OCR).Count();
                return count1 < 2;
            }

            if (source.ParentDesignerItem.Content is TemplateMatch)
            {
                var count1 = designerCanvas.Children.OfType<Connection>().Where(c => c.Source.ParentDesignerItem == source.ParentDesignerItem
                    && c.Source.ParentDesignerItem.Content is TemplateMatch).Count();
                return count1 < 2;
            }
            if (source.ParentDesignerItem.Content is Find)
            {
                var count1 = designerCanvas.Children.OfType<Connection>().Where(c => c.Source.ParentDesignerItem == source.ParentDesignerItem
                    && c.Source.ParentDesignerItem.Content is Find).Count();
                return count1 < 2;
            }
            // Any other source is rejected only if a connection already runs from the same source
            // item to the same sink item. The reverse direction is not counted.
            var count = designerCanvas.Children.OfType<Connection>().Where(c => c.Source.ParentDesignerItem == source.ParentDesignerItem
                && c.Sink.ParentDesignerItem == sink.ParentDesignerItem).Count();
            return count == 0;
        }

        /// <summary>
        /// The result is passed to the Connection constructor. It is 0 when the source is a
        /// DecisionStencil, PercentFilter or MultiVote with no outgoing connection yet, and 1 in
        /// every other case. For example, a decision's first branch gets 0 and its second gets 1,
        /// while OCR, TemplateMatch and Find always get 1.
        /// </summary>
        private int IsConnectionYN(Connector source)
        {
            if (source.ParentDesignerItem.Content is DecisionStencil)
            {
                var count1 = designerCanvas.Children.OfType<Connection>().Where(c => c.Source.ParentDesignerItem == source.ParentDesignerItem
                    && c.Source.ParentDesignerItem.Content is DecisionStencil).Count();
                if (count1 == 0)
                    return 0;
            }

            if (source.ParentDesignerItem.Content is PercentFilter)
            {
                var count1 = designerCanvas.Children.OfType<Connection>().Where(c => c.Source.ParentDesignerItem == source.ParentDesignerItem
                    && c.Source.ParentDesignerItem.Content is PercentFilter).Count();
                if (count1 == 0)
                    return 0;
            }

            if (source.ParentDesignerItem.Content is MultiVote)
            {
                var count1 = designerCanvas.Children.OfType<Connection>().Where(c => c.Source.ParentDesignerItem == source.ParentDesignerItem
                    && c.Source.ParentDesignerItem.Content is MultiVote).Count();
                if (count1 == 0)
                    return 0;
            }
            return 1;
        }
    }
}
