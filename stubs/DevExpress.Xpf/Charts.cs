// Stand-in for DevExpress WPF Charts: a chart control that draws its series plainly (pie slices,
// side-by-side bars, lines) with a legend of series names, and finds the pie slice under a point.
// Series take their points from DataSource through ArgumentDataMember and ValueDataMember.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Globalization;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
using System.Windows.Media;

namespace DevExpress.Xpf.Charts
{
    public enum ScaleType { Qualitative, Numerical, DateTime, TimeSpan, Auto }

    public enum DateTimeGridAlignment { Millisecond, Second, Minute, Hour, Day, Week, Month, Quarter, Year }

    public enum TimeSpanGridAlignment { Millisecond, Second, Minute, Hour, Day }

    public class SeriesPoint
    {
        public string Argument { get; set; }
        public double Value { get; set; }
    }

    public class SeriesPointCollection : ObservableCollection<SeriesPoint> { }

    /// <summary>The item a series stands for in the chart.</summary>
    public class SeriesItem
    {
        internal SeriesItem(Series series) { Series = series; }
        public Series Series { get; }
    }

    public class CustomPalette
    {
        public List<Color> Colors { get; } = new List<Color>();
    }

    public abstract class Series : FrameworkElement
    {
        public static readonly DependencyProperty DataSourceProperty = DependencyProperty.Register("DataSource", typeof(object), typeof(Series),
            new FrameworkPropertyMetadata(null, (d, e) => ((Series)d).Redraw()));
        public static readonly DependencyProperty DisplayNameProperty = DependencyProperty.Register("DisplayName", typeof(string), typeof(Series),
            new FrameworkPropertyMetadata(null, (d, e) => ((Series)d).Redraw()));

        private readonly SeriesPointCollection points = new SeriesPointCollection();

        public object DataSource { get { return GetValue(DataSourceProperty); } set { SetValue(DataSourceProperty, value); } }
        public string DisplayName { get { return (string)GetValue(DisplayNameProperty); } set { SetValue(DisplayNameProperty, value); } }
        public string ArgumentDataMember { get; set; }
        public string ValueDataMember { get; set; }
        public SeriesItem Item => new SeriesItem(this);

        /// <summary>The points: those made from DataSource when it is set, else those added.</summary>
        public SeriesPointCollection Points
        {
            get
            {
                if (DataSource is IEnumerable items)
                {
                    points.Clear();
                    foreach (object item in items)
                        points.Add(new SeriesPoint
                        {
                            Argument = Convert.ToString(Member(item, ArgumentDataMember), CultureInfo.CurrentCulture),
                            Value = Convert.ToDouble(Member(item, ValueDataMember) ?? 0d, CultureInfo.InvariantCulture)
                        });
                }
                return points;
            }
        }

        private static object Member(object item, string name) =>
            string.IsNullOrEmpty(name) ? item : item.GetType().GetProperty(name)?.GetValue(item);

        internal void Redraw()
        {
            for (DependencyObject d = this; d != null; d = LogicalTreeHelper.GetParent(d))
                if (d is ChartControl chart) { chart.InvalidateVisual(); return; }
        }
    }

    public class BarSideBySideSeries2D : Series { }

    public class LineSeries2D : Series { }

    public class PieSeries2D : Series { }

    [ContentProperty("Series")]
    public abstract class Diagram : FrameworkElement
    {
        public static readonly DependencyProperty SeriesItemsSourceProperty = DependencyProperty.Register("SeriesItemsSource", typeof(IEnumerable), typeof(Diagram),
            new FrameworkPropertyMetadata(null, (d, e) => ((Diagram)d).GenerateSeries()));
        public static readonly DependencyProperty SeriesItemTemplateProperty = DependencyProperty.Register("SeriesItemTemplate", typeof(DataTemplate), typeof(Diagram),
            new FrameworkPropertyMetadata(null, (d, e) => ((Diagram)d).GenerateSeries()));

        private readonly List<Series> generated = new List<Series>();

        protected Diagram()
        {
            Series.CollectionChanged += (s, e) =>
            {
                foreach (Series series in e.NewItems ?? new Series[0]) AddLogicalChild(series);
                foreach (Series series in e.OldItems ?? new Series[0]) RemoveLogicalChild(series);
            };
        }

        public ObservableCollection<Series> Series { get; } = new ObservableCollection<Series>();
        public IEnumerable SeriesItemsSource { get { return (IEnumerable)GetValue(SeriesItemsSourceProperty); } set { SetValue(SeriesItemsSourceProperty, value); } }
        public DataTemplate SeriesItemTemplate { get { return (DataTemplate)GetValue(SeriesItemTemplateProperty); } set { SetValue(SeriesItemTemplateProperty, value); } }

        internal IEnumerable<Series> AllSeries => Series.Concat(generated);

        protected override IEnumerator LogicalChildren => AllSeries.ToList().GetEnumerator();

        /// <summary>One series from the template for each item of SeriesItemsSource.</summary>
        private void GenerateSeries()
        {
            generated.ForEach(RemoveLogicalChild);
            generated.Clear();
            if (SeriesItemsSource != null && SeriesItemTemplate != null)
                foreach (object item in SeriesItemsSource)
                    if (SeriesItemTemplate.LoadContent() is Series series)
                    {
                        series.DataContext = item;
                        generated.Add(series);
                        AddLogicalChild(series);
                    }
            (Parent as ChartControl)?.InvalidateVisual();
        }
    }

    public class SimpleDiagram2D : Diagram { }

    public class XYDiagram2D : Diagram
    {
        public AxisX2D AxisX { get; set; }
        public AxisY2D AxisY { get; set; }
    }

    public class AxisLabel
    {
        public string TextPattern { get; set; }
    }

    public abstract class Axis2D : FrameworkElement
    {
        public NumericScaleOptionsBase NumericScaleOptions { get; set; }
        public DateTimeScaleOptionsBase DateTimeScaleOptions { get; set; }
        public TimeSpanScaleOptionsBase TimeSpanScaleOptions { get; set; }
        public AxisLabel Label { get; set; }
    }

    public class AxisX2D : Axis2D { }

    public class AxisY2D : Axis2D { }

    public abstract class ScaleOptionsBase
    {
        public bool AutoGrid { get; set; } = true;
        public double GridSpacing { get; set; } = 1;
    }

    public abstract class NumericScaleOptionsBase : ScaleOptionsBase { }
    public abstract class DateTimeScaleOptionsBase : ScaleOptionsBase { }
    public abstract class TimeSpanScaleOptionsBase : ScaleOptionsBase { }
    public class ManualNumericScaleOptions : NumericScaleOptionsBase { }
    public class ContinuousNumericScaleOptions : NumericScaleOptionsBase { }
    public class ManualDateTimeScaleOptions : DateTimeScaleOptionsBase { public DateTimeGridAlignment GridAlignment { get; set; } }
    public class ContinuousDateTimeScaleOptions : DateTimeScaleOptionsBase { }
    public class ManualTimeSpanScaleOptions : TimeSpanScaleOptionsBase { public TimeSpanGridAlignment GridAlignment { get; set; } }
    public class ContinuousTimeSpanScaleOptions : TimeSpanScaleOptionsBase { }

    public class ChartHitInfo
    {
        internal ChartHitInfo(SeriesPoint point) { SeriesPoint = point; }
        public bool InSeriesPoint => SeriesPoint != null;
        public SeriesPoint SeriesPoint { get; }
    }

    [ContentProperty("Diagram")]
    public class ChartControl : Control
    {
        private static readonly Brush[] Palette = { Brushes.SteelBlue, Brushes.DarkOrange, Brushes.SeaGreen, Brushes.IndianRed, Brushes.MediumPurple, Brushes.Goldenrod };
        private const double LegendHeight = 20;
        private Diagram diagram;

        public Diagram Diagram
        {
            get { return diagram; }
            set
            {
                if (diagram != null) RemoveLogicalChild(diagram);
                diagram = value;
                if (diagram != null) AddLogicalChild(diagram);
                InvalidateVisual();
            }
        }

        protected override System.Collections.IEnumerator LogicalChildren => new object[] { diagram }.Where(x => x != null).GetEnumerator();

        private Rect PlotArea => new Rect(10, LegendHeight + 10, Math.Max(0, ActualWidth - 20), Math.Max(0, ActualHeight - LegendHeight - 20));

        protected override void OnRender(DrawingContext dc)
        {
            dc.DrawRectangle(Brushes.Transparent, null, new Rect(0, 0, ActualWidth, ActualHeight));
            if (diagram == null) return;
            List<Series> series = diagram.AllSeries.ToList();
            for (int s = 0; s < series.Count; s++)
            {
                dc.DrawRectangle(Palette[s % Palette.Length], null, new Rect(10 + s * 150, 4, 10, 10));
                dc.DrawText(new FormattedText(series[s].DisplayName ?? "", CultureInfo.CurrentCulture, FlowDirection.LeftToRight,
                    new Typeface("Segoe UI"), 11, Brushes.Black, 1.0), new Point(24 + s * 150, 2));
            }
            Rect area = PlotArea;
            if (diagram is SimpleDiagram2D && series.Count > 0)
            {
                List<SeriesPoint> points = series[0].Points.ToList();
                for (int i = 0; i < points.Count; i++)
                    dc.DrawGeometry(Palette[i % Palette.Length], new Pen(Brushes.White, 1), Slice(points, i, area));
                return;
            }
            double max = series.SelectMany(x => x.Points).Select(p => p.Value).DefaultIfEmpty(0).Max();
            if (max <= 0) return;
            for (int s = 0; s < series.Count; s++)
            {
                List<SeriesPoint> points = series[s].Points.ToList();
                double slot = area.Width / Math.Max(1, points.Count);
                Brush brush = Palette[s % Palette.Length];
                for (int i = 0; i < points.Count; i++)
                {
                    double height = area.Height * points[i].Value / max;
                    if (series[s] is LineSeries2D)
                    {
                        if (i > 0) dc.DrawLine(new Pen(brush, 2),
                            new Point(area.Left + slot * (i - 0.5), area.Bottom - area.Height * points[i - 1].Value / max),
                            new Point(area.Left + slot * (i + 0.5), area.Bottom - height));
                    }
                    else
                    {
                        double width = slot / (series.Count + 1);
                        dc.DrawRectangle(brush, null, new Rect(area.Left + slot * i + width * (s + 0.5), area.Bottom - height, width, height));
                    }
                }
            }
        }

        /// <summary>The pie slice of point i, clockwise from 12 o'clock.</summary>
        private static Geometry Slice(List<SeriesPoint> points, int i, Rect area)
        {
            double total = points.Sum(p => p.Value);
            double radius = Math.Min(area.Width, area.Height) / 2;
            Point centre = new Point(area.Left + area.Width / 2, area.Top + area.Height / 2);
            double start = points.Take(i).Sum(p => p.Value) / total * 2 * Math.PI, sweep = points[i].Value / total * 2 * Math.PI;
            Func<double, Point> at = a => new Point(centre.X + radius * Math.Sin(a), centre.Y - radius * Math.Cos(a));
            var figure = new PathFigure { StartPoint = centre, IsClosed = true };
            figure.Segments.Add(new LineSegment(at(start), true));
            figure.Segments.Add(new ArcSegment(at(start + sweep), new Size(radius, radius), 0, sweep > Math.PI, SweepDirection.Clockwise, true));
            return new PathGeometry(new[] { figure });
        }

        /// <summary>The point of the pie slice under the given point, if any.</summary>
        public ChartHitInfo CalcHitInfo(Point point)
        {
            Series first = diagram is SimpleDiagram2D ? diagram.AllSeries.FirstOrDefault() : null;
            List<SeriesPoint> points = first?.Points.ToList() ?? new List<SeriesPoint>();
            for (int i = 0; i < points.Count; i++)
                if (Slice(points, i, PlotArea).FillContains(point))
                    return new ChartHitInfo(points[i]);
            return new ChartHitInfo(null);
        }
    }
}
