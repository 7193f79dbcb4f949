/*
 * Bar-chart form of XYGraphViewModel that adds no members. Each constructor hands its arguments
 * unchanged to the base constructor of the same shape. The overload chosen fixes the X axis as
 * numeric, time-span or date-time.
 */
using SolroNor.Classes;
using System.Collections.ObjectModel;
using SolroNor.Helpers;

namespace SolroNor.ViewModels
{
    public class BarGraphViewModel : XYGraphViewModel
    {
        public BarGraphViewModel(ObservableCollection<DataSeries> data, double xAxisGridSpacing, Utility.ScaleOptions yAxisScaleOptions, double yAxisGridSpacing)
            : base(data, xAxisGridSpacing, yAxisScaleOptions, yAxisGridSpacing)
        {

        }

        /// <summary>
        /// The base converts the alignment to the DevExpress type, and an unmapped value throws
        /// there.
        /// </summary>
        public BarGraphViewModel(ObservableCollection<DataSeries> data, Utility.TimeSpanAlignment xAxisTimeSpanAlignment, double xAxisGridSpacing, Utility.ScaleOptions yAxisScaleOptions, double yAxisGridSpacing)
            : base(data, xAxisTimeSpanAlignment, xAxisGridSpacing, yAxisScaleOptions, yAxisGridSpacing)
        {

        }

        public BarGraphViewModel(ObservableCollection<DataSeries> data, Utility.DateTimeAlignment xAxisDateTimeAlignment, double xAxisGridSpacing, Utility.ScaleOptions yAxisScaleOptions, double yAxisGridSpacing)
            : base(data, xAxisDateTimeAlignment, xAxisGridSpacing, yAxisScaleOptions, yAxisGridSpacing)
        {

        }

        /// <summary>
        /// Leaves Data null and both ScaleOptions at DateTime, the enum's first member.
        /// </summary>
        public BarGraphViewModel()
        {

        }
    }
}
