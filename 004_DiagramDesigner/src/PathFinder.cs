using System;
using System.Collections.Generic;
using System.Windows;

namespace DiagramDesigner
{
    /// <summary>
    /// Routes a connection as an orthogonal line: out of the source connector by a margin in the direction it faces,
    /// across with one or two corners, and into the sink connector from the side it faces.
    /// </summary>
    internal static class PathFinder
    {
        const double Margin = 20;

        internal static List<Point> GetConnectionLine(ConnectorInfo source, ConnectorInfo sink, bool showLastLine)
        {
            Point sourceOut = Offset(source.Position, source.Orientation);
            Point sinkOut = Offset(sink.Position, sink.Orientation);

            List<Point> points = new List<Point> { source.Position, sourceOut };
            points.AddRange(Corners(sourceOut, source.Orientation, sinkOut, sink.Orientation));
            points.Add(sinkOut);
            if (showLastLine)
                points.Add(sink.Position);
            return Simplify(points);
        }

        /// <summary>
        /// The line while a connection is dragged: it ends at the pointer, entering it from preferredOrientation when
        /// the pointer is over a connector.
        /// </summary>
        internal static List<Point> GetConnectionLine(ConnectorInfo source, Point sinkPoint, ConnectorOrientation preferredOrientation)
        {
            Point sourceOut = Offset(source.Position, source.Orientation);
            List<Point> points = new List<Point> { source.Position, sourceOut };
            points.AddRange(Corners(sourceOut, source.Orientation, sinkPoint, preferredOrientation));
            points.Add(sinkPoint);
            return Simplify(points);
        }

        static Point Offset(Point p, ConnectorOrientation orientation)
        {
            switch (orientation)
            {
                case ConnectorOrientation.Left: return new Point(p.X - Margin, p.Y);
                case ConnectorOrientation.Top: return new Point(p.X, p.Y - Margin);
                case ConnectorOrientation.Right: return new Point(p.X + Margin, p.Y);
                case ConnectorOrientation.Bottom: return new Point(p.X, p.Y + Margin);
                default: return p;
            }
        }

        static bool IsHorizontal(ConnectorOrientation orientation)
        {
            return orientation == ConnectorOrientation.Left || orientation == ConnectorOrientation.Right;
        }

        static IEnumerable<Point> Corners(Point from, ConnectorOrientation fromOrientation, Point to, ConnectorOrientation toOrientation)
        {
            bool horizontalFirst = fromOrientation == ConnectorOrientation.None
                ? Math.Abs(to.X - from.X) >= Math.Abs(to.Y - from.Y)
                : IsHorizontal(fromOrientation);

            // Leaving and arriving along the same axis needs two corners (a Z); otherwise one corner (an L) does.
            if (toOrientation != ConnectorOrientation.None && horizontalFirst == IsHorizontal(toOrientation))
            {
                if (horizontalFirst)
                {
                    double midX = (from.X + to.X) / 2;
                    return new[] { new Point(midX, from.Y), new Point(midX, to.Y) };
                }
                double midY = (from.Y + to.Y) / 2;
                return new[] { new Point(from.X, midY), new Point(to.X, midY) };
            }
            return new[] { horizontalFirst ? new Point(to.X, from.Y) : new Point(from.X, to.Y) };
        }

        static List<Point> Simplify(List<Point> points)
        {
            List<Point> result = new List<Point>();
            foreach (Point p in points)
                if (result.Count == 0 || result[result.Count - 1] != p)
                    result.Add(p);
            return result;
        }
    }
}
