// Stand-in for System.DirectoryServices.AccountManagement.PrincipalContext: a domain of the stand-in directory
// (System.DirectoryServices' Domain), optionally narrowed to one container, and its password check.
using System.Collections.Generic;
using System.DirectoryServices;
using System.DirectoryServices.ActiveDirectory;
using System.Linq;

namespace System.DirectoryServices.AccountManagement
{
    public enum ContextType
    {
        Machine,
        Domain,
        ApplicationDirectory
    }

    [Flags]
    public enum ContextOptions
    {
        Negotiate = 1,
        SimpleBind = 2,
        SecureSocketLayer = 4,
        Signing = 8,
        Sealing = 16,
        ServerBind = 32
    }

    public class PrincipalContext : IDisposable
    {
        public PrincipalContext(ContextType contextType, string name) : this(contextType, name, null)
        {
        }

        /// <summary>
        /// The domain must be the computer's; container, a distinguished name, limits the searches to its subtree.
        /// </summary>
        public PrincipalContext(ContextType contextType, string name, string container)
        {
            ContextType = contextType;
            Name = name;
            Container = container;

            Domain domain = Domain.GetComputerDomain();
            if (!string.Equals(domain.Name, name, StringComparison.OrdinalIgnoreCase))
                throw new InvalidOperationException("The server could not be contacted.");
            Root = domain.GetDirectoryEntry();
            SearchRoot = container == null ? Root : Subtree(Root).FirstOrDefault(e => HasDistinguishedName(e, container));
            if (SearchRoot == null)
                throw new InvalidOperationException("There is no such object on the server: " + container);
        }

        public ContextType ContextType { get; }

        public string Name { get; }

        public string Container { get; }

        /// <summary>The host name of the domain controller the directory names.</summary>
        public string ConnectedServer => (string)Root.Properties["dNSHostName"].Value;

        internal DirectoryEntry Root { get; }

        internal DirectoryEntry SearchRoot { get; }

        /// <summary>True for an enabled user of the domain whose password matches.</summary>
        public bool ValidateCredentials(string userName, string password, ContextOptions options)
        {
            DirectoryEntry user = Subtree(Root).FirstOrDefault(e => e.SchemaClassName == "user"
                && string.Equals((string)e.Properties["sAMAccountName"].Value, userName, StringComparison.OrdinalIgnoreCase));
            return user != null && AuthenticablePrincipal.IsEnabled(user) && (string)user.Properties["userPassword"].Value == password;
        }

        internal static IEnumerable<DirectoryEntry> Subtree(DirectoryEntry entry)
        {
            yield return entry;
            foreach (DirectoryEntry child in entry.Children)
                foreach (DirectoryEntry e in Subtree(child))
                    yield return e;
        }

        internal static bool HasDistinguishedName(DirectoryEntry entry, string distinguishedName)
        {
            return string.Equals((string)entry.Properties["distinguishedName"].Value, distinguishedName, StringComparison.OrdinalIgnoreCase);
        }

        public void Dispose()
        {
        }
    }
}
