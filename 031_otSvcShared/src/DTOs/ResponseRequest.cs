/*
 * Carries a single flag, Request, which is false unless set.
 */
namespace otSvcShared.DTOs
{
    public class ResponseRequest
    {
        public bool Request { get; set; } = false;
    }
}
