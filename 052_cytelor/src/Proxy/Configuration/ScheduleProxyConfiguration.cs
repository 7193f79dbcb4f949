using cytelor.Data;

namespace cytelor.Proxy.Configuration {
    /// <summary>
    /// The event's begin and cancelled flag are written through the schedule table's fields (the
    /// entity only reads them).
    /// </summary>
    public class ScheduleProxyConfiguration : ProxyConfiguration<ISchedule, global::LinqLayer.Schedule> {
        public ScheduleProxyConfiguration() {
            Map(x => x.ScheduleBegin, x => x.ScheduleTable.fldScheduleBegin ?? default(System.DateTime), (x, value) => x.ScheduleTable.fldScheduleBegin = value);
            Map(x => x.Cancelled, x => x.ScheduleTable.fldScheduleCancelled, (x, value) => x.ScheduleTable.fldScheduleCancelled = value);
        }
    }
}
