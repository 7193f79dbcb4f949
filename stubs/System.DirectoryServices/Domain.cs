// Stand-in for System.DirectoryServices.ActiveDirectory.Domain: the domain this computer belongs to is the one in
// the directory file, $DIRECTORY_STORE or directory.xml beside the program; without that file the computer is in
// no domain.
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace System.DirectoryServices.ActiveDirectory
{
    public class Domain
    {
        private readonly DirectoryEntry root;

        private Domain(DirectoryEntry root)
        {
            this.root = root;
        }

        /// <summary>The DNS name, e.g. "corp.example" for DC=corp,DC=example.</summary>
        public string Name => string.Join(".", root.DistinguishedName.Split(',').Select(x => x.Substring(x.IndexOf('=') + 1)));

        public static Domain GetComputerDomain()
        {
            string store = Environment.GetEnvironmentVariable("DIRECTORY_STORE") ?? Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "directory.xml");
            if (!File.Exists(store))
                throw new InvalidOperationException("Current computer is not joined to a domain.");
            return new Domain(new DirectoryEntry(XDocument.Load(store).Root));
        }

        public DirectoryEntry GetDirectoryEntry()
        {
            return root;
        }
    }
}
