/*
 * Wraps an otpnet Room behind IRoom. It re-raises received messages and posts objects as
 * hashtables of their properties, either to the whole room or scoped to one employee and app.
 */
using System.Collections;
using System.Collections.Generic;
using System.Threading.Tasks;
using otpnet;

namespace cytelor.Server.Network
{
    public class RoomAdapter : IRoom
    {
        private readonly Room room;
        private bool disposed;

        public RoomAdapter(Room room)
        {
            this.room = room;
            room.MessageReceived += room_MessageReceived;
        }

        public event MessageReceivedHandler MessageReceived;

        /// <summary>
        /// Leaves the room and detaches the forwarding handler once; later calls do nothing.
        /// </summary>
        public void Dispose()
        {
            if (!disposed)
            {
                room.Leave();
                room.MessageReceived -= room_MessageReceived;
                disposed = true;
            }
        }

        /// <summary>
        /// Both typed overloads send with the same fixed message type; only the scope differs.
        /// </summary>
        public Task PostAsync<T>(T content)
        {
            return PostNetMessageAsync(36, Hash(content));
        }

        public Task PostAsync<T>(T content, int employee, string app)
        {
            return PostNetMessageAsync(36, Hash(content), new Scope().For(employee).Target(app));
        }

        public Task PostNetMessageAsync(int type, object message = null, Scope scope = null)
        {
            return room.Post(type, message, scope);
        }

        /// <summary>
        /// Copies each public property into the table by name; for example, new { Id = 3, Name =
        /// "a" } gives { Id: 3, Name: "a" }.
        /// </summary>
        private Hashtable Hash(object obj)
        {
            var hash = new Hashtable();
            foreach (var prop in obj.GetType().GetProperties())
                hash.Add(prop.Name, prop.GetValue(obj, null));
            return hash;
        }

        private void room_MessageReceived(Message message)
        {
            // The null-conditional call means a message that arrives with no subscribers is simply
            // ignored.
            MessageReceived?.Invoke(message);
        }

        public List<Client> GetClients()
        {
            return room.GetClients();
        }
    }
}
