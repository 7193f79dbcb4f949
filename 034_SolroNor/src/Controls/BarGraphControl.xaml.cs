/*
 * Hosts a DevExpress bar chart and, when built from a BarGraphViewModel, configures both axes from
 * it. The view model goes into the ViewModel dependency property first. Each axis then gets scale
 * options chosen by its ScaleOptions value: numeric, time span, or date-time for anything else. On
 * the numeric axes a positive grid spacing fixes the interval, and zero or less switches to an
 * automatic grid. A day-aligned date-time X axis labels points by weekday name unless some series
 * holds more than seven points, in which case it uses month/day.
 */
using SolroNor.Classes;
using SolroNor.ViewModels;
using System;
using System.Windows;
using System.Windows.Controls;

namespace SolroNor.Controls
{
    /// <summary>
    /// Interaction logic for BarGraphControl.xaml
    /// </summary>
    public partial class BarGraphControl : UserControl
    {
        /// <summary>
        /// WPF shares a metadata default value, so every control that never sets ViewModel uses
        /// this one BarGraphViewModel instance.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty
            = DependencyProperty.Register("ViewModel", typeof(SolroNor.ViewModels.BarGraphViewModel), typeof(BarGraphControl),
                new FrameworkPropertyMetadata(new BarGraphViewModel()));

        public SolroNor.ViewModels.BarGraphViewModel ViewModel
        {
            get { return (SolroNor.ViewModels.BarGraphViewModel)GetValue(ViewModelProperty); }
            set { SetValue(ViewModelProperty, value); }
        }

        /// <summary>
        /// Applies no axis configuration; the axes keep whatever InitializeComponent set up.
        /// </summary>
        public BarGraphControl()
        {
            InitializeComponent();
        }

        public BarGraphControl(BarGraphViewModel barGraphViewModel)
        {
            InitializeComponent();
            // ViewModel must be assigned before the axis code because the day-label loop below
            // reads ViewModel.Data.
            ViewModel = barGraphViewModel;
            
            if(barGraphViewModel.XAxisScaleOptions == Helpers.Utility.ScaleOptions.Numeric)
            {
                // A positive spacing fixes the grid interval, for example 5 gives a grid line
                // every 5 units; zero or negative turns AutoGrid on and lets the chart choose.
                if (barGraphViewModel.XAxisGridSpacing > 0)
                    XAxis.NumericScaleOptions = new DevExpress.Xpf.Charts.ManualNumericScaleOptions { AutoGrid = false, GridSpacing = barGraphViewModel.XAxisGridSpacing };
                else
                    XAxis.NumericScaleOptions = new DevExpress.Xpf.Charts.ManualNumericScaleOptions { AutoGrid = true };
            }
            else if (barGraphViewModel.XAxisScaleOptions == Helpers.Utility.ScaleOptions.TimeSpan)
            {
                // Unlike the numeric branch, the spacing is passed as given here, even when it is
                // zero or negative.
                XAxis.TimeSpanScaleOptions = new DevExpress.Xpf.Charts.ManualTimeSpanScaleOptions 
                { 
                    AutoGrid = false, 
                    GridAlignment = barGraphViewModel.XAxisTimeSpanAlignment, 
                    GridSpacing = barGraphViewModel.XAxisGridSpacing 
                };
            }
            else
            {
                // Reached for any ScaleOptions value other than Numeric and TimeSpan.
                XAxis.DateTimeScaleOptions = new DevExpress.Xpf.Charts.ManualDateTimeScaleOptions 
                { 
                    AutoGrid = false,
                    GridAlignment = barGraphViewModel.XAxisDateTimeAlignment,
                    GridSpacing = barGraphViewModel.XAxisGridSpacing
                };

                // Reads the alignment back from the options just assigned, so this compares
                // XAxisDateTimeAlignment with Day.
                if((XAxis.DateTimeScaleOptions as DevExpress.Xpf.Charts.ManualDateTimeScaleOptions).GridAlignment == DevExpress.Xpf.Charts.DateTimeGridAlignment.Day)
                {
                    XAxis.Label = new DevExpress.Xpf.Charts.AxisLabel { TextPattern = "{V:ddd}" };
                    // A single series with more than seven points switches the labels to MM/dd,
                    // and later series cannot switch them back; series of 5 and 10 points give
                    // MM/dd, two series of 7 points keep weekday names.
                    foreach(DataSeries d in ViewModel.Data)
                    {
                        if(d.Points.Count > 7)
                            XAxis.Label.TextPattern = "{V:MM/dd}";
                    }
                }
            }


            // The Y axis uses continuous rather than manual scale options and sets no grid
            // alignment.
            if(barGraphViewModel.YAxisScaleOptions == Helpers.Utility.ScaleOptions.Numeric)
            {
                if (barGraphViewModel.YAxisGridSpacing > 0) 
                {
                    YAxis.NumericScaleOptions = new DevExpress.Xpf.Charts.ContinuousNumericScaleOptions 
                    { 
                        AutoGrid = false,
                        GridSpacing = barGraphViewModel.YAxisGridSpacing 
                    };
                }
                else
                {
                    YAxis.NumericScaleOptions = new DevExpress.Xpf.Charts.ContinuousNumericScaleOptions 
                    { 
                        AutoGrid = true
                    };
                }
            }
            else if (barGraphViewModel.YAxisScaleOptions == Helpers.Utility.ScaleOptions.TimeSpan)
            {
                YAxis.TimeSpanScaleOptions = new DevExpress.Xpf.Charts.ContinuousTimeSpanScaleOptions 
                {
                    AutoGrid = false,
                    GridSpacing = barGraphViewModel.YAxisGridSpacing
                };
            }
            else
            {
                // Any value other than Numeric and TimeSpan falls back to date-time, with the
                // spacing passed as given.
                YAxis.DateTimeScaleOptions = new DevExpress.Xpf.Charts.ContinuousDateTimeScaleOptions 
                { 
                    AutoGrid = false,
                    GridSpacing = barGraphViewModel.YAxisGridSpacing
                };
            }
        }
    }
}
