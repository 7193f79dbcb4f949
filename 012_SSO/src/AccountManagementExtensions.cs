/*
 * Extension methods that query an Active Directory domain through System.DirectoryServices and its
 * AccountManagement layer. They validate credentials, list directory entries and principals, and
 * look up single groups or users by SID, GUID or logon name. Each lookup opens its own
 * PrincipalContext for the domain's name; these methods share no state. The methods that use yield
 * return, and the casts over FindAll, are lazy, so nothing reaches the directory until the caller
 * enumerates the result. GetUsersInSecurityGroups builds on GetUsersInSecurityGroup, which expands
 * nested membership, and then removes duplicate groups and users.
 */
using System;
using System.Collections.Generic;
using System.DirectoryServices;
using System.DirectoryServices.AccountManagement;
using System.DirectoryServices.ActiveDirectory;
using System.Linq;
using System.Text;
using SSO.Classes;

namespace SSO
{
    public static class AccountManagementExtensions
    {
        public static bool ValidateUser(this Domain domain, string samAccountName, string password)
        {         
            // The context is bound to the domain by name, so the check runs against that domain
            // and not the machine's local accounts.
            var pc = new PrincipalContext(ContextType.Domain, domain.Name);
            // Negotiate lets the server pick Kerberos or NTLM. A wrong password gives false rather
            // than an exception.
            var passwordIsValid = pc.ValidateCredentials(samAccountName, password, ContextOptions.Negotiate);
            return passwordIsValid;       
        }

        public static IEnumerable<DirectoryEntry> GetDomainOrganizationUnits(this Domain domain)
        {
            // Searches from the domain root and matches both OUs and groups, sorted by name.
            DirectorySearcher ds = new DirectorySearcher(domain.GetDirectoryEntry())
            {
                Filter = "(|(objectClass=organizationalUnit)(objectClass=group))",
                Sort = new SortOption("name", SortDirection.Ascending)
            };


            // Because this is an iterator, the search runs on the first MoveNext. The result
            // collection is released when enumeration ends or the enumerator is disposed.
            using (var searchResults = ds.FindAll())
            {
                foreach (SearchResult searchResult in searchResults)
                {
                    yield return searchResult.GetDirectoryEntry();
                }
            }
        }

        public static DirectoryEntry GetDirectoryEntryByGuid(this Domain domain, Guid guid)
        {
            // The objectGUID attribute is binary, so the GUID must be written as escaped bytes
            // rather than as its usual text form.
            var ds = new DirectorySearcher(domain.GetDirectoryEntry())
            {
                Filter = $"((objectguid={guid.ToBinaryString()}))",
                Sort = new SortOption("name", SortDirection.Ascending)
            };

            var searchResults = ds.FindOne();

            return searchResults.GetDirectoryEntry();
        }


        /// <summary>
        /// Writes each byte of Guid.ToByteArray as a backslash and two hex digits, which is the
        /// LDAP filter escape for binary values. For example, byte 0x0A becomes \0A, and 16 bytes
        /// give a 48-character string. The bytes follow ToByteArray's ordering.
        /// </summary>
        private static string ToBinaryString(this Guid guid)
        {
            var byteGuid = guid.ToByteArray();
            var queryGuid = new StringBuilder();
            foreach (var byteElement in byteGuid)
            {
                queryGuid.Append($@"\{byteElement.ToString("X2")}");
            }
            return queryGuid.ToString();
        }


        public static IEnumerable<UserPrincipal> GetAllUsersInDomain(this Domain domain)
        {
            var pc = new PrincipalContext(ContextType.Domain, domain.Name);
            var up = new UserPrincipal(pc);

            var ps = new PrincipalSearcher(up);

            return ps.FindAll().Cast<UserPrincipal>();
        }

        public static IEnumerable<GroupPrincipal> GetAllGroupsInDomain(this Domain domain)
        {
            var pc = new PrincipalContext(ContextType.Domain, domain.Name);

            // The extended type acts as the query-by-example template, so the results carry its
            // extra attributes such as WhenChanged.
            var gp = new GroupPrincipalExtended(pc);

            var ps = new PrincipalSearcher(gp);

            return ps.FindAll().Cast<GroupPrincipalExtended>();
        }


        public static GroupPrincipal GetGroupBySid(this Domain domain, string Sid)
        {
            return GroupPrincipal.FindByIdentity(new PrincipalContext(ContextType.Domain, domain.Name), IdentityType.Sid, Sid);

        }

        public static GroupPrincipal GetGroupByGuid(this Domain domain, Guid guid)
        {
            return GroupPrincipal.FindByIdentity(new PrincipalContext(ContextType.Domain, domain.Name), IdentityType.Guid, guid.ToString());
        }

        public static UserPrincipal GetUserByLoginName(this Domain domain, string samAccountName)
        {
            return UserPrincipal.FindByIdentity(new PrincipalContext(ContextType.Domain, domain.Name), IdentityType.SamAccountName, samAccountName);
        }

        public static UserPrincipal GetUserBySID(this Domain domain, string sid)
        {
            return UserPrincipal.FindByIdentity(new PrincipalContext(ContextType.Domain, domain.Name), IdentityType.Sid, sid);
        }

        public static IEnumerable<UserPrincipal> GetUsersInSecurityGroup(this GroupPrincipal group)
        {
            // GetMembers(true) expands nested groups recursively. Members that are not users, such
            // as computers or groups, are dropped.
            var users = group.GetMembers(true).Where(x => x is UserPrincipal).Cast<UserPrincipal>();

            foreach (var user in users)
            {
                // Comparing with true skips both disabled accounts and accounts whose Enabled
                // state is unknown (null).
                if (user.Enabled == true)
                {
                    yield return user;
                }
            }
        }

        /// <summary>
        /// Groups are deduplicated by Guid and users by Sid, so a user found through several groups
        /// is yielded once. Every group must have a Guid, because .Value is read. Both lists are
        /// searched linearly, so the cost grows with the square of the counts.
        /// </summary>
        public static IEnumerable<UserPrincipal> GetUsersInSecurityGroups(this IEnumerable<GroupPrincipal> groups)
        {
            var checkedGroups = new List<Guid>();
            var foundMembers = new List<System.Security.Principal.SecurityIdentifier>();
            foreach (var nestedGroup in groups)
            {
                if (!checkedGroups.Contains(nestedGroup.Guid.Value))
                {
                    checkedGroups.Add(nestedGroup.Guid.Value);
                    foreach (var user in nestedGroup.GetUsersInSecurityGroup())
                    {
                        if (!foundMembers.Contains(user.Sid))
                        {
                            foundMembers.Add(user.Sid);
                            yield return user;
                        }
                    }
                }
            }
        }


        public static string GetDistinguishedName(this DirectoryEntry entry)
        {
            return (string)entry.Properties["distinguishedName"].Value;
        }

        public static Guid GetParentOUGuid(this GroupPrincipal group)
        {
            // The parent of the group's DirectoryEntry is its containing OU or container, and that
            // parent's objectGUID is returned.
            var groupDE = (group.GetUnderlyingObject() as DirectoryEntry);

            return groupDE.Parent.Guid;
        }
    }
}
