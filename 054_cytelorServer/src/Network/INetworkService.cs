using System;

namespace cytelor.Server.Network
{
    /// <summary>
    /// The server's place on the otpnet network and its rooms.
    /// </summary>
    public interface INetworkService : IDisposable
    {
        bool Connected { get; }
        IRoom AimiRoom { get; }
        IRoom CytelorWorkerRoom { get; }
        IRoom GeneralRoom { get; }
        IGlobalEvents Global { get; }
    }
}
