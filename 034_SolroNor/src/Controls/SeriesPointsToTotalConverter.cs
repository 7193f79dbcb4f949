/*
 * A one-way binding converter that sums the point values of a bar series and appends the series'
 * unit. For example, points 2, 3.5 and 4 with unit "h" give "9.5 h".
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.Windows.Controls;
using System.Windows.Data;
using DevExpress.Xpf.Charts;

namespace SolroNor.Controls
{
    public class SeriesPointsToTotalConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // value must be a BarSideBySideSeries2D; any other value makes this line throw.
            SeriesPointCollection sp = ((value as BarSideBySideSeries2D).Item.Series.Points);

            double total = 0.0;
            foreach (SeriesPoint p in sp)
            {
                total += (double)(p.Value);
            }

            // ToString uses the current culture, not the culture argument; when the Tag is not a
            // DataSeries, the result ends with a space and no unit.
            return total.ToString() + " " + ((value as BarSideBySideSeries2D)?.Tag as SolroNor.Classes.DataSeries)?.Unit;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException();
        }
    }
}
