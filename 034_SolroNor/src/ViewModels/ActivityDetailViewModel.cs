/*
 * Bindable state for one activity detail panel: a header, an hours total, an optional gear button,
 * a hosted UserControl and an empty-state message. Each setter stores its value, then raises
 * PropertyChanged with the property name so WPF bindings refresh. Setting Hours also rewrites
 * HoursDisplay, so the two match unless HoursDisplay is set directly afterwards.
 */
using System.Windows.Controls;
using System.Windows;
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace SolroNor.ViewModels
{
    public class ActivityDetailViewModel : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;
        /// <summary>
        /// The setters pass the property name explicitly, so the CallerMemberName default is not
        /// relied on here.
        /// </summary>
        protected void OnPropertyChanged([CallerMemberName] string name = null)
        {
            this.PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
        }


        private string _header;
        public string Header { get => _header;
            set {
                _header = value;
                OnPropertyChanged("Header");
            } }

        private double _hours;
        public double Hours { get => _hours; set {
                _hours = value;
                // Shows up to two decimals with no trailing zeros: 2.5 gives "2.5 h" and 3 gives
                // "3 h". Zero or negative hours give an empty string. HoursDisplay is notified
                // before Hours.
                HoursDisplay = Hours > 0 ? string.Format("{0:0.##} h", Hours) : string.Empty;
                OnPropertyChanged("Hours");
            } }

        private string _hoursDisplay;
        public string HoursDisplay { get => _hoursDisplay; set {
                _hoursDisplay = value;
                OnPropertyChanged("HoursDisplay");
            } }

        private Visibility _showGearButton;
        public Visibility ShowGearButton { get => _showGearButton;
            set {
                _showGearButton = value;
                OnPropertyChanged("ShowGearButton");
            } }

        private UserControl _control;
        public UserControl Control { get => _control; set {
                _control = value;
                OnPropertyChanged("Control");
            } }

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

        private bool _isEmpty;
        public bool IsEmpty {
            get => _isEmpty;
            set { _isEmpty = value; OnPropertyChanged("IsEmpty"); }
        }

        public ActivityDetailViewModel()
        {


        }

        /// <summary>
        /// Hours goes through its setter, so HoursDisplay is derived here as well.
        /// </summary>
        public ActivityDetailViewModel(UserControl control, string header, bool showGearButton, double hours, string emptyStateString, bool isEmpty)
        {
            Control = control;
            Header = header;
            // false maps to Hidden, not Collapsed, so the hidden button still takes up layout
            // space.
            ShowGearButton = showGearButton ? Visibility.Visible : Visibility.Hidden;
            Hours = hours;
            EmptyStateString = emptyStateString;
            IsEmpty = isEmpty;
        }
    }
}
