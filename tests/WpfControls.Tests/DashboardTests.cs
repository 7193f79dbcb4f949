using System;
using System.Collections.ObjectModel;
using SolroNor.Classes;
using SolroNor.Helpers;
using SolroNor.ViewModels;
using Xunit;
using DX = DevExpress.Xpf.Charts;

/// <summary>034's dashboard view models: what each control shows comes from them.</summary>
public class DashboardTests
{
    [Fact]
    public void AppointmentWeekShowsItsDaysAndAppointments()
    {
        var appointments = new ObservableCollection<DashboardAppointment> { new DashboardAppointment { EventID = 12, Subject = "Review" } };
        var changed = 0;
        var model = new AppointmentViewModel();
        model.PropertyChanged += (s, e) => changed++;

        model.DaysOfWeek = new ObservableCollection<int> { 28, 29, 30, 31, 1, 2, 3 };
        model.Appointments = appointments;

        Assert.Equal(new[] { 28, 29, 30, 31, 1, 2, 3 }, new[] { model.DayOneDate, model.DayTwoDate, model.DayThreeDate, model.DayFourDate, model.DayFiveDate, model.DaySixDate, model.DaySevenDate });
        Assert.Same(appointments, model.Appointments);
        Assert.Equal(9, changed);
        model.Appointments = null;
        Assert.Empty(model.Appointments);
    }

    [Fact]
    public void ChartsTakeTheirAxesFromTheViewModel()
    {
        var data = new ObservableCollection<DataSeries> { new DataSeries { Unit = "h", Points = { new DataPoint { Argument = DateTime.Today, Value = 2 } } } };

        var bar = new BarGraphViewModel(data, Utility.DateTimeAlignment.Quarter, 1, Utility.ScaleOptions.Numeric, 5);
        var line = new LineGraphViewModel(data, Utility.TimeSpanAlignment.Minute, 15, Utility.ScaleOptions.TimeSpan, 1);
        var pie = new PieGraphViewModel(new ObservableCollection<DataPoint>(), Utility.ScaleType.Qualitative, Utility.ScaleType.Numerical);

        Assert.Equal(Utility.ScaleOptions.DateTime, bar.XAxisScaleOptions);
        Assert.Equal(DX.DateTimeGridAlignment.Quarter, bar.XAxisDateTimeAlignment);
        Assert.Equal(Utility.ScaleOptions.TimeSpan, line.XAxisScaleOptions);
        Assert.Equal(DX.TimeSpanGridAlignment.Minute, line.XAxisTimeSpanAlignment);
        Assert.Equal(DX.ScaleType.Qualitative, pie.ArgumentType);
        Assert.Equal(DX.ScaleType.Numerical, pie.ValueType);
        Assert.Throws<Exception>(() => new PieGraphViewModel(null, (Utility.ScaleType)9, Utility.ScaleType.Numerical));
    }
}
