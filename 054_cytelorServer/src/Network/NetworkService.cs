/*
 * Connects to the otpnet network for the domain derived from the SQL connection string, forwards
 * otpnet's log events to Common.Logging, and exposes the general room plus two named rooms. The
 * general room and the global events are wrapped at construction, while the named rooms are joined
 * lazily. Dispose leaves the rooms that were created, leaves the network and detaches the static
 * log handler.
 */
using System;
using Common.Logging;
using otpnet;

namespace cytelor.Server.Network
{
    public class NetworkService : INetworkService
    {
        private readonly Lazy<IRoom> aimiRoom;
        private readonly Lazy<IRoom> cytelorWorkerRoom;
        private bool disposed;
        private ILog logger;

        public NetworkService(string sqlConnectionString, ILoggerFactoryAdapter logAdapter)
        {
            this.logger = logAdapter.GetLogger(GetType());
            this.logger.Info("otpnet network service initializing");

            // async, but don't need to wait for it we only want logging
            otpnet.Network.Join(Domain.From(sqlConnectionString), "cytelor", 0).ContinueWith(x =>
            {
                this.logger.Info("otpnet network connection: " + !x.IsFaulted);
            });

            // Logged is a static event, so this handler keeps the service referenced until Dispose
            // removes it.
            otpnet.Network.Logged += Network_Logged;

            // The named rooms are created and joined only on first access of AimiRoom or
            // CytelorWorkerRoom, so a room that is never used is never joined.
            aimiRoom = new Lazy<IRoom>(() =>
            {
                var room = new Room("AimiRoom");
                room.Join();
                return new RoomAdapter(room);
            });

            cytelorWorkerRoom = new Lazy<IRoom>(() =>
            {
                var room = new Room("CytelorWorkerRoom");
                room.Join();
                return new RoomAdapter(room);
            });

            // The general room comes from the network itself and is wrapped at once. Global events
            // are built on top of it.
            GeneralRoom = new RoomAdapter(otpnet.Network.GeneralRoom);
            Global = new GlobalEvents(GeneralRoom);
        }

        public bool Connected => otpnet.Network.Connected;

        /// <summary>
        /// Maps each otpnet level to the logger method of the same name; any level not listed here
        /// is dropped.
        /// </summary>
        private void Network_Logged(otpnet.LogLevel level, string message)
        {
            switch (level)
            {
                case otpnet.LogLevel.Debug:
                    this.logger.Debug(message);
                    break;

                case otpnet.LogLevel.Error:
                    this.logger.Error(message);
                    break;

                case otpnet.LogLevel.Info:
                    this.logger.Info(message);
                    break;

                case otpnet.LogLevel.Trace:
                    this.logger.Trace(message);
                    break;

                case otpnet.LogLevel.Warn:
                    this.logger.Warn(message);
                    break;
            }
        }

        public IRoom AimiRoom => aimiRoom.Value;

        public IRoom CytelorWorkerRoom => cytelorWorkerRoom.Value;

        public IRoom GeneralRoom { get; private set; }

        public IGlobalEvents Global { get; private set; }

        /// <summary>
        /// Disposes only rooms whose Lazy has a value, so disposing never joins a room just to
        /// leave it. The disposed flag makes repeat calls do nothing.
        /// </summary>
        public void Dispose()
        {
            if (!disposed)
            {
                if (aimiRoom.IsValueCreated)
                    aimiRoom.Value.Dispose();
                if (cytelorWorkerRoom.IsValueCreated)
                    cytelorWorkerRoom.Value.Dispose();

                otpnet.Network.Leave();
                otpnet.Network.Logged -= Network_Logged;
                disposed = true;
            }
        }
    }
}
