/*
 * Describes an Azure Service Bus resource by its name, the AuthToken used for it and a
 * ResourceType value.
 */
using AlneBex.ServiceModel.Authentication;
using System;

namespace AlneBex.ServiceModel.Azure
{
    public class AzureServiceBusResource : IAzureResource
    {
        public string ResourceName { get; set; }
        public AuthToken Token { get; set; }
        public ResourceType Type { get; set; }
    }
}
