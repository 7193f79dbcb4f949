namespace cytelor.Business
{
    /// <summary>
    /// Who made a schedule request (ScheduleRequestObject.Origin): the client on the portal, or the office.
    /// </summary>
    public enum ScheduleRequestOrigin
    {
        Client = 0,
        Admin = 1
    }
}
