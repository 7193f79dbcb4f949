using PortalService.ServiceModel.Interfaces;
using System;

namespace PortalService.ServiceModel
{
    #region Requests
    /// <summary>
    /// The relay (where the server's API listens) and the queue (where the portal's events wait) of
    /// the signed-in firm.
    /// </summary>
    [HttpContract("/me/service_bus", HttpMethods.Get)]
    public class GetServiceBusInformationRequestNew : IGet<ServiceBusInformationResponse>
    {
    }

    [HttpContract("/me/service_bus/relay_token", HttpMethods.Get)]
    public class GetServiceBusRelayTokenRequestNew : IGet<ServiceBusTokenResponse>
    {
    }

    [HttpContract("/me/service_bus/queue_token", HttpMethods.Get)]
    public class GetServiceBusQueueTokenRequestNew : IGet<ServiceBusTokenResponse>
    {
    }
    #endregion

    #region Response
    public class ServiceBusInformationResponse
    {
        public string relay_ns { get; set; }
        public string relay { get; set; }
        public string queue_ns { get; set; }
        public string queue { get; set; }
    }

    public class ServiceBusTokenResponse
    {
        public string Audience { get; set; }
        public DateTime ExpiresAtUtc { get; set; }
        public string TokenString { get; set; }
    }
    #endregion
}
