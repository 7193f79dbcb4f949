/*
 * Abstract base holding the shared state of XY charts: series data plus axis settings. Three
 * constructors pick the X-axis kind from their second parameter's type. A bare double gives
 * Numeric, a TimeSpanAlignment gives TimeSpan, and a DateTimeAlignment gives DateTime, with the
 * alignment converted to the DevExpress type through Utility's shared converter. Only Data raises
 * PropertyChanged. The axis properties are plain auto-properties, so changing them after
 * construction does not update bindings.
 */
using SolroNor.Helpers;
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using static SolroNor.Helpers.Utility;
using SolroNor.Classes;

namespace SolroNor.ViewModels
{
    public abstract class XYGraphViewModel : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;
        protected void OnPropertyChanged([CallerMemberName] string name = null)
        {
            this.PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
        }

        private ObservableCollection<DataSeries> _data;
        public ObservableCollection<DataSeries> Data
        {
            get
            {
                return _data;
            }

            set
            {
                _data = value;
                OnPropertyChanged("Data");
            }
        }



        /// <summary>
        /// Only the alignment property matching this value is set by a constructor. The other one
        /// keeps its default.
        /// </summary>
        public ScaleOptions XAxisScaleOptions { get; set; }
        public DevExpress.Xpf.Charts.TimeSpanGridAlignment XAxisTimeSpanAlignment { get; set; }
        public DevExpress.Xpf.Charts.DateTimeGridAlignment XAxisDateTimeAlignment { get; set; }
       
        public double XAxisGridSpacing { get; set; }

        public ScaleOptions YAxisScaleOptions { get; set; }
        public double YAxisGridSpacing { get; set; }

        /// <summary>
        /// For example, (data, 5, Numeric, 10) gives a numeric X axis with spacing 5 and a numeric
        /// Y axis with spacing 10, and sets neither alignment.
        /// </summary>
        public XYGraphViewModel(ObservableCollection<DataSeries> data , double xAxisGridSpacing, ScaleOptions yAxisScaleOptions, double yAxisGridSpacing)
        {
            Data = data;
            XAxisScaleOptions = ScaleOptions.Numeric;
            XAxisGridSpacing = xAxisGridSpacing;
            YAxisScaleOptions = yAxisScaleOptions;
            YAxisGridSpacing = yAxisGridSpacing;
        }

        public XYGraphViewModel(ObservableCollection<DataSeries> data, TimeSpanAlignment xAxisTimeSpanAlignment, double xAxisGridSpacing, ScaleOptions yAxisScaleOptions, double yAxisGridSpacing)
        {
            Data = data;
            XAxisScaleOptions = ScaleOptions.TimeSpan;
            // Runs after Data and XAxisScaleOptions are assigned. An unmapped alignment throws
            // from the converter at this point.
            XAxisTimeSpanAlignment = VELVINIXToDevExpressConverter.Convert(xAxisTimeSpanAlignment);
            XAxisGridSpacing = xAxisGridSpacing;
            YAxisScaleOptions = yAxisScaleOptions;
            YAxisGridSpacing = yAxisGridSpacing;
        }

        public XYGraphViewModel(ObservableCollection<DataSeries> data, DateTimeAlignment xAxisDateTimeAlignment, double xAxisGridSpacing, ScaleOptions yAxisScaleOptions, double yAxisGridSpacing)
        {
            Data = data;
            XAxisScaleOptions = ScaleOptions.DateTime;
            // Every one of the nine DateTimeAlignment members has a case in the converter.
            XAxisDateTimeAlignment = VELVINIXToDevExpressConverter.Convert(xAxisDateTimeAlignment);
            XAxisGridSpacing = xAxisGridSpacing;
            YAxisScaleOptions = yAxisScaleOptions;
            YAxisGridSpacing = yAxisGridSpacing;
        }

        /// <summary>
        /// Leaves Data null and both ScaleOptions at DateTime, the enum's first member, with no
        /// alignment converted.
        /// </summary>
        public XYGraphViewModel()
        {

        }
    }
}
