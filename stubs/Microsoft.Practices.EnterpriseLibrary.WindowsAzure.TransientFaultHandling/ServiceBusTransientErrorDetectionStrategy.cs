// Stand-in for the Enterprise Library's Service Bus transient-error strategy (not served): tells a
// RetryPolicy which failures of the Service Bus stand-in are worth another try: timeouts, a queue
// file taken by another receiver at the same moment, and dropped sockets.
using System;
using System.IO;
using System.Net.Sockets;
using Microsoft.Practices.TransientFaultHandling;

namespace Microsoft.Practices.EnterpriseLibrary.WindowsAzure.TransientFaultHandling.ServiceBus
{
    public class ServiceBusTransientErrorDetectionStrategy : ITransientErrorDetectionStrategy
    {
        public bool IsTransient(Exception ex)
        {
            for (; ex != null; ex = ex.InnerException)
                if (ex is TimeoutException || ex is IOException || ex is SocketException)
                    return true;
            return false;
        }
    }
}
