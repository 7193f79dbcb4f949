using otpnet.Remoting.Core;
using System;

namespace otpnet.Remoting
{
    public class RemoteCall<T> : RemoteFunc<T>
    {
        /// <summary>
        /// Creates a remote call of a static method that takes no arguments and returns a serializable value.
        /// </summary>
        public static RemoteCall<T> Create(Func<T> method)
        {
            return new RemoteCall<T>() { Method = method };
        }
    }
}
