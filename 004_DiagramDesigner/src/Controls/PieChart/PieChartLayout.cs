using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Globalization;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Shapes;

namespace ScottLogic.Controls.PieChart
{
    /// <summary>
    /// Plots the items of its DataContext (a collection) by the number in their PlottedProperty: as a pie, or as a
    /// stacked column ("cylinder"), with a legend of one button per item. A legend button carries its item in Tag and
    /// raises ViewAutomationEventsButtonClicked.
    /// </summary>
    public class PieChartLayout : UserControl
    {
        public delegate void ViewAutomationEventsButtonClick(object sender, RoutedEventArgs e);

        public event ViewAutomationEventsButtonClick ViewAutomationEventsButtonClicked;

        public static readonly DependencyProperty PlottedPropertyProperty =
            DependencyProperty.Register("PlottedProperty", typeof(string), typeof(PieChartLayout), new PropertyMetadata(string.Empty, (d, e) => ((PieChartLayout)d).Redraw()));

        static readonly Brush[] Palette =
        {
            Brushes.SteelBlue, Brushes.Orange, Brushes.SeaGreen, Brushes.IndianRed, Brushes.MediumPurple,
            Brushes.Goldenrod, Brushes.CadetBlue, Brushes.Sienna, Brushes.OliveDrab, Brushes.Plum
        };

        readonly Canvas mPie = new Canvas();
        readonly Canvas mCylinder = new Canvas { Visibility = Visibility.Hidden };
        readonly StackPanel mLegend = new StackPanel { Margin = new Thickness(4) };
        INotifyCollectionChanged mObserved;

        public PieChartLayout()
        {
            Grid grid = new Grid();
            grid.ColumnDefinitions.Add(new ColumnDefinition());
            grid.ColumnDefinitions.Add(new ColumnDefinition { Width = GridLength.Auto });
            grid.Children.Add(mPie);
            grid.Children.Add(mCylinder);
            Grid.SetColumn(mLegend, 1);
            grid.Children.Add(mLegend);
            Content = grid;

            DataContextChanged += (s, e) => Observe(e.NewValue as INotifyCollectionChanged);
            mPie.SizeChanged += (s, e) => Redraw();
        }

        public string PlottedProperty
        {
            get { return (string)GetValue(PlottedPropertyProperty); }
            set { SetValue(PlottedPropertyProperty, value); }
        }

        /// <summary>The pie view.</summary>
        public FrameworkElement Pie
        {
            get { return mPie; }
        }

        /// <summary>The column view, hidden while the pie shows.</summary>
        public FrameworkElement Cylinder
        {
            get { return mCylinder; }
        }

        void Observe(INotifyCollectionChanged collection)
        {
            if (mObserved != null)
                mObserved.CollectionChanged -= Collection_CollectionChanged;
            mObserved = collection;
            if (mObserved != null)
                mObserved.CollectionChanged += Collection_CollectionChanged;
            Redraw();
        }

        void Collection_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            Redraw();
        }

        /// <summary>
        /// The plotted value of each item; an item without the property, or with a value that is not a number, counts 0.
        /// </summary>
        static List<double> Values(IEnumerable items, string property)
        {
            List<double> values = new List<double>();
            foreach (object item in items)
            {
                var p = string.IsNullOrEmpty(property) ? null : item.GetType().GetProperty(property);
                double value = 0;
                if (p != null)
                    double.TryParse(Convert.ToString(p.GetValue(item, null), CultureInfo.InvariantCulture), NumberStyles.Float, CultureInfo.InvariantCulture, out value);
                values.Add(Math.Max(0, value));
            }
            return values;
        }

        void Redraw()
        {
            mPie.Children.Clear();
            mCylinder.Children.Clear();
            mLegend.Children.Clear();
            IEnumerable source = DataContext as IEnumerable;
            if (source == null)
                return;
            List<object> items = source.Cast<object>().ToList();
            List<double> values = Values(items, PlottedProperty);
            double total = values.Sum();

            double size = Math.Min(mPie.ActualWidth, mPie.ActualHeight);
            double radius = Math.Max(0, size / 2 - 4);
            Point centre = new Point(mPie.ActualWidth / 2, mPie.ActualHeight / 2);
            double angle = 0, columnTop = 0, columnHeight = Math.Max(0, mPie.ActualHeight - 8);

            for (int i = 0; i < items.Count; i++)
            {
                Brush brush = Palette[i % Palette.Length];
                double share = total > 0 ? values[i] / total : 0;
                if (share > 0 && radius > 0)
                {
                    mPie.Children.Add(Slice(centre, radius, angle, share * 360, brush));
                    Rectangle part = new Rectangle { Width = Math.Max(10, mPie.ActualWidth / 4), Height = share * columnHeight, Fill = brush };
                    Canvas.SetLeft(part, (mPie.ActualWidth - part.Width) / 2);
                    Canvas.SetTop(part, 4 + columnTop);
                    mCylinder.Children.Add(part);
                    columnTop += part.Height;
                }
                angle += share * 360;

                Button button = new Button { Tag = items[i], Margin = new Thickness(1), HorizontalContentAlignment = HorizontalAlignment.Left };
                StackPanel row = new StackPanel { Orientation = Orientation.Horizontal };
                row.Children.Add(new Rectangle { Width = 10, Height = 10, Fill = brush, Margin = new Thickness(0, 0, 4, 0) });
                row.Children.Add(new TextBlock { Text = Label(items[i]) });
                button.Content = row;
                button.Click += (s, e) =>
                {
                    ViewAutomationEventsButtonClick handler = ViewAutomationEventsButtonClicked;
                    if (handler != null)
                        handler(s, e);
                };
                mLegend.Children.Add(button);
            }
        }

        static string Label(object item)
        {
            var p = item.GetType().GetProperty("DataPointText");
            return p != null ? Convert.ToString(p.GetValue(item, null), CultureInfo.CurrentCulture) : item.ToString();
        }

        static Shape Slice(Point centre, double radius, double startAngle, double sweep, Brush fill)
        {
            if (sweep >= 359.99)
                return Place(new Ellipse { Width = radius * 2, Height = radius * 2, Fill = fill }, centre.X - radius, centre.Y - radius);

            Func<double, Point> at = a => new Point(centre.X + radius * Math.Sin(a * Math.PI / 180), centre.Y - radius * Math.Cos(a * Math.PI / 180));
            PathFigure figure = new PathFigure { StartPoint = centre, IsClosed = true };
            figure.Segments.Add(new LineSegment(at(startAngle), true));
            figure.Segments.Add(new ArcSegment(at(startAngle + sweep), new Size(radius, radius), 0, sweep > 180, SweepDirection.Clockwise, true));
            PathGeometry geometry = new PathGeometry();
            geometry.Figures.Add(figure);
            return new Path { Data = geometry, Fill = fill, Stroke = Brushes.White, StrokeThickness = 1 };
        }

        static Shape Place(Shape shape, double left, double top)
        {
            Canvas.SetLeft(shape, left);
            Canvas.SetTop(shape, top);
            return shape;
        }
    }
}
