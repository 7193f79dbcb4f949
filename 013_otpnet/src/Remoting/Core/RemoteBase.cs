using otpnet.Service;
using System;
using System.Linq;

namespace otpnet.Remoting.Core
{
    public abstract class RemoteBase<TChild> where TChild : RemoteBase<TChild>, new()
    {
        protected Delegate Method { get; set; }
        protected object[] Arguments { get; set; }

        protected RemoteResult Invoke(Client client)
        {
            if (!Network.Joined) { throw new InvalidOperationException("Client is not subscribed to the server."); }
            if (Method == null) { throw new InvalidOperationException("Method is not specified."); }
            if (!Method.Method.IsStatic) { throw new ArgumentException("Method is not static/shared."); }

            if (Method.Method.ReturnType != typeof(void))
            {
                if (Method.Method.ReturnType.GetCustomAttributes(typeof(SerializableAttribute), true).Length == 0)
                {
                    throw new ArgumentException("Return type is not serializable.");
                }
            }

            var channel = ServerChannel.Pool.Take(client.Region);
            var result = channel.Run(a => a.Call(client.ID, Helpers.Compress(Helpers.Serialize(Method.Method)), (Arguments ?? new object[0]).Select(b => Helpers.Compress(Helpers.Serialize(b))).ToArray())).Result;
            ServerChannel.Pool.Release(channel);
            return result;
        }


        public void Start(Client client)
        {
            if (!Network.Joined) { throw new InvalidOperationException("Client is not subscribed to the server."); }
            if (Method == null) { throw new InvalidOperationException("Method is not specified."); }
            if (!Method.Method.IsStatic) { throw new ArgumentException("Method is not static/shared."); }
            var channel = ServerChannel.Pool.Take(client.Region);
            channel.Run(a => a.Exec(client.ID, Helpers.Compress(Helpers.Serialize(Method.Method)), (Arguments ?? new object[0]).Select(b => Helpers.Compress(Helpers.Serialize(b))).ToArray()));
            ServerChannel.Pool.Release(channel);
        }
    }
}
