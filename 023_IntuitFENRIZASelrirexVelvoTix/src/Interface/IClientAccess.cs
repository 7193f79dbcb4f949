/*
 * A COM contract for adding, copying, deleting and reading client records by client number, one at
 * a time or in lists. AddClientByClientInfo and GetClientInfo are overloaded, and COM interop
 * shows overloads to late-bound callers under decorated names.
 */
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface
{
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("8E2CC002-EC1B-4A68-8C14-E4364358D09D")]
    public interface IClientAccess
    {
        void AddClient(string clientNum);
        void AddClientByClientInfo(IClientInfo clientInfo);
        void AddClientsByClientInfo(IClientInfoList clientInfoList);
        /// <summary>
        /// This overload takes the client data as a JSON string, plus a flag that decides whether
        /// to overwrite.
        /// </summary>
        void AddClientByClientInfo(string clientInfoJSON, string clientNum, bool overwrite);
        void CopyClient(string originalClientNum, string copiedClientNum);
        void DeleteClient(string clientNum);
        void DeleteClients(Core.IStringList clientNumbers);
        IClientInfo GetClientInfo(string clientNum);
        IClientInfo GetClientInfo(string originalClientNum, string newClientNum);
        IClientInfoList GetClientInfosByClientNumbers(Core.IStringList clientIDs);
        /// <summary>
        /// A settable IClientExists supplied by the caller; RetrieveEFDataAccess takes the same
        /// type.
        /// </summary>
        IClientExists ClientExists { get; set; }
        IClientInfoList GetClientInfoList();
        void AddClients(Core.IStringList clientNumList);
    }
}
