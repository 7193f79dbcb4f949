using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using otpnet;

namespace cytelor.Server.Network
{
    /// <summary>
    /// An otpnet room: its messages and clients.
    /// </summary>
    public interface IRoom : IDisposable
    {
        event MessageReceivedHandler MessageReceived;
        Task PostAsync<T>(T content);
        Task PostAsync<T>(T content, int employee, string app);
        Task PostNetMessageAsync(int type, object message = null, Scope scope = null);
        List<Client> GetClients();
    }
}
