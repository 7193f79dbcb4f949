/*
 * A WCF service behavior that makes every endpoint dispatcher of a host create its service
 * instances through one InstanceProvider bound to the given Server.
 */
using System.ServiceModel.Description;
using System.ServiceModel.Channels;
using System.ServiceModel;
using System.Collections.ObjectModel;
using System.ServiceModel.Dispatcher;

namespace otpnet.Wcf
{
    class DepedencyInjectionServiceBehavior : IServiceBehavior
    {
        Server server;

        public DepedencyInjectionServiceBehavior(Server server)
        {
            this.server = server;
        }

        /// <summary>
        /// Required by IServiceBehavior; no binding parameters are added.
        /// </summary>
        public void AddBindingParameters(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase, Collection<ServiceEndpoint> endpoints, BindingParameterCollection bindingParameters)
        {
        }

        public void ApplyDispatchBehavior(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase)
        {
            var provider = new InstanceProvider(server);
            
            foreach (ChannelDispatcherBase cdBase in serviceHostBase.ChannelDispatchers)
            {
                // Only a ChannelDispatcher exposes Endpoints; other dispatcher kinds are skipped.
                ChannelDispatcher cd = cdBase as ChannelDispatcher;

                if (cd != null)
                {
                    foreach (EndpointDispatcher ed in cd.Endpoints)
                    {
                        // All endpoints share the same provider, and therefore the same Server.
                        ed.DispatchRuntime.InstanceProvider = provider;
                    }
                }
            }
        }

        /// <summary>
        /// Required by IServiceBehavior; nothing is checked.
        /// </summary>
        public void Validate(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase)
        {
        }
    }
}
