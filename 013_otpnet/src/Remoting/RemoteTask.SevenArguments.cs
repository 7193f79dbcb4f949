using otpnet.Remoting.Core;
using System;

namespace otpnet.Remoting
{
    public class RemoteTask<T1, T2, T3, T4, T5, T6, T7> : RemoteAction
    {
        /// <summary>
        /// Creates a remote task invocation with the specified method to execute on the server and the arguments to send.
        /// </summary>
        public static RemoteTask<T1, T2, T3, T4, T5, T6, T7> Create(Action<T1, T2, T3, T4, T5, T6, T7> method, T1 arg1, T2 arg2, T3 arg3, T4 arg4, T5 arg5, T6 arg6, T7 arg7)
        {
            return new RemoteTask<T1, T2, T3, T4, T5, T6, T7>() { Arguments = new object[] { arg1, arg2, arg3, arg4, arg5, arg6, arg7 }, Method = method };
        }
    }
}
