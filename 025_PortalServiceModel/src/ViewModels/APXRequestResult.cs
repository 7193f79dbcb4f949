/*
 * Result code, message and value strings, carried as the Item of APXResponseBase.
 */
namespace PortalServiceModel.ViewModels
{
    public class APXRequestResult
    {
        public string ResultCode { get; set; }
        public string ResultMessage { get; set; }
        public string ResultValue { get; set; }

        public APXRequestResult() { }

    }
}
