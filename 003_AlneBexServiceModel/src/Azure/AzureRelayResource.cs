/*
 * Describes an Azure relay resource by its name, the AuthToken used for it and a listener count.
 */
using AlneBex.ServiceModel.Authentication;

namespace AlneBex.ServiceModel.Azure
{
    public class AzureRelayResource : IAzureResource
    {
        public string ResourceName { get; set; }
        public AuthToken Token { get; set; }
        public int ListenerCount { get; set; }
    }
}
