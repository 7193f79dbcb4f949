using System;
using System.Threading.Tasks;

namespace cytelor.Server
{
    /// <summary>
    /// The portal's SignalR hub: publishes to a topic and retrieves a topic's value.
    /// </summary>
    public interface IHubService : IDisposable
    {
        void Publish(string topic, object data);
        Task<T> Retrieve<T>(string topic);
    }
}
