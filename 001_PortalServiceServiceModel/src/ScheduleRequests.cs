using PortalService.ServiceModel.Interfaces;
using System.Collections.Generic;

namespace PortalService.ServiceModel
{
    #region Requests
    [HttpContract("/me/schedule_requests", HttpMethods.Get)]
    public class GetScheduleRequestsRequest : IGet<List<ScheduleRequestResponse>>
    {
    }

    [HttpContract("/me/schedule_requests/{id}", HttpMethods.Get)]
    public class GetScheduleRequestRequest : IGet<ScheduleRequestResponse>
    {
        public int id { get; set; }
    }

    /// <summary>
    /// A meeting request made on the desktop; start is in Unix seconds, duration in minutes.
    /// </summary>
    [HttpContract("/me/schedule_requests", HttpMethods.Post)]
    public class CreateScheduleRequestRequest : IPost<ScheduleRequestResponse>
    {
        public int user_id { get; set; }
        public int employee_id { get; set; }
        public int schedule_id { get; set; }
        public int start { get; set; }
        public int duration { get; set; }
        public string subject { get; set; }
        public bool confirmed { get; set; }
    }

    /// <summary>
    /// Only the fields that are set are sent.
    /// </summary>
    [HttpContract("/me/schedule_requests/{id}", HttpMethods.Patch)]
    public class UpdateScheduleRequestRequest : IPatch
    {
        public int id { get; set; }
        public int? schedule_id { get; set; }
        public int? start { get; set; }
        public int? duration { get; set; }
        public string subject { get; set; }
        public bool? confirmed { get; set; }
        public bool? rejected { get; set; }
        public bool? cancelled { get; set; }
    }

    [HttpContract("/me/schedule_requests/{id}", HttpMethods.Delete)]
    public class DeleteScheduleRequestRequest : IDelete
    {
        public int id { get; set; }
    }
    #endregion

    #region Response
    public class ScheduleRequestResponse
    {
        public int id { get; set; }
        public int user_id { get; set; }
        public int employee_id { get; set; }
        public int contact_id { get; set; }
        public int? schedule_id { get; set; }
        public int start { get; set; }
        public int duration { get; set; }
        public string subject { get; set; }
        public bool confirmed { get; set; }
        public bool rejected { get; set; }
        public bool cancelled { get; set; }
        public int origin { get; set; }
    }
    #endregion
}
