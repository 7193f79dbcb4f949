/*
 * Splits a service message into request parts: a contract for each service-model type, the request
 * Uri, and the body as a dictionary or as URL-encoded content.
 */
using System;
using System.Collections.Generic;
using IMessage = PortalService.ServiceModel.Interfaces.IMessage;
using IHttpContract = PortalService.ServiceModel.Interfaces.IHttpContract;

namespace cytelor.Http
{
    public interface IServiceModelHandler
    {
        IHttpContract GetContract(Type serviceModel);
        Uri CreateUri(IMessage message);
        IDictionary<string, object> GetBody(IMessage message);
        UrlEncodedContent GetUrlEncodedBody(IMessage message);
    }
}
