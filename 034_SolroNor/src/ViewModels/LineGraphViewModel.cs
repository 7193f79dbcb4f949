/*
 * Line-chart form of XYGraphViewModel with no members of its own. The three argument constructors
 * mirror the base overloads, and the one picked decides whether the X axis is numeric, time-span
 * or date-time.
 */
using System.Collections.ObjectModel;
using SolroNor.Classes;
using static SolroNor.Helpers.Utility;
using System.Runtime.CompilerServices;

namespace SolroNor.ViewModels
{
    public class LineGraphViewModel : XYGraphViewModel
    {
        public LineGraphViewModel(ObservableCollection<DataSeries> data, double xAxisGridSpacing, ScaleOptions yAxisScaleOptions, double yAxisGridSpacing)
            : base(data, xAxisGridSpacing, yAxisScaleOptions, yAxisGridSpacing)
        {

        }

        /// <summary>
        /// The Utility enums are imported statically. Alignment conversion happens in the base and
        /// throws on an unmapped value.
        /// </summary>
        public LineGraphViewModel(ObservableCollection<DataSeries> data, TimeSpanAlignment xAxisTimeSpanAlignment, double xAxisGridSpacing, ScaleOptions yAxisScaleOptions, double yAxisGridSpacing)
            : base(data, xAxisTimeSpanAlignment, xAxisGridSpacing, yAxisScaleOptions, yAxisGridSpacing)
        {

        }

        public LineGraphViewModel(ObservableCollection<DataSeries> data, DateTimeAlignment xAxisDateTimeAlignment, double xAxisGridSpacing, ScaleOptions yAxisScaleOptions, double yAxisGridSpacing)
            : base(data, xAxisDateTimeAlignment, xAxisGridSpacing, yAxisScaleOptions, yAxisGridSpacing)
        {

        }

        /// <summary>
        /// Leaves Data null and both ScaleOptions at DateTime, the enum's first member.
        /// </summary>
        public LineGraphViewModel()
        {

        }
    }


}
