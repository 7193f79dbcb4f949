/*
 * Hosts a DevExpress line chart and configures its axes from a LineGraphViewModel when constructed
 * with one. The view model is stored first. Each axis then gets numeric, time-span or date-time
 * scale options chosen by its ScaleOptions value, with date-time taken for anything else.
 * Automatic grid is turned off on every branch, so the view model's spacing is passed to the chart
 * as is, even when it is zero. A day-aligned date-time X axis shows weekday names, or month/day
 * once any series has more than seven points.
 */
using SolroNor.Classes;
using SolroNor.ViewModels;
using System;
using System.Windows;
using System.Windows.Controls;

namespace SolroNor.Controls
{
    /// <summary>
    /// Interaction logic for LineGraphControl.xaml
    /// </summary>
    public partial class LineGraphControl : UserControl
    {
        /// <summary>
        /// The default value in the metadata is one LineGraphViewModel instance, shared by every
        /// control that never sets ViewModel.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty
            = DependencyProperty.Register("ViewModel", typeof(SolroNor.ViewModels.LineGraphViewModel), typeof(LineGraphControl),
                new FrameworkPropertyMetadata(new LineGraphViewModel()));

        public SolroNor.ViewModels.LineGraphViewModel ViewModel
        {
            get { return (SolroNor.ViewModels.LineGraphViewModel)GetValue(ViewModelProperty); }
            set { SetValue(ViewModelProperty, value); }
        }

        /// <summary>
        /// Applies no axis configuration.
        /// </summary>
        public LineGraphControl()
        {
            InitializeComponent();
        }

        public LineGraphControl(LineGraphViewModel lineGraphViewModel)
        {
            InitializeComponent();
            // Must come before the axis setup because the day-label loop reads ViewModel.Data.
            ViewModel = lineGraphViewModel;

            // Unlike the bar graph, there is no check for a positive spacing, so a spacing of zero
            // is passed to the chart with AutoGrid off.
            if (lineGraphViewModel.XAxisScaleOptions == Helpers.Utility.ScaleOptions.Numeric)
            {
                XAxis.NumericScaleOptions = new DevExpress.Xpf.Charts.ManualNumericScaleOptions { AutoGrid = false, GridSpacing = lineGraphViewModel.XAxisGridSpacing };
            }
            else if (lineGraphViewModel.XAxisScaleOptions == Helpers.Utility.ScaleOptions.TimeSpan)
            {
                XAxis.TimeSpanScaleOptions = new DevExpress.Xpf.Charts.ManualTimeSpanScaleOptions 
                { 
                    AutoGrid = false, 
                    GridAlignment = lineGraphViewModel.XAxisTimeSpanAlignment, 
                    GridSpacing = lineGraphViewModel.XAxisGridSpacing 
                };
            }
            else
            {
                // Taken for any ScaleOptions value other than Numeric and TimeSpan.
                XAxis.DateTimeScaleOptions = new DevExpress.Xpf.Charts.ManualDateTimeScaleOptions 
                { 
                    AutoGrid = false,
                    GridAlignment = lineGraphViewModel.XAxisDateTimeAlignment,
                    GridSpacing = lineGraphViewModel.XAxisGridSpacing
                };
                if ((XAxis.DateTimeScaleOptions as DevExpress.Xpf.Charts.ManualDateTimeScaleOptions).GridAlignment == DevExpress.Xpf.Charts.DateTimeGridAlignment.Day)
                {
                    XAxis.Label = new DevExpress.Xpf.Charts.AxisLabel { TextPattern = "{V:ddd}" };
                    // Once any series exceeds seven points the labels become MM/dd; for example,
                    // series of 3 and 8 points give MM/dd, while series of 7 points keep weekday
                    // names.
                    foreach (DataSeries d in ViewModel.Data)
                    {
                        if (d.Points.Count > 7)
                            XAxis.Label.TextPattern = "{V:MM/dd}";
                    }
                }
            }


            // Continuous options with a fixed spacing; no grid alignment is set on the Y axis.
            if (lineGraphViewModel.YAxisScaleOptions == Helpers.Utility.ScaleOptions.Numeric)
            {
                YAxis.NumericScaleOptions = new DevExpress.Xpf.Charts.ContinuousNumericScaleOptions 
                { 
                    AutoGrid = false, 
                    GridSpacing = lineGraphViewModel.YAxisGridSpacing 
                };
            }
            else if (lineGraphViewModel.YAxisScaleOptions == Helpers.Utility.ScaleOptions.TimeSpan)
            {
                YAxis.TimeSpanScaleOptions = new DevExpress.Xpf.Charts.ContinuousTimeSpanScaleOptions 
                { 
                    AutoGrid = false, 
                    GridSpacing = lineGraphViewModel.YAxisGridSpacing 
                };
            }
            else
            {
                YAxis.DateTimeScaleOptions = new DevExpress.Xpf.Charts.ContinuousDateTimeScaleOptions 
                { 
                    AutoGrid = false,
                    GridSpacing = lineGraphViewModel.YAxisGridSpacing
                };
            }
        }
    }
}
