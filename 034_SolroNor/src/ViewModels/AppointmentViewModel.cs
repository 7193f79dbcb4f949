/*
 * Bindable state for a week view of appointments: the appointment list, a count label, a display
 * date, seven day numbers, and an empty-state flag and message. Setting DaysOfWeek copies its
 * first seven entries into DayOneDate through DaySevenDate, and each of those raises its own
 * notification. Later edits inside that collection are not copied. Only assigning a whole new
 * collection refreshes the seven day properties. The Appointments getter replaces a null list with
 * a new empty one.
 */
using System.Collections.ObjectModel;
using SolroNor.Classes;
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace SolroNor.ViewModels
{
    public class AppointmentViewModel : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;
        protected void OnPropertyChanged([CallerMemberName] string name = null)
        {
            this.PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
        }

        /// <summary>
        /// The initializer bypasses the setter, so the seven day properties stay 0 until DaysOfWeek
        /// is assigned.
        /// </summary>
        private ObservableCollection<int> _daysOfWeek = new ObservableCollection<int>();
        public ObservableCollection<int> DaysOfWeek {
            get => _daysOfWeek;
            set {
                _daysOfWeek = value;
                // A null collection is stored and notified but leaves the seven day values as they
                // were. A non-null collection needs at least seven items. With fewer, the indexer
                // throws ArgumentOutOfRangeException after the earlier days have already been set.
                // Items past the seventh are ignored.
                if (_daysOfWeek != null)
                {
                    // Index 0 goes to DayOneDate. For example, {3,4,5,6,7,8,9} sets DayOneDate to
                    // 3 and DaySevenDate to 9.
                    DayOneDate = DaysOfWeek[0];
                    DayTwoDate = DaysOfWeek[1];
                    DayThreeDate = DaysOfWeek[2];
                    DayFourDate = DaysOfWeek[3];
                    DayFiveDate = DaysOfWeek[4];
                    DaySixDate = DaysOfWeek[5];
                    DaySevenDate = DaysOfWeek[6];
                }
                OnPropertyChanged("DaysOfWeek");
            }
        }

        /// <summary>
        /// Stored as text, exactly as the constructor's number argument is passed.
        /// </summary>
        private string _appointmentsCount;
        public string AppointmentsCount { get => _appointmentsCount; set {
                _appointmentsCount = value;
                OnPropertyChanged("AppointmentsCount");
            } }

        private string _displayDate;
        public string DisplayDate { get => _displayDate; set {
                _displayDate = value;
                OnPropertyChanged("DisplayDate");
            } }

        private int _dayOneDate;
        public int DayOneDate
        {
            get => _dayOneDate; set
            {
                _dayOneDate = value;
                OnPropertyChanged("DayOneDate");
            }
        }

        private int _dayTwoDate;
        public int DayTwoDate
        {
            get => _dayTwoDate; set
            {
                _dayTwoDate = value;
                OnPropertyChanged("DayTwoDate");
            }
        }

        private int _dayThreeDate;
        public int DayThreeDate
        {
            get => _dayThreeDate; set
            {
                _dayThreeDate = value;
                OnPropertyChanged("DayThreeDate");
            }
        }

        private int _dayFourDate;
        public int DayFourDate
        {
            get => _dayFourDate; set
            {
                _dayFourDate = value;
                OnPropertyChanged("DayFourDate");
            }
        }

        private int _dayFiveDate;
        public int DayFiveDate
        {
            get => _dayFiveDate; set
            {
                _dayFiveDate = value;
                OnPropertyChanged("DayFiveDate");
            }
        }

        private int _daySixDate;
        public int DaySixDate
        {
            get => _daySixDate; set
            {
                _daySixDate = value;
                OnPropertyChanged("DaySixDate");
            }
        }

        private int _daySevenDate;
        public int DaySevenDate
        {
            get => _daySevenDate; set
            {
                _daySevenDate = value;
                OnPropertyChanged("DaySevenDate");
            }
        }

        private bool _isEmpty;
        public bool IsEmpty { get => _isEmpty; set {
                _isEmpty = value;
                OnPropertyChanged("IsEmpty");
            }
        }

        private string _emptyStateString;
        public string EmptyStateString
        {
            get => _emptyStateString;
            set
            {
                _emptyStateString = value;
                OnPropertyChanged("EmptyStateString");
            }
        }

        ObservableCollection<DashboardAppointment> _appointments = new ObservableCollection<DashboardAppointment>();
        /// <summary>
        /// A null list, whether from the setter or the constructor, is swapped for a new empty one
        /// on the next read. The swap raises no notification, but reads never return null.
        /// </summary>
        public ObservableCollection<DashboardAppointment> Appointments { get { 
                if (_appointments == null)
                {
                    _appointments = new ObservableCollection<DashboardAppointment>();
                }
                return _appointments; 
            } set{ _appointments = value; OnPropertyChanged("Appointments"); } }

        /// <summary>
        /// Leaves defaults: empty collections, all seven days at 0, null strings and IsEmpty false.
        /// </summary>
        public AppointmentViewModel()
        {

        }

        /// <summary>
        /// DaysOfWeek goes through its setter, so the seven day properties are filled here too. The
        /// empty-state message is fixed rather than passed in.
        /// </summary>
        public AppointmentViewModel(ObservableCollection<DashboardAppointment> appointments, string number, ObservableCollection<int> daysOfWeek, string displayDate, bool isEmpty)
        {
            Appointments = appointments;
            AppointmentsCount = number;
            DaysOfWeek = daysOfWeek;
            DisplayDate = displayDate;
            IsEmpty = isEmpty;
            EmptyStateString = "Congratulations you have no Appointments";
        }
    }
}
