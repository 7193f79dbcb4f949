/*
 * AutoMapper profile that maps in both directions between the authentication service's
 * AzureResourceResponse and the client's AzureResources.
 */
using AutoMapper;

namespace AlneBex.Client.ObjectMappings
{
    public class AzureResourceMappings : Profile
    {
        public AzureResourceMappings()
        {
        }

        /// <summary>
        /// Both maps name the same three members explicitly: hybrid connection, relay and service
        /// bus resources. Any other members rely on AutoMapper's default mapping by matching names.
        /// </summary>
        protected override void Configure()
        {
            CreateMap<ServiceModel.Authentication.AzureResourceResponse, Azure.AzureResources>().ForMember(x => x.HybridConnectionResources, y => 
            {
                y.MapFrom(z => z.HybridConnectionResources);
            }).ForMember(x => x.RelayResources, y =>
            {
                y.MapFrom(z => z.RelayResources);
            }).ForMember(x => x.ServiceBusResources, y =>
            {
                y.MapFrom(z => z.ServiceBusResources);
            });

            CreateMap<Azure.AzureResources, ServiceModel.Authentication.AzureResourceResponse>().ForMember(x => x.HybridConnectionResources, y =>
            {
                y.MapFrom(z => z.HybridConnectionResources);
            }).ForMember(x => x.RelayResources, y =>
            {
                y.MapFrom(z => z.RelayResources);
            }).ForMember(x => x.ServiceBusResources, y =>
            {
                y.MapFrom(z => z.ServiceBusResources);
            });
        }
    }
}
