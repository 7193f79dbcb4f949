/*
 * Declares the WCF operations a client can invoke on the server, as a session-bound duplex
 * contract whose callbacks go through IClientService. One-way operations return at once, with no
 * reply or fault sent back to the caller. The other operations block until the server answers.
 * Remote calls name the target client by its int identifier. Each Lock_ operation takes a lock
 * name plus the caller's thread number.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;

//Defines operations clients can call on server

namespace otpnet.Service
{
    /// <summary>
    /// Duplex callback contracts need a session-capable binding, so the session mode is Required
    /// rather than Allowed.
    /// </summary>
    [ServiceContract(CallbackContract = typeof(IClientService), SessionMode = SessionMode.Required)]
    public interface IServerService
    {
        [OperationContract(IsOneWay = true)]
        void KeepAlive();

        /// <summary>
        /// The true flag turns any compile-time use into an error, while the operation stays in the
        /// contract.
        /// </summary>
        [OperationContract(IsOneWay = true)]
        [Obsolete("This method is obsolete. Use Send instead.", true)]
        void Post(Message message, string room);

        [OperationContract()]
        int Send(Message message, string room);

        [OperationContract]
        void Connect(string domain, string application, int employee);

        [OperationContract]
        int GetClientID();

        [OperationContract]
        otpnet.Remoting.Core.RemoteResult Call(int client, Byte[] method, Byte[][] args);

        /// <summary>
        /// Fire-and-forget counterpart of Call: no RemoteResult comes back.
        /// </summary>
        [OperationContract(IsOneWay = true)]
        void Exec(int client, Byte[] method, Byte[][] args);

        /// <summary>
        /// The answer of a client to Invoke: Mono's WCF cannot carry the reply of a two-way
        /// callback, so Call is relayed as the one-way Invoke and answered through here.
        /// </summary>
        [OperationContract(IsOneWay = true)]
        void Return(int call, otpnet.Remoting.Core.RemoteResult result);

        [OperationContract]
        List<Client> GetClientsInRoom(string room);

        [OperationContract]
        void JoinRoom(string name);

        [OperationContract]
        List<Room> ListRooms(string domain);

        [OperationContract]
        void Lock_Enter(string name, int thread);

        [OperationContract]
        int Lock_Exit(string name, int thread);

        [OperationContract]
        bool Lock_IsEntered(string name, int thread);

        [OperationContract]
        int Lock_Pulse(string name, int thread);

        [OperationContract]
        int Lock_PulseAll(string name, int thread);

        [OperationContract]
        bool Lock_TryEnter(string name, int thread, int timeout);

        [OperationContract]
        int Lock_Wait(string name, int thread);

        [OperationContract]
        int Lock_WaitTimeout(string name, int thread, int timeout);
    }
}
