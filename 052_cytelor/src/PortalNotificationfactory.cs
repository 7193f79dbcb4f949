/*
 * Creates notifications by resolving IPortalNotification from the Ninject kernel and passing in
 * the message or file with Set, so each result is ready for CanSend. The lifetime of each instance
 * follows the kernel's binding.
 */
using Ninject;
using cytelor.Http;

namespace cytelor
{
    public class PortalNotificationFactory : IPortalNotificationFactory
    {
        private readonly IKernel kernel;

        public PortalNotificationFactory(IKernel kernel)
        {
            this.kernel = kernel;
        }

        public IPortalNotification Create(UnreadPortalMessage upm)
        {
            IPortalNotification value = kernel.Get<IPortalNotification>();
            value.Set(upm);
            return value;
        }

        public IPortalNotification Create(NewPortalFile npf)
        {
            IPortalNotification value = kernel.Get<IPortalNotification>();
            value.Set(npf);
            return value;
        }
    }
}
