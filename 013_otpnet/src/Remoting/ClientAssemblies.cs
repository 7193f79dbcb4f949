using System.Collections.Generic;
using System.Reflection;

namespace otpnet.Remoting
{
    /// <summary>
    /// A client in a room with the assemblies (and versions) it runs; Info is null when the client
    /// did not answer.
    /// </summary>
    public class ClientAssemblies
    {
        public Client Client { get; private set; }
        public ClientInfo Info { get; private set; }

        public List<AssemblyName> Assemblies
        {
            get { return Info != null ? Info.AssemblyNames : new List<AssemblyName>(); }
        }

        public ClientAssemblies(Client client, ClientInfo info)
        {
            Client = client;
            Info = info;
        }
    }
}
