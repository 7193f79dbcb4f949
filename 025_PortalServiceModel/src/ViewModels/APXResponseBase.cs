/*
 * Envelope for an APX response: HTTP status, return code, messages, version and etag, with the
 * result itself in Item.
 */
using System;

namespace PortalServiceModel.ViewModels
{
    public class APXResponseBase
    {
        public string ApplicationIdentifier { get; set; }
        public string DisplayMessage { get; set; }
        public string Etag { get; set; }
        public int HttpStatus { get; set; }
        public string Message { get; set; }
        /// <summary>
        /// The timestamp is a string of ticks and must be parsed before it can be compared.
        /// </summary>
        public string ResponseDateTimeTicks { get; set; }
        public int ReturnCode { get; set; }
        public string Version { get; set; }
        public APXRequestResult Item { get; set; }

        public APXResponseBase() { }
    }
}
