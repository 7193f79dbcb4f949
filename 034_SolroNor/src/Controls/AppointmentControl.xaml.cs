/*
 * Shows a strip of seven date buttons, Sunday through Saturday of the current week, and a grid of
 * appointments from the bound view model. InitializeDateFormat fixes today's weekday and the
 * week's Sunday, then SetSelectedStyle restyles the buttons. DateClick maps a clicked button to a
 * weekday index, restyles the strip, and raises DateChanged with the matching date.
 * OpenAppointment reads the grid's selected row and raises DashboardAppointmentClicked with its
 * event ID. The named buttons must exist before any styling, so both constructors run
 * InitializeComponent first.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using SolroNor.Classes;
using SolroNor.ViewModels;

namespace SolroNor.Controls
{
    public partial class AppointmentControl : UserControl, INotifyPropertyChanged
    {
        #region Properties
        // Using a DependencyProperty as the backing store
        public static readonly DependencyProperty AppointmentsViewModelProperty =
         DependencyProperty.Register(
             "AppointmentsViewModel", typeof(AppointmentViewModel),
             typeof(AppointmentControl), new FrameworkPropertyMetadata(new AppointmentViewModel(null, null, null, null, true)));

        /// <summary>
        /// Backed by a dependency property whose default view model is built once at registration
        /// and shared by every instance that does not set its own.
        /// </summary>
        public AppointmentViewModel AppointmentsViewModel
        {
            get { return (AppointmentViewModel)GetValue(AppointmentsViewModelProperty); }
            set { SetValue(AppointmentsViewModelProperty, value); }
        }
        #endregion

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// CallerMemberName fills name with the calling member, so a property setter can call this
        /// with no argument; nothing is raised when no handler is attached.
        /// </summary>
        protected void OnPropertyChanged([CallerMemberName] string name = null)
        {
            if (PropertyChanged != null)
                PropertyChanged(this, new PropertyChangedEventArgs(name));
        }
        /// <summary>
        /// Raised by DateClick with the chosen day, computed as the week's Sunday plus the selected
        /// index.
        /// </summary>
        public event EventHandler<DateTime> DateChanged;
        /// <summary>
        /// Carries the EventID of the appointment selected in the grid.
        /// </summary>
        public event EventHandler<int> DashboardAppointmentClicked;

        /// <summary>
        /// Name of the last clicked date button, such as "bDayThreeDate"; null until a button is
        /// clicked.
        /// </summary>
        private string _selectedDate;
        /// <summary>
        /// Today's weekday as 0 (Sunday) to 6 (Saturday), fixed when InitializeDateFormat runs.
        /// </summary>
        private int _todaysDayOfWeek;
        /// <summary>
        /// Index 0 to 6 of the highlighted button; bDayOneDate is 0 and bDaySevenDate is 6.
        /// </summary>
        private int _selectedDayOfWeek;
        /// <summary>
        /// Midnight of the Sunday that starts the current week; every clicked date is an offset
        /// from it.
        /// </summary>
        private DateTime _startOfWeek;

        #region Constuctors
        public AppointmentControl()
        {
            // InitializeComponent must come first: InitializeDateFormat styles the named buttons,
            // which are null until the XAML is loaded.
            InitializeComponent();
            InitializeDateFormat();
        }
        public AppointmentControl(AppointmentViewModel appointmentViewModel)
        {
            InitializeComponent();
            InitializeDateFormat();
            // Set after the date strip is prepared, replacing the shared default view model.
            this.AppointmentsViewModel = appointmentViewModel;
        }
        #endregion
        #region Event Methods

        public void InitializeDateFormat()
        {
            var today = DateTime.Today.ToLongDateString();
            // DayOfWeek converts to 0 for Sunday up to 6 for Saturday. If today is Wednesday this
            // gives 3, and the start of week below is today minus 3 days, the Sunday before.
            _todaysDayOfWeek = Convert.ToInt32(DateTime.Today.DayOfWeek);
            _startOfWeek = DateTime.Today.AddDays(-1 * _todaysDayOfWeek);
            // Today starts out selected, so SetSelectedStyle gives it the selected style and no
            // button gets the today style yet.
            _selectedDayOfWeek = _todaysDayOfWeek;
            SetSelectedStyle();
        }

        public void OpenAppointment(Object sender, RoutedEventArgs e)
        {
            DataGrid _sender = sender as DataGrid;

            // With no row selected there is nothing to open, so no event is raised.
            if (_sender.SelectedItem == null)
            {
                return;
            }

            DashboardAppointment activeRow = _sender.SelectedItem as DashboardAppointment;
            DashboardAppointmentClicked?.Invoke(this, activeRow.EventID);
        }

        public void DateClick(Object sender, RoutedEventArgs e)
        {
            // The clicked button comes from OriginalSource, and its Name tells which of the seven
            // days it is.
            Button _sender = e.OriginalSource as Button;
            _selectedDate = _sender.Name;

            //update style
            if (_selectedDate != null)
            {
                // Each button name maps to a fixed weekday index; a name outside these seven
                // leaves the index, and so the raised date, as it was.
                if (_selectedDate == "bDayOneDate")
                {

                    bDayOneDate.Style = this.FindResource("DateControlButtonWeekend") as Style;
                    _selectedDayOfWeek = 0;
                }
                else if (_selectedDate == "bDayTwoDate")
                {

                    bDayTwoDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                    _selectedDayOfWeek = 1;
                }
                else if (_selectedDate == "bDayThreeDate")
                {

                    bDayThreeDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                    _selectedDayOfWeek = 2;
                }
                else if (_selectedDate == "bDayFourDate")
                {

                    bDayFourDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                    _selectedDayOfWeek = 3;
                }
                else if (_selectedDate == "bDayFiveDate")
                {

                    bDayFiveDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                    _selectedDayOfWeek = 4;
                }
                else if (_selectedDate == "bDaySixDate")
                {

                    bDaySixDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                    _selectedDayOfWeek = 5;
                }
                else if (_selectedDate == "bDaySevenDate")
                {

                    bDaySevenDate.Style = this.FindResource("DateControlButtonWeekend") as Style;
                    _selectedDayOfWeek = 6;
                }
            }
            // SetSelectedStyle restyles all seven buttons afterwards, so the final look comes from
            // it. Example: with today Wednesday, clicking bDayFiveDate sets index 4 and raises the
            // Thursday of this week.
            SetSelectedStyle();
            DateChanged?.Invoke(this, (_startOfWeek.AddDays(_selectedDayOfWeek)));
        }
        /// <summary>
        /// Applies styles in two passes: first every button gets the selected, weekend (first and
        /// last) or weekday style by position, then, if today is not the selected day, today's
        /// button gets the today style. An index outside 0 to 6 matches no branch and leaves the
        /// styles unchanged.
        /// </summary>
        public void SetSelectedStyle()
        {
            //sets all to default
            //set selected

            if (_selectedDayOfWeek == 0)
            {
                bDayOneDate.Style = this.FindResource("SelectedDateControlButton") as Style;
                bDayTwoDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDayThreeDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDayFourDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDayFiveDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDaySixDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDaySevenDate.Style = this.FindResource("DateControlButtonWeekend") as Style;
            }
            else if (_selectedDayOfWeek == 1)
            {
                bDayOneDate.Style = this.FindResource("DateControlButtonWeekend") as Style;
                bDayTwoDate.Style = this.FindResource("SelectedDateControlButton") as Style;
                bDayThreeDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDayFourDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDayFiveDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDaySixDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDaySevenDate.Style = this.FindResource("DateControlButtonWeekend") as Style;
            }
            else if (_selectedDayOfWeek == 2)
            {
                bDayOneDate.Style = this.FindResource("DateControlButtonWeekend") as Style;
                bDayTwoDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDayThreeDate.Style = this.FindResource("SelectedDateControlButton") as Style;
                bDayFourDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDayFiveDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDaySixDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDaySevenDate.Style = this.FindResource("DateControlButtonWeekend") as Style;
            }
            else if (_selectedDayOfWeek == 3)
            {
                bDayOneDate.Style = this.FindResource("DateControlButtonWeekend") as Style;
                bDayTwoDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDayThreeDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDayFourDate.Style = this.FindResource("SelectedDateControlButton") as Style;
                bDayFiveDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDaySixDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDaySevenDate.Style = this.FindResource("DateControlButtonWeekend") as Style;
            }
            else if (_selectedDayOfWeek == 4)
            {
                bDayOneDate.Style = this.FindResource("DateControlButtonWeekend") as Style;
                bDayTwoDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDayThreeDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDayFourDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDayFiveDate.Style = this.FindResource("SelectedDateControlButton") as Style;
                bDaySixDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDaySevenDate.Style = this.FindResource("DateControlButtonWeekend") as Style;
            }
            else if (_selectedDayOfWeek == 5)
            {
                bDayOneDate.Style = this.FindResource("DateControlButtonWeekend") as Style;
                bDayTwoDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDayThreeDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDayFourDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDayFiveDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDaySixDate.Style = this.FindResource("SelectedDateControlButton") as Style;
                bDaySevenDate.Style = this.FindResource("DateControlButtonWeekend") as Style;
            }
            else if (_selectedDayOfWeek == 6)
            {
                bDayOneDate.Style = this.FindResource("DateControlButtonWeekend") as Style;
                bDayTwoDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDayThreeDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDayFourDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDayFiveDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDaySixDate.Style = this.FindResource("WeekdayDateControlButton") as Style;
                bDaySevenDate.Style = this.FindResource("SelectedDateControlButton") as Style;
            }

            //sets today's date to special style
            if (_selectedDayOfWeek != _todaysDayOfWeek)
            {
                if (_todaysDayOfWeek == 0)
                {
                    bDayOneDate.Style = this.FindResource("TodayDateControlButton") as Style;

                }
                else if (_todaysDayOfWeek == 1)
                {
                    bDayTwoDate.Style = this.FindResource("TodayDateControlButton") as Style;

                }
                else if (_todaysDayOfWeek == 2)
                {
                    bDayThreeDate.Style = this.FindResource("TodayDateControlButton") as Style;

                }
                else if (_todaysDayOfWeek == 3)
                {
                    bDayFourDate.Style = this.FindResource("TodayDateControlButton") as Style;

                }
                else if (_todaysDayOfWeek == 4)
                {
                    bDayFiveDate.Style = this.FindResource("TodayDateControlButton") as Style;

                }
                else if (_todaysDayOfWeek == 5)
                {
                    bDaySixDate.Style = this.FindResource("TodayDateControlButton") as Style;

                }
                else if (_todaysDayOfWeek == 6)
                {
                    bDaySevenDate.Style = this.FindResource("TodayDateControlButton") as Style;

                }

            }
        }
        #endregion
    }
}
