/*
 * Hosts an activity view model in a user control and exposes chart settings (day count, palette,
 * rotation, labels, legend) as dependency properties for XAML binding. A toggle button drives a
 * date-range popup: Apply commits the typed day count to its binding source and then unchecks the
 * toggle, while Close only unchecks it. A flag set when the popup closes, and read by the toggle's
 * Checked handler, keeps a click on the toggle from reopening the popup that the same click just
 * closed. Typed day-count input is filtered to digits.
 */
using DevExpress.Xpf.Charts;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Input;
using SolroNor.ViewModels;
using System.Text.RegularExpressions;
using SolroNor.Classes;

namespace SolroNor.Controls
{
    public partial class ActivityDetailControl : UserControl
    {
        #region Properties
        /// <summary>
        /// The default view model is built once at registration and is shared by every instance
        /// that does not set its own.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty =
           DependencyProperty.Register(
               "ViewModel", typeof(ActivityDetailViewModel),
               typeof(ActivityDetailControl), new FrameworkPropertyMetadata(new ActivityDetailViewModel(null, "", false, 0d, "", true)));
        public ActivityDetailViewModel ViewModel
        {
            get { return (ActivityDetailViewModel)GetValue(ViewModelProperty); }
            set { SetValue(ViewModelProperty, value); }
        }

        // Using a DependencyProperty as the backing store for Days.  This enables animation, styling, binding, etc...
        public static readonly DependencyProperty DaysProperty =
            DependencyProperty.Register("Days", typeof(int), typeof(ActivityDetailControl), new FrameworkPropertyMetadata(7));

        /// <summary>
        /// Defaults to 7 when nothing sets it.
        /// </summary>
        public int Days
        {
            get { return (int)GetValue(DaysProperty); }
            set { SetValue(DaysProperty, value); }
        }

        // Using a DependencyProperty as the backing store for Palette.  This enables animation, styling, binding, etc...
        public static readonly DependencyProperty PaletteProperty =
            DependencyProperty.Register("Palette", typeof(CustomPalette), typeof(ActivityDetailControl), new FrameworkPropertyMetadata(new CustomPalette()));
        public CustomPalette Palette
        {
            get { return (CustomPalette)GetValue(PaletteProperty); }
            set { SetValue(PaletteProperty, value); }
        }

        // Using a DependencyProperty as the backing store for Rotated.  This enables animation, styling, binding, etc...
        public static readonly DependencyProperty RotatedProperty =
            DependencyProperty.Register("Rotated", typeof(bool), typeof(ActivityDetailControl), new FrameworkPropertyMetadata(false));

        public bool Rotated
        {
            get { return (bool)GetValue(RotatedProperty); }
            set { SetValue(RotatedProperty, value); }
        }

        // Using a DependencyProperty as the backing store for LabelsVisibilityProperty.  This enables animation, styling, binding, etc...
        public static readonly DependencyProperty LabelsVisibilityProperty =
            DependencyProperty.Register("LabelsVisibility", typeof(bool), typeof(ActivityDetailControl), new FrameworkPropertyMetadata(false));

        public bool LabelsVisibility
        {
            get { return (bool)GetValue(LabelsVisibilityProperty); }
            set { SetValue(LabelsVisibilityProperty, value); }
        }

        public static readonly DependencyProperty LegendVisibilityProperty =
            DependencyProperty.Register("LegendVisibility", typeof(System.Windows.Visibility), typeof(ActivityDetailControl), new FrameworkPropertyMetadata(System.Windows.Visibility.Visible));

        public System.Windows.Visibility LegendVisibility
        {
            get { return (System.Windows.Visibility)GetValue(LegendVisibilityProperty); }
            set { SetValue(LegendVisibilityProperty, value); }
        }

        /// <summary>
        /// Set by dateRangePopup_Closed and consumed by DateRangeOptionsToggle_Checked; it is true
        /// only between a popup close with the pointer on the toggle and the next Checked event.
        /// </summary>
        private bool _preventDateRangeOptionsToggleChecked = false;
        #endregion

        #region Constructors
        public ActivityDetailControl()
        {
            InitializeComponent();
        }
        #endregion

        #region Event Handlers
        private void btnApply_Click(object sender, RoutedEventArgs e)
        {
            // Pushes the text box's current text to its bound source now, so Apply is what commits
            // the value; the popup is closed only after the commit.
            daysTextBox.GetBindingExpression(TextBox.TextProperty).UpdateSource();
            closePopup();
        }

        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            closePopup();
        }

        private void dateRangePopup_MouseUp(object sender, MouseButtonEventArgs e)
        {
            // Marks a mouse-up inside the popup as handled so it stops bubbling to elements
            // outside the popup.
            e.Handled = true;
        }

        private void DateRangeOptionsToggle_Checked(object sender, RoutedEventArgs e)
        {
            // When the popup closed because the pointer was on the toggle, that same click goes on
            // to check the toggle again; this undoes that one Checked event and clears the flag,
            // so the click only closes.
            if (_preventDateRangeOptionsToggleChecked)
            {
                _preventDateRangeOptionsToggleChecked = false;
                closePopup();
            }
        }

        #endregion

        #region Methods
        public void closePopup()
        {
            // Closing works through the toggle's checked state; the popup is not touched directly
            // here.
            DateRangeOptionsToggle.IsChecked = false;
        }
        #endregion

        private void dateRangePopup_Closed(object sender, EventArgs e)
        {
            // Records whether the pointer sits on the toggle at the moment of closing, as with a
            // click on the toggle while the popup is open; any other close leaves the flag false.
            _preventDateRangeOptionsToggleChecked = DateRangeOptionsToggle.IsMouseDirectlyOver;
        }

        private void NumberValidationTextBox(object sender, TextCompositionEventArgs e)
        {
            Regex regex = new Regex("[^0-9]+");
            // Rejects the typed text if it contains any non-digit: '7' passes, while 'a', '-' or
            // '.' is blocked.
            e.Handled = regex.IsMatch(e.Text);
        }
    }
}
