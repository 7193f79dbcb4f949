/*
 * Declares the lifecycle of schedule requests: create, update, delete and confirm.
 */
using cytelor.Data;

namespace cytelor.Business
{
    public interface IScheduleHandler
    {
        void CreateRequest(ISchedule schedule);
        void UpdateRequest(ISchedule schedule);
        void DeleteRequest(ISchedule schedule);
        void ConfirmRequest(ISchedule schedule);
    }
}
