using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading.Tasks;
using otpnet.Discovery;
using otpnet.Remoting;
using otpnet.Remoting.Core;
using otpnet.Service;

namespace otpnet
{
    public class Room
    {
        private const int StreamMessageType = 37;

        private static List<Room> Rooms;
        private static object SyncRoot;

        public event MessageReceivedHandler MessageReceived;
        public event ClientJoinHandler ClientJoin;
        public event ClientLeaveHandler ClientLeave;
        public event ConnectionChangedHandler ConnectionChanged;

        public static Room[] Active
        {
            get
            {
                lock (SyncRoot)
                {
                    return Rooms.ToArray();
                }
            }
        }

        public string Name { get; private set; }
        public string Region { get; private set; }

        private ServerChannel Channel { get; set; }
        public IPAddress ServerIP
        {
            get
            {
                IPAddress ret = null;

                if (Connected)
                {
                    IPAddress.TryParse(Channel.Endpoint.Uri.Host, out ret);
                }

                return ret;
            }
        }
        public ConnectionMode Mode { get; private set; }
        public bool Joined
        {
            get { return Mode == ConnectionMode.Join && Channel != null; }
        }
        public bool Subscribed
        {
            get { return Mode == ConnectionMode.Subscribe && Channel != null; }
        }
        public bool Connected
        {
            get { return Channel != null && Channel.Connected; }
        }

        static Room()
        {
            Rooms = new List<Room>();
            SyncRoot = new object();

            ClientService.MessageReceived += ClientService_MessageReceived;
            ClientService.ClientJoin += ClientService_ClientJoin;
            ClientService.ClientLeave += ClientService_ClientLeave;
        }

        /// <summary>
        /// Creates a room. To join or subscribe to a room, the network must have been joined
        /// </summary>
        public Room(string name, string region = null)
        {
            if (name == null || name == "")
            {
                throw new ArgumentNullException(
                    "Name must have a value.");
            }

            Name = name;
            Region = region != null && region != "" ? region : Server.DefaultRegion;
        }

        /// <summary>
        /// Posts (sends) an integer typed message to the room, received by clients if the room is joined
        /// </summary>
        /// <param name="type">Integer with a value between 1 and 2^16 - 1</param>
        /// <param name="message">Message to send, any non-null object</param>
        /// <param name="scope">Destination scope of message, optional (defaults to all)</param>
        public Task Post(int type, object message, Scope scope = null)
        {
            if (!Joined)
            {
                throw new InvalidOperationException(ErrorMessage.ROOM_NOT_JOINED);
            }

            return Send(type, message, scope);
        }

        /// <summary>
        /// Posts (sends) a stream to the room. Receiving clients connect back to this instance to download it.
        /// </summary>
        /// <param name="streamProvider">Provides the Stream to send. This method will automatically dispose the stream for you.</param>
        /// <param name="scope">Destination scope of message, optional (defaults to all)</param>
        public Task Post(Func<Stream> streamProvider, Scope scope = null)
        {
            if (!Joined)
            {
                throw new InvalidOperationException(ErrorMessage.ROOM_NOT_JOINED);
            }

            return Send(StreamMessageType, streamProvider, scope);
        }

        /// <summary>
        /// Posts (sends) an integer typed message to a single client in the room
        /// </summary>
        /// <param name="type">Integer message type</param>
        /// <param name="message">Message to send, any non-null object</param>
        /// <param name="client">The receiving client</param>
        public Task Respond(int type, object message, Client client)
        {
            if (!Joined && !Subscribed)
            {
                throw new InvalidOperationException(ErrorMessage.ROOM_NOT_SUBSCRIBED);
            }

            return Send(type, message, new Scope().To(client.ID));
        }

        /// <summary>
        /// Sends a stream as a response to a given client
        /// </summary>
        public Task Respond(Func<Stream> streamProvider, Client client)
        {
            return Respond(StreamMessageType, streamProvider, client);
        }

        /// <summary>
        /// Gets a list of clients that are currently connected in the room.
        /// </summary>
        public List<Client> GetClients()
        {
            if (!Joined)
            {
                throw new InvalidOperationException(ErrorMessage.ROOM_NOT_JOINED);
            }

            return Channel.Run(channel => channel.GetClientsInRoom(Name)).Result;
        }

        /// <summary>
        /// Gets the client ID that is assigned by the room server to this instance upon joining.
        /// </summary>
        public int GetClientID()
        {
            if (!Joined)
            {
                throw new InvalidOperationException(ErrorMessage.ROOM_NOT_JOINED);
            }

            return Channel.Run(channel => channel.GetClientID()).Result;
        }

        /// <summary>
        /// This method attempts to get the client assembly versions for all other clients currently connected
        /// to the room using remote invocation.
        /// </summary>
        public List<ClientAssemblies> GetClientVersions()
        {
            var ret = new List<ClientAssemblies>();
            var remote = RemoteCall<ClientInfo>.Create(Remoting.Methods.Static.GetClientInfo);

            foreach (var client in GetClients().Where(x => x.ID != GetClientID()))
            {
                var result = remote.Run(client);

                if (result.Value != null)
                {
                    ret.Add(new ClientAssemblies(client, result.Value));
                }
                else
                {
                    ret.Add(new ClientAssemblies(client, null));
                }
            }

            return ret;
        }

        /// <summary>
        /// Join the otpnet room, receiving all messages
        /// </summary>
        /// <param name="region">Region to join, optional (defaults to the room's region)</param>
        public Task Join(string region = null)
        {
            if (Network.My.Domain == null)
            {
                throw new InvalidOperationException(ErrorMessage.NETWORK_NOT_JOINED);
            }

            lock (SyncRoot)
            {
                region = region ?? Region;

                if (Joined || Rooms.Where(x => x.Mode == ConnectionMode.Join).Any(x => x.Name == Name && x.Region == region))
                {
                    throw new InvalidOperationException("You cannot join a room twice.");
                }

                Region = region;
                Mode = ConnectionMode.Join;

                Channel = ServerChannel.Pool.Take(Region);
                Channel.ConnectionOpened += Channel_ConnectionOpened;
                Rooms.Add(this);
                return Channel.Run(channel => channel.JoinRoom(Name));
            }
        }

        /// <summary>
        /// Leave the otpnet room
        /// </summary>
        public void Leave()
        {
            if (!Joined)
            {
                throw new InvalidOperationException(ErrorMessage.ROOM_NOT_JOINED);
            }

            lock (SyncRoot)
            {
                Mode = ConnectionMode.None;
                Channel.ConnectionOpened -= Channel_ConnectionOpened;
                Rooms.Remove(this);
                ServerChannel.Pool.Release(Channel);
            }
        }

        /// <summary>
        /// Subscribe to the otpnet room, receiving all messages (send methods will be disabled)
        /// </summary>
        public Task Subscribe()
        {
            lock (SyncRoot)
            {
                if (Subscribed || Rooms.Where(x => x.Mode == ConnectionMode.Subscribe).Any(x => x.Name == Name && x.Region == Region))
                {
                    throw new InvalidOperationException("You cannot subscribe to a room twice.");
                }

                Mode = ConnectionMode.Subscribe;

                Channel = ServerChannel.Pool.Take(Region);

                Channel.ConnectionOpened += Channel_ConnectionOpened;
                Rooms.Add(this);
                return Channel.Run(channel => channel.JoinRoom(Name));
            }
        }

        /// <summary>
        /// Unsubscribe from the otpnet room
        /// </summary>
        public void Unsubscribe()
        {
            if (!Subscribed)
            {
                throw new InvalidOperationException("You must subscribe to the room first.");
            }

            lock (SyncRoot)
            {
                Mode = ConnectionMode.None;
                Channel.ConnectionOpened -= Channel_ConnectionOpened;
                Rooms.Remove(this);
                ServerChannel.Pool.Release(Channel);
            }
        }

        private void Channel_ConnectionOpened()
        {
            Channel.Run(channel => channel.JoinRoom(Name)).ContinueWith(delegate
            {
                if (ConnectionChanged != null)
                {
                    ConnectionChanged.Invoke(Channel.Endpoint);
                }
            }, TaskContinuationOptions.OnlyOnRanToCompletion);
        }

        private Task Send(int type, object data, Scope scope)
        {
            var message = new Message
            {
                Type = type,
                Scope = scope
            };

            if (type == StreamMessageType)
            {
                // Stream shortcut
                // To let the clients know we have some binary to send, we reserve the message type for that.
                // The method instantly invokes the stream sender (after all clients are notified) to minimize overhead on the
                // sender side.

                var provider = data as Func<Stream>;
                if (provider == null)
                {
                    throw new InvalidOperationException("Message must be a Func<Stream>.");
                }

                Socket listener = null;

                // This call is non-blocking; the transfer runs on a separate task.
                return Task.Factory.StartNew(() =>
                {
                    int total = 0;

                    Channel.Run(channel =>
                    {
                        // The clients directly connect to and pull the binary from this instance.
                        listener = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);


                        try
                        {
                            listener.Bind(new IPEndPoint(IPAddress.Any, 0));
                            listener.Listen(int.MaxValue);

                            message.Body = new ProbeEndpoint
                            {
                                IPAddress = Network.IPAddresses[0].ToString(),
                                IPAddresses = Network.IPAddresses.Select(x => x.ToString()).ToArray(),
                                Port = ((IPEndPoint)listener.LocalEndPoint).Port
                            };

                            total = channel.Send(message, Name);
                        }
                        catch
                        {
                            // Sending failed, we can dispose this - note that any clients that did get notified will timeout and abort.
                            listener.Dispose();
                            return;
                        }

                    }).Wait();


                    var handlers = new List<Task>();

                    try
                    {
                    // Accept a connection from each notified client

                    while (handlers.Count < total)
                    {
                        var accept = listener.BeginAccept(null, null);
                        accept.AsyncWaitHandle.WaitOne(TimeSpan.FromMinutes(1));

                        if (!accept.IsCompleted)
                        {
                            break;
                        }

                        // Give the job to a new thread so the loop may continue
                        handlers.Add(Task.Factory.StartNew(() =>
                        {
                            using (var client = listener.EndAccept(accept))
                            {
                                byte[] allow = new byte[1];
                                client.Receive(allow, 0, 1, SocketFlags.None);

                                if (allow[0] != 1)
                                {
                                    return;
                                }

                                using (var network = new NetworkStream(client))
                                using (Stream stream = provider.Invoke())
                                {
                                    stream.CopyTo(network, 4096);
                                }
                            }
                        }));
                    }

                    // Wait for all clients to finish downloading
                    Task.WaitAll(handlers.ToArray());
                    }
                    finally
                    {
                        if (listener != null)
                        {
                            listener.Dispose();
                        }
                    }
                });
            }

            message.Body = data;
            return Channel.Run(channel => channel.Send(message, Name));
        }

        public static Room Join(string name, string region = null)
        {
            Room room = new Room(name, region);
            room.Join();

            return room;
        }

        public static Room Subscribe(string roomName, string region = null)
        {
            Room room = new Room(roomName, region);
            room.Subscribe();

            return room;
        }

        private static List<Room> GetRooms()
        {
            lock (SyncRoot)
            {
                return Rooms.ToList();
            }
        }

        private static void ClientService_MessageReceived(Message message, string room, string region)
        {
            var handlers = GetRooms().Where(x => x.Name == room && x.Region == region).Select(x => x.MessageReceived).Where(x => x != null).ToList();

            // The sender of a stream waits for each receiver: fetched when a handler takes it (they read it as Body),
            // else declined; what the handlers leave unread is read off so that the sender's write completes.
            using (var stream = message.Type == MessageType.Stream ? message.Open(handlers.Count > 0) : null)
            {
                try
                {
                    handlers.ForEach(x => x(message));
                }
                finally
                {
                    if (stream != null)
                    {
                        stream.CopyTo(Stream.Null);
                    }
                }
            }
        }

        private static void ClientService_ClientJoin(Client client, string room, string region)
        {
            foreach (var x in GetRooms().Where(x => x.Name == room && x.Region == region))
            {
                if (x.ClientJoin != null)
                {
                    x.ClientJoin(client);
                }
            }
        }

        private static void ClientService_ClientLeave(Client client, string room, string region)
        {
            foreach (var x in GetRooms().Where(x => x.Name == room && x.Region == region))
            {
                if (x.ClientLeave != null)
                {
                    x.ClientLeave(client);
                }
            }
        }
    }
}
