/*
 * Names the portal object kinds as lowercase string constants; the multi-word one is hyphenated,
 * as in "schedule-request".
 */
namespace cytelor
{
    public static class PortalObjects
    {
        public const string File = "file";
        public const string Project = "project";
        public const string Invoice = "invoice";
        public const string Payment = "payment";
        public const string User = "user";
        public const string Broadcast = "broadcast";
        public const string ScheduleRequest = "schedule-request";
        public const string Message = "message";
    }
}
