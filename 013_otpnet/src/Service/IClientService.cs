using System;
using System.ServiceModel;

//Defines operations server can call on clients

namespace otpnet.Service
{
    /// <summary>
    /// Callback contract: the server invokes these members on connected clients.
    /// </summary>
    public interface IClientService
    {
        [OperationContract]
        otpnet.Remoting.Core.RemoteResult Call(Byte[] method, Byte[][] args);

        [OperationContract(IsOneWay = true)]
        void Exec(Byte[] method, Byte[][] args);

        /// <summary>
        /// Call as a one-way request: the client answers with IServerService.Return(call, result).
        /// </summary>
        [OperationContract(IsOneWay = true)]
        void Invoke(int call, Byte[] method, Byte[][] args);

        [OperationContract]
        Byte[] GetLockInfo();

        /// <summary>
        /// The one-way members here keep a slow client from stalling the server, while Call and
        /// GetLockInfo block until the client answers.
        /// </summary>
        [OperationContract(IsOneWay = true)]
        void PostMessage(Message message, string room);

        [OperationContract(IsOneWay = true)]
        void NotifyOffline();

        [OperationContract(IsOneWay = true)]
        void ClientJoinedRoom(Client client, string room);

        [OperationContract(IsOneWay = true)]
        void ClientLeftRoom(Client client, string room);
    }
}
