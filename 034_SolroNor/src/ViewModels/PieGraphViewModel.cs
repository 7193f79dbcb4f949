/*
 * Bindable state for a pie chart: a collection of data points plus the DevExpress scale types for
 * their arguments and values. The constructor takes the app's own ScaleType values and converts
 * them through Utility's shared converter, so callers never handle DevExpress enums directly. An
 * unmapped value makes the constructor throw. If that value is valueType, ArgumentType has already
 * been set by then. Each setter raises PropertyChanged with its property name.
 */
using SolroNor.Classes;
using System.Collections.ObjectModel;
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using SolroNor.Helpers;
using DevExpress.Xpf.Charts;
using DataPoint = SolroNor.Classes.DataPoint;

namespace SolroNor.ViewModels
{
    public class PieGraphViewModel : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;
        protected void OnPropertyChanged([CallerMemberName] string name = null)
        {
            this.PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
        }

        private ObservableCollection<DataPoint> _data;
        public ObservableCollection<DataPoint> Data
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
        /// ScaleType here is the DevExpress type, through the using directive. The app's enum is
        /// always written as Utility.ScaleType.
        /// </summary>
        private ScaleType _argumentType;
        public ScaleType ArgumentType
        {
            get
            {
                return _argumentType;
            }

            set
            {
                _argumentType = value;
                OnPropertyChanged("ArgumentType");
            }
        }

        private ScaleType _valueType;
        public ScaleType ValueType
        {
            get
            {
                return _valueType;
            }

            set
            {
                _valueType = value;

                OnPropertyChanged("ValueType");
            }
        }

        public PieGraphViewModel()
        {
           
        }

        public PieGraphViewModel(ObservableCollection<DataPoint> data , Utility.ScaleType argumentType, Utility.ScaleType valueType)
        {
            // The collection is stored by reference, so the caller's later changes to it show in
            // the chart.
            Data = data;
            ArgumentType = Utility.VELVINIXToDevExpressConverter.Convert(argumentType);
            ValueType = Utility.VELVINIXToDevExpressConverter.Convert(valueType);
        }

        
    }

}
