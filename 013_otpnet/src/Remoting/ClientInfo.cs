using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

namespace otpnet.Remoting
{
    /// <summary>
    /// What a client tells about itself. The assemblies travel as names with their versions, so
    /// the asking client does not need to load them.
    /// </summary>
    [Serializable]
    public class ClientInfo
    {
        [NonSerialized]
        private List<Assembly> assemblies;

        public string HostName { get; set; }
        public string UserName { get; set; }
        public List<AssemblyName> AssemblyNames { get; private set; }

        public List<Assembly> Assemblies
        {
            get { return assemblies; }
            set
            {
                assemblies = value;
                AssemblyNames = (value ?? new List<Assembly>()).Where(x => x != null).Select(x => x.GetName()).ToList();
            }
        }
    }
}
