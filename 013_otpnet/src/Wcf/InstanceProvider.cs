/*
 * Gives WCF a new ServerService, bound to the stored Server, for every instance request, with or
 * without a message. ReleaseInstance does nothing.
 */
using System.ServiceModel.Dispatcher;
using System.ServiceModel;
using System.ServiceModel.Channels;

namespace otpnet.Wcf
{
    class InstanceProvider : IInstanceProvider
    {
        Server server;

        public InstanceProvider(Server server)
        {
            this.server = server;
        }

        public object GetInstance(InstanceContext instanceContext)
        {
            return GetInstance(instanceContext, null);
        }

        public object GetInstance(InstanceContext instanceContext, System.ServiceModel.Channels.Message message)
        {
            return new Service.ServerService(server);
        }

        public void ReleaseInstance(InstanceContext instanceContext, object instance)
        {
        }
    }
}
