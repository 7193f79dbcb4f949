using System.Collections.ObjectModel;

namespace SolroNor.Classes
{
    /// <summary>One series of a bar or line chart: its points and the unit of their values.</summary>
    public class DataSeries
    {
        public ObservableCollection<DataPoint> Points { get; set; } = new ObservableCollection<DataPoint>();
        public string Unit { get; set; }
    }

    /// <summary>One chart point (a pie slice, bar or line point): its argument and value.</summary>
    public class DataPoint
    {
        public object Argument { get; set; }
        public double Value { get; set; }
    }
}
