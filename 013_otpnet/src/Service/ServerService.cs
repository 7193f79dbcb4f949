using System;
using System.Collections.Generic;
using System.Linq;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.Threading;
using System.Threading.Tasks;
using otpnet.Remoting.Core;
using otpnet.Threading;

namespace otpnet.Service
{
    /// <summary>
    /// One instance per client session. Clients see the clients of their own domain; a client
    /// registered without a domain (a service that only subscribes) sees every domain.
    /// </summary>
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.PerSession, ConcurrencyMode = ConcurrencyMode.Multiple, UseSynchronizationContext = false)]
    public class ServerService : IServerService
    {
        private static readonly TimeSpan CallTimeout = TimeSpan.FromSeconds(50);
        private static readonly Dictionary<int, TaskCompletionSource<RemoteResult>> Calls = new Dictionary<int, TaskCompletionSource<RemoteResult>>();
        private static int LastClientID;
        private static int LastCallID;

        private readonly Server Server;
        private ClientChannel Me;

        public ServerService(Server server)
        {
            Server = server;
        }

        public void Connect(string domain, string application, int employee)
        {
            var context = OperationContext.Current;
            var remote = context.IncomingMessageProperties.ContainsKey(RemoteEndpointMessageProperty.Name)
                ? (RemoteEndpointMessageProperty)context.IncomingMessageProperties[RemoteEndpointMessageProperty.Name]
                : null;

            Me = new ClientChannel(
                new Client
                {
                    ID = Interlocked.Increment(ref LastClientID),
                    Domain = domain,
                    Application = application,
                    EmployeeID = employee,
                    Region = Server.Region,
                    IPAddress = remote != null ? remote.Address : Network.IPAddresses[0].ToString()
                },
                context.GetCallbackChannel<IClientService>(),
                context.Channel,
                context.InstanceContext);
            Me.Closed += Me_Closed;

            lock (Server.ClientsSyncRoot)
            {
                Server.Clients.Add(Me);
            }

            Network.Log(LogLevel.Info, "Client {0} connected on domain \"{1}\".", Me.Client, domain);
        }

        public void KeepAlive()
        {
        }

        public void Post(Message message, string room)
        {
            Send(message, room);
        }

        public int Send(Message message, string room)
        {
            message.ID = Interlocked.Increment(ref Server.MessageGuid);
            message.Sender = Me.Client;

            int sent = 0;
            foreach (var client in InRoom(room).Where(x => x != Me && (message.Scope == null || message.Scope.Includes(x.Client))))
            {
                if (Deliver(client, x => x.PostMessage(message, room)))
                {
                    sent++;
                }
            }

            return sent;
        }

        public int GetClientID()
        {
            return Me.Client.ID;
        }

        public RemoteResult Call(int client, byte[] method, byte[][] args)
        {
            var target = Visible().FirstOrDefault(x => x.Client.ID == client);
            if (target == null)
            {
                return Failure(new ArgumentException("Client " + client + " is not connected."));
            }

            int call = Interlocked.Increment(ref LastCallID);
            var result = new TaskCompletionSource<RemoteResult>();
            lock (Calls)
            {
                Calls.Add(call, result);
            }

            try
            {
                if (Deliver(target, x => x.Invoke(call, method, args)) && result.Task.Wait(CallTimeout))
                {
                    return result.Task.Result;
                }

                return Failure(new TimeoutException("Client " + client + " did not answer."));
            }
            finally
            {
                lock (Calls)
                {
                    Calls.Remove(call);
                }
            }
        }

        public void Return(int call, RemoteResult result)
        {
            TaskCompletionSource<RemoteResult> pending;
            lock (Calls)
            {
                Calls.TryGetValue(call, out pending);
            }

            if (pending != null)
            {
                pending.TrySetResult(result ?? RemoteResult.Empty);
            }
        }

        public void Exec(int client, byte[] method, byte[][] args)
        {
            var target = Visible().FirstOrDefault(x => x.Client.ID == client);
            if (target != null)
            {
                Deliver(target, x => x.Exec(method, args));
            }
        }

        public List<Client> GetClientsInRoom(string room)
        {
            return InRoom(room).Select(x => x.Client).ToList();
        }

        public void JoinRoom(string name)
        {
            bool added;
            lock (Me.Rooms)
            {
                added = Me.Rooms.Add(name);
            }

            if (added)
            {
                foreach (var client in InRoom(name).Where(x => x != Me))
                {
                    Deliver(client, x => x.ClientJoinedRoom(Me.Client, name));
                }
            }
        }

        public List<Room> ListRooms(string domain)
        {
            return Clients()
                .Where(x => x.Client.Domain == domain)
                .SelectMany(x => RoomsOf(x))
                .Distinct()
                .Select(x => new Room(x, Server.Region))
                .ToList();
        }

        public void Lock_Enter(string name, int thread)
        {
            GetLock(name).Enter(Me, thread);
        }

        public int Lock_Exit(string name, int thread)
        {
            return Owned(() => GetLock(name).Exit(Me, thread));
        }

        public bool Lock_IsEntered(string name, int thread)
        {
            return GetLock(name).IsEntered(Me, thread);
        }

        public int Lock_Pulse(string name, int thread)
        {
            return Owned(() => GetLock(name).Pulse(Me, thread));
        }

        public int Lock_PulseAll(string name, int thread)
        {
            return Owned(() => GetLock(name).PulseAll(Me, thread));
        }

        public bool Lock_TryEnter(string name, int thread, int timeout)
        {
            return GetLock(name).TryEnter(Me, thread, timeout);
        }

        public int Lock_Wait(string name, int thread)
        {
            return Owned(() => GetLock(name).Wait(Me, thread));
        }

        /// <summary>
        /// 1 when pulsed and owned again in time, 0 when the time ran out, -1 when not the owner.
        /// </summary>
        public int Lock_WaitTimeout(string name, int thread, int timeout)
        {
            try
            {
                return GetLock(name).Wait(Me, thread, timeout) ? 1 : 0;
            }
            catch (SynchronizationLockException)
            {
                return -1;
            }
        }

        /// <summary>
        /// Lock calls answer 0 when done and -1 when the caller does not own the lock, since a fault
        /// would read as a lost connection on the client.
        /// </summary>
        private static int Owned(Action action)
        {
            try
            {
                action();
                return 0;
            }
            catch (SynchronizationLockException)
            {
                return -1;
            }
        }

        /// <summary>
        /// Locks are shared within a domain.
        /// </summary>
        private RemoteLock GetLock(string name)
        {
            string key = Me.Client.Domain + "\\" + name;
            lock (Server.SyncRoot)
            {
                RemoteLock remoteLock;
                if (!Server.Locks.TryGetValue(key, out remoteLock))
                {
                    remoteLock = new RemoteLock();
                    Server.Locks.Add(key, remoteLock);
                }

                return remoteLock;
            }
        }

        private List<ClientChannel> Clients()
        {
            lock (Server.ClientsSyncRoot)
            {
                return Server.Clients.ToList();
            }
        }

        private IEnumerable<ClientChannel> Visible()
        {
            return Clients().Where(x =>
                string.IsNullOrEmpty(Me.Client.Domain) ||
                string.IsNullOrEmpty(x.Client.Domain) ||
                x.Client.Domain == Me.Client.Domain);
        }

        private IEnumerable<ClientChannel> InRoom(string room)
        {
            return Visible().Where(x => RoomsOf(x).Contains(room));
        }

        private static string[] RoomsOf(ClientChannel client)
        {
            lock (client.Rooms)
            {
                return client.Rooms.ToArray();
            }
        }

        private static RemoteResult Failure(Exception ex)
        {
            return new RemoteResult
            {
                ErrorType = ex.GetType().FullName,
                Error = Helpers.Compress(Helpers.Serialize(ex))
            };
        }

        /// <summary>
        /// A client that cannot be reached is dropped.
        /// </summary>
        private static bool Deliver(ClientChannel client, Action<IClientService> predicate)
        {
            try
            {
                client.Do(predicate);
                return true;
            }
            catch (Exception ex)
            {
                Network.Log(LogLevel.Debug, "Could not reach client {0}: {1}", client.Client, ex.Message);
                client.Abort();
                return false;
            }
        }

        private void Me_Closed(ClientChannel client)
        {
            lock (Server.ClientsSyncRoot)
            {
                Server.Clients.Remove(client);
            }

            Network.Log(LogLevel.Info, "Client {0} disconnected.", client.Client);

            if (Server.AcceptingClients)
            {
                foreach (var room in RoomsOf(client))
                {
                    foreach (var other in InRoom(room))
                    {
                        Deliver(other, x => x.ClientLeftRoom(client.Client, room));
                    }
                }
            }
        }
    }
}
