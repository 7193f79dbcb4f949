using otpnet.Remoting.Core;

namespace otpnet.Remoting.Core
{
    public class RemoteAction : RemoteBase<RemoteAction>
    {
        /// <summary>
        /// Runs the code on the server and returns any exceptions that were thrown.
        /// </summary>
        public MethodResult Run(Client client)
        {
            return Invoke(client).Unpack();
        }
    }
}
