// Stand-in for the principals of System.DirectoryServices.AccountManagement: users and groups of the stand-in
// directory, found by identity or by example (the example's class, DirectoryObjectClass, account name and Enabled),
// and each result made as the example's type through its (PrincipalContext) constructor.
using System.Collections;
using System.Collections.Generic;
using System.DirectoryServices;
using System.DirectoryServices.ActiveDirectory;
using System.Linq;
using System.Reflection;
using System.Security.Principal;

namespace System.DirectoryServices.AccountManagement
{
    public enum IdentityType
    {
        SamAccountName,
        Name,
        UserPrincipalName,
        DistinguishedName,
        Sid,
        Guid
    }

    [AttributeUsage(AttributeTargets.Class)]
    public sealed class DirectoryObjectClassAttribute : Attribute
    {
        public DirectoryObjectClassAttribute(string objectClass)
        {
            ObjectClass = objectClass;
        }

        public string ObjectClass { get; }
    }

    [AttributeUsage(AttributeTargets.Class)]
    public sealed class DirectoryRdnPrefixAttribute : Attribute
    {
        public DirectoryRdnPrefixAttribute(string rdnPrefix)
        {
            RdnPrefix = rdnPrefix;
        }

        public string RdnPrefix { get; }
    }

    [AttributeUsage(AttributeTargets.Property)]
    public sealed class DirectoryPropertyAttribute : Attribute
    {
        public DirectoryPropertyAttribute(string schemaAttributeName)
        {
            SchemaAttributeName = schemaAttributeName;
        }

        public string SchemaAttributeName { get; }
    }

    public class AdvancedFilters
    {
        protected internal AdvancedFilters(Principal p)
        {
        }
    }

    public abstract class Principal : IDisposable
    {
        private DirectoryEntry entry;
        private string samAccountName;

        internal Principal(PrincipalContext context)
        {
            Context = context;
        }

        public PrincipalContext Context { get; }

        internal DirectoryEntry Entry => entry;

        public string SamAccountName
        {
            get { return entry == null ? samAccountName : (string)entry.Properties["sAMAccountName"].Value; }
            set { samAccountName = value; }
        }

        public string Name => (string)entry?.Properties["name"].Value;

        public string DistinguishedName => (string)entry?.Properties["distinguishedName"].Value;

        public SecurityIdentifier Sid => entry?.Properties["objectSid"].Value is byte[] sid ? new SecurityIdentifier(sid, 0) : null;

        public Guid? Guid => entry?.Properties["objectGUID"].Value is byte[] guid ? new Guid(guid) : (Guid?)null;

        public object GetUnderlyingObject()
        {
            return entry ?? throw new InvalidOperationException("The principal has not been saved.");
        }

        /// <summary>The values of any attribute; none when it is unset.</summary>
        protected object[] ExtensionGet(string attribute)
        {
            return entry == null ? new object[0] : entry.Properties[attribute].Cast<object>().ToArray();
        }

        protected void ExtensionSet(string attribute, object value)
        {
            ((DirectoryEntry)GetUnderlyingObject()).Properties[attribute].Value = value;
        }

        /// <summary>Matches the value as an account name, a SID, a GUID, a distinguished name or a name.</summary>
        protected static Principal FindByIdentityWithType(PrincipalContext context, Type principalType, string identityValue)
        {
            return Enum.GetValues(typeof(IdentityType)).Cast<IdentityType>()
                .Select(t => FindByIdentityWithType(context, principalType, t, identityValue)).FirstOrDefault(p => p != null);
        }

        protected static Principal FindByIdentityWithType(PrincipalContext context, Type principalType, IdentityType identityType, string identityValue)
        {
            string objectClass = ObjectClass(principalType);
            DirectoryEntry found = PrincipalContext.Subtree(context.SearchRoot).FirstOrDefault(e =>
                HasClass(e, objectClass) && HasIdentity(e, identityType, identityValue));
            return found == null ? null : Bind(context, principalType, found);
        }

        private static bool HasIdentity(DirectoryEntry e, IdentityType identityType, string value)
        {
            switch (identityType)
            {
                case IdentityType.Sid:
                    return e.Properties["objectSid"].Value is byte[] sid && new SecurityIdentifier(sid, 0).Value == value;
                case IdentityType.Guid:
                    return System.Guid.TryParse(value, out Guid guid) && e.Properties["objectGUID"].Value is byte[] g && new Guid(g) == guid;
                case IdentityType.DistinguishedName:
                    return PrincipalContext.HasDistinguishedName(e, value);
                case IdentityType.UserPrincipalName:
                    return string.Equals((string)e.Properties["userPrincipalName"].Value, value, StringComparison.OrdinalIgnoreCase);
                case IdentityType.Name:
                    return string.Equals((string)e.Properties["name"].Value, value, StringComparison.OrdinalIgnoreCase);
                default:
                    return string.Equals((string)e.Properties["sAMAccountName"].Value, value, StringComparison.OrdinalIgnoreCase);
            }
        }

        internal static Principal Bind(PrincipalContext context, Type principalType, DirectoryEntry entry)
        {
            var principal = (Principal)Activator.CreateInstance(principalType, context);
            principal.entry = entry;
            return principal;
        }

        internal static string ObjectClass(Type principalType)
        {
            return principalType.GetCustomAttribute<DirectoryObjectClassAttribute>(true).ObjectClass;
        }

        internal static bool HasClass(DirectoryEntry e, string objectClass)
        {
            return e.Properties["objectClass"].Cast<string>().Contains(objectClass, StringComparer.OrdinalIgnoreCase);
        }

        /// <summary>Whether an entry answers this principal used as a query by example.</summary>
        internal virtual bool Matches(DirectoryEntry e)
        {
            return HasClass(e, ObjectClass(GetType()))
                && (samAccountName == null || string.Equals((string)e.Properties["sAMAccountName"].Value, samAccountName, StringComparison.OrdinalIgnoreCase));
        }

        public void Dispose()
        {
        }
    }

    public abstract class AuthenticablePrincipal : Principal
    {
        private bool? enabled;

        internal AuthenticablePrincipal(PrincipalContext context) : base(context)
        {
        }

        /// <summary>Read from userAccountControl (bit 2: disabled) once found; set on a query by example.</summary>
        public bool? Enabled
        {
            get { return Entry != null ? IsEnabled(Entry) : enabled; }
            set { enabled = value; }
        }

        internal static bool IsEnabled(DirectoryEntry e)
        {
            return !(e.Properties["userAccountControl"].Value is int flags) || (flags & 2) == 0;
        }

        internal override bool Matches(DirectoryEntry e)
        {
            return base.Matches(e) && (enabled == null || IsEnabled(e) == enabled);
        }
    }

    [DirectoryObjectClass("user")]
    public class UserPrincipal : AuthenticablePrincipal
    {
        public UserPrincipal(PrincipalContext context) : base(context)
        {
        }

        /// <summary>A new account; the password would be set when it is saved, which the stand-in does not do.</summary>
        public UserPrincipal(PrincipalContext context, string samAccountName, string password, bool enabled) : base(context)
        {
            SamAccountName = samAccountName;
            Enabled = enabled;
        }

        /// <summary>The account of the user running this program, by login name, in the computer's domain.</summary>
        public static UserPrincipal Current =>
            FindByIdentity(new PrincipalContext(ContextType.Domain, Domain.GetComputerDomain().Name), IdentityType.SamAccountName, Environment.UserName)
            ?? throw new InvalidOperationException("No principal matching the current user was found.");

        public static UserPrincipal FindByIdentity(PrincipalContext context, IdentityType identityType, string identityValue)
        {
            return (UserPrincipal)FindByIdentityWithType(context, typeof(UserPrincipal), identityType, identityValue);
        }
    }

    [DirectoryObjectClass("group")]
    public class GroupPrincipal : Principal
    {
        public GroupPrincipal(PrincipalContext context) : base(context)
        {
        }

        public GroupPrincipal(PrincipalContext context, string samAccountName) : base(context)
        {
            SamAccountName = samAccountName;
        }

        public static GroupPrincipal FindByIdentity(PrincipalContext context, IdentityType identityType, string identityValue)
        {
            return (GroupPrincipal)FindByIdentityWithType(context, typeof(GroupPrincipal), identityType, identityValue);
        }

        /// <summary>The members; recursive gives the users of nested groups in place of the groups.</summary>
        public PrincipalSearchResult<Principal> GetMembers(bool recursive)
        {
            var members = new List<Principal>();
            AddMembers((DirectoryEntry)GetUnderlyingObject(), recursive, members, new HashSet<string>(StringComparer.OrdinalIgnoreCase));
            return new PrincipalSearchResult<Principal>(members);
        }

        private void AddMembers(DirectoryEntry group, bool recursive, List<Principal> members, HashSet<string> seen)
        {
            foreach (string dn in group.Properties["member"])
            {
                DirectoryEntry member = seen.Add(dn) ? PrincipalContext.Subtree(Context.Root).FirstOrDefault(e => PrincipalContext.HasDistinguishedName(e, dn)) : null;
                if (member == null)
                    continue;
                bool isGroup = HasClass(member, "group");
                if (isGroup && recursive)
                    AddMembers(member, true, members, seen);
                else
                    members.Add(Bind(Context, isGroup ? typeof(GroupPrincipal) : typeof(UserPrincipal), member));
            }
        }
    }

    public class PrincipalSearcher : IDisposable
    {
        public PrincipalSearcher(Principal queryFilter)
        {
            QueryFilter = queryFilter;
        }

        public Principal QueryFilter { get; set; }

        /// <summary>Every entry under the context's container that matches the example, as the example's type.</summary>
        public PrincipalSearchResult<Principal> FindAll()
        {
            PrincipalContext context = QueryFilter.Context;
            return new PrincipalSearchResult<Principal>(PrincipalContext.Subtree(context.SearchRoot)
                .Where(QueryFilter.Matches)
                .Select(e => Principal.Bind(context, QueryFilter.GetType(), e))
                .ToList());
        }

        public void Dispose()
        {
        }
    }

    public class PrincipalSearchResult<T> : IEnumerable<T>, IDisposable
    {
        private readonly List<T> results;

        internal PrincipalSearchResult(List<T> results)
        {
            this.results = results;
        }

        public IEnumerator<T> GetEnumerator()
        {
            return results.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        public void Dispose()
        {
        }
    }
}
