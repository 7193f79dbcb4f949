/*
 * Wraps a bindable list of completed-activity items. Replacing the list raises PropertyChanged,
 * while additions and removals are reported by the ObservableCollection itself.
 */
using System.Collections.ObjectModel;
using System.Windows;
using SolroNor.Classes;
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace SolroNor.ViewModels
{
    public class CompletedActivityControlViewModel : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;
        protected void OnPropertyChanged([CallerMemberName] string name = null)
        {
            this.PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
        }

        ObservableCollection<DashboardCompletedActivity> _completedActivityInfoList = new ObservableCollection<DashboardCompletedActivity>();
        /// <summary>
        /// Never returns null. A null assigned through the setter or the constructor is replaced by
        /// a new empty collection on the next read, and that swap raises no notification.
        /// </summary>
        public ObservableCollection<DashboardCompletedActivity> CompletedActivityInfoList { get
            {
                if(_completedActivityInfoList == null)
                {
                    _completedActivityInfoList = new ObservableCollection<DashboardCompletedActivity>();
                }
                return _completedActivityInfoList;
            }
            set
            {
                _completedActivityInfoList = value;
                OnPropertyChanged("CompletedActivityInfoList");
            }
        }

        public CompletedActivityControlViewModel()
        {
         
        }

        /// <summary>
        /// The collection is stored by reference, so items the caller adds to it later appear in
        /// this list as well.
        /// </summary>
        public CompletedActivityControlViewModel(ObservableCollection<DashboardCompletedActivity> completedActs)
        {
            CompletedActivityInfoList = completedActs;
        }
    }
}
