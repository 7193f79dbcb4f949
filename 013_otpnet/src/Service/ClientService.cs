using System;
using System.Linq;
using System.Reflection;
using System.ServiceModel;
using System.Threading.Tasks;
using otpnet.Remoting.Core;
using otpnet.Threading;

namespace otpnet.Service
{
    /// <summary>
    /// The callbacks of one server channel. Room events are raised in the order they arrive, off
    /// the channel's thread, so handlers may call the server themselves.
    /// </summary>
    [CallbackBehavior(ConcurrencyMode = ConcurrencyMode.Multiple, UseSynchronizationContext = false)]
    public class ClientService : IClientService
    {
        public static event Action<Message, string, string> MessageReceived;
        public static event Action<Client, string, string> ClientJoin;
        public static event Action<Client, string, string> ClientLeave;

        private readonly ServerChannel Channel;
        private readonly object QueueRoot = new object();
        private Task Queue = Task.FromResult(0);

        public ClientService(ServerChannel channel)
        {
            Channel = channel;
        }

        /// <summary>
        /// Runs a static method of this process for another client.
        /// </summary>
        public RemoteResult Call(byte[] method, byte[][] args)
        {
            try
            {
                var info = (MethodInfo)Helpers.Deserialize(Helpers.Decompress(method));
                var values = args.Select(x => Helpers.Deserialize(Helpers.Decompress(x))).ToArray();

                return new RemoteResult { Value = Helpers.Compress(Helpers.Serialize(info.Invoke(null, values))) };
            }
            catch (Exception ex)
            {
                var error = ex is TargetInvocationException && ex.InnerException != null ? ex.InnerException : ex;
                return new RemoteResult
                {
                    ErrorType = error.GetType().FullName,
                    Error = Helpers.Compress(Helpers.Serialize(error))
                };
            }
        }

        public void Exec(byte[] method, byte[][] args)
        {
            Task.Factory.StartNew(() => Call(method, args));
        }

        public void Invoke(int call, byte[] method, byte[][] args)
        {
            Task.Factory.StartNew(() =>
            {
                var result = Call(method, args);
                Channel.Run(x => x.Return(call, result));
            });
        }

        public byte[] GetLockInfo()
        {
            lock (Lock.SyncRoot)
            {
                return Helpers.Serialize(Lock.Current
                    .SelectMany(x => x.Value.Select(y => new LockInfo { Name = x.Key, Thread = y.Key, Holds = y.Value }))
                    .ToList());
            }
        }

        public void PostMessage(Message message, string room)
        {
            Raise(() => MessageReceived, x => x(message, room, Channel.Region));
        }

        public void NotifyOffline()
        {
            Network.Log(LogLevel.Info, "Server at {0} is going offline.", Channel.Endpoint.Uri);
            Task.Factory.StartNew(() => Channel.Disconnect(true));
        }

        public void ClientJoinedRoom(Client client, string room)
        {
            Raise(() => ClientJoin, x => x(client, room, Channel.Region));
        }

        public void ClientLeftRoom(Client client, string room)
        {
            Raise(() => ClientLeave, x => x(client, room, Channel.Region));
        }

        private void Raise<T>(Func<T> handler, Action<T> invoke) where T : class
        {
            lock (QueueRoot)
            {
                Queue = Queue.ContinueWith(delegate
                {
                    var current = handler();
                    if (current == null)
                    {
                        return;
                    }

                    try
                    {
                        invoke(current);
                    }
                    catch (Exception ex)
                    {
                        Network.Log(LogLevel.Error, "Room event handler failed: {0}", ex);
                    }
                });
            }
        }
    }
}
