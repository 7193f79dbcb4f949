using System;

namespace otpnet.Remoting.Core
{
    public class MethodResult
    {
        public string ErrorType { get; private set; }
        public Exception Error { get; private set; }
        public MethodResult(string errorType, Exception error)
        {
            ErrorType = errorType;
            Error = error;
        }
    }
    public class MethodResult<T>
    {
        public T Value { get; private set; }
        public string ErrorType { get; set; }
        public Exception Error { get; private set; }

        public MethodResult(T value, string errorType, Exception error)
        {
            Value = value;
            ErrorType = errorType;
            Error = error;
        }
    }

    public class RemoteFunc<TResult> : RemoteBase<RemoteFunc<TResult>>
    {
        /// <summary>
        /// Runs the code on the server and returns any exceptions that were thrown as well as the value from the function that was invoked.
        /// </summary>
        public MethodResult<TResult> Run(Client client)
        {
            if (client == null) { throw new ArgumentNullException("Parameter \"client\" must have a value."); }
            return Invoke(client).Unpack<TResult>();
        }
    }
}
