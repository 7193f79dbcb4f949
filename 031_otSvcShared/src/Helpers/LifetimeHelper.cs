using System;
using System.Runtime.Remoting.Lifetime;

namespace otSvcShared.Helpers
{
    /// <summary>
    /// Keeps the leases of objects living in other AppDomains (the plugins) renewed from this
    /// process for as long as CurrentlyManagingLifetime is true; once it is false the leases run
    /// out and the remote objects may be collected.
    /// </summary>
    public static class LifetimeHelper
    {
        private static readonly Sponsor sponsor = new Sponsor();

        public static bool CurrentlyManagingLifetime { get; set; }

        public static void ManageLease(MarshalByRefObject obj)
        {
            var lease = obj.GetLifetimeService() as ILease;
            if (lease != null)
                lease.Register(sponsor);
        }

        private class Sponsor : MarshalByRefObject, ISponsor
        {
            public TimeSpan Renewal(ILease lease)
            {
                return CurrentlyManagingLifetime ? lease.RenewOnCallTime : TimeSpan.Zero;
            }

            public override object InitializeLifetimeService()
            {
                return null;
            }
        }
    }
}
