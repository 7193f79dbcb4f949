/*
 * Hosts a DevExpress pie chart that shows itself only while its view model has data, and reports
 * which slice the user picks. Both the dependency-property change callback and the CLR setter
 * decide visibility from Data.Count. Mouse move and mouse up hit-test the chart at the pointer.
 * Moving over a slice shows a hand cursor. Releasing over a slice raises SeriesPointClicked with
 * that point's argument.
 */
using SolroNor.ViewModels;
using DevExpress.Xpf.Charts;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace SolroNor.Controls
{
    /// <summary>
    /// Carries the argument of the clicked pie slice.
    /// </summary>
    public class SeriesPointClickedEventArgs : EventArgs
    {
        public string SeriesPoint { get; set; }
    }

    /// <summary>
    /// Interaction logic for PieGraphControl.xaml
    /// </summary>
    public partial class PieGraphControl : UserControl
    {

        public event EventHandler<SeriesPointClickedEventArgs> SeriesPointClicked;

        /// <summary>
        /// The change callback runs whenever the value changes, including changes made by bindings
        /// that bypass the CLR setter.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty
            = DependencyProperty.Register("ViewModel", typeof(SolroNor.ViewModels.PieGraphViewModel), typeof(PieGraphControl),
                new FrameworkPropertyMetadata(new PieGraphViewModel(), OnViewModelChanged));

        public SolroNor.ViewModels.PieGraphViewModel ViewModel
        {
            get { return (SolroNor.ViewModels.PieGraphViewModel)GetValue(ViewModelProperty); }
            // The chart's visibility follows the assigned view model, whether set here, by a binding
            // or by a direct SetValue. Null or empty data collapses the chart.
            set 
            { 
                SetValue(ViewModelProperty, value);
                if(value?.Data.Count > 0)
                    pieControl.Visibility = Visibility.Visible;
                else
                    pieControl.Visibility = Visibility.Collapsed;
            }
        }

        public PieGraphControl()
        {
            InitializeComponent();
        }

        public PieGraphControl(PieGraphViewModel viewModel)
        {
            InitializeComponent();
            ViewModel = viewModel;
        }

        /// <summary>
        /// Static callback required by the property metadata; d is the owning control.
        /// </summary>
        private static void OnViewModelChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            PieGraphControl control = (PieGraphControl)d;
            PieGraphViewModel value = (PieGraphViewModel)e.NewValue;
            // A null view model or an empty Data collection collapses the chart; with three points
            // the chart is shown.
            if(value?.Data.Count > 0)
                control.pieControl.Visibility = Visibility.Visible;
            else
                control.pieControl.Visibility = Visibility.Collapsed;
        }

        private void pieControl_MouseUp(object sender, MouseButtonEventArgs e)
        {
            // The position is taken relative to the chart, so the hit test works in the chart's
            // coordinates.
            ChartHitInfo hitInfo = pieControl.CalcHitInfo(e.GetPosition(pieControl));

            if(hitInfo.InSeriesPoint)
            {
                SeriesPointClickedEventArgs Args = new SeriesPointClickedEventArgs();
                // Only the point's argument is passed on, not its value.
                Args.SeriesPoint = hitInfo.SeriesPoint.Argument;
                SeriesPointClicked?.Invoke(this, Args);
            }
        }

        private void pieControl_MouseMove(object sender, MouseEventArgs e)
        {
            ChartHitInfo hitInfo = pieControl.CalcHitInfo(e.GetPosition(pieControl));

            if (hitInfo.InSeriesPoint)
            {
                // The hand cursor marks a slice that can be clicked, matching the mouse-up
                // handler's hit test.
                this.Cursor = Cursors.Hand;
            }
            else
                this.Cursor = Cursors.Arrow;
        }
    }
}
