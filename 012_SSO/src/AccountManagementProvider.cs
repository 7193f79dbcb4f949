/*
 * Reads the directory within one container given by its distinguished name. Each instance keeps
 * the domain name and the container DN, and every search it runs builds a PrincipalContext scoped
 * to that container, so results come only from that subtree. Static helpers report the machine's
 * domain and the current user's SID and logon name. The searches defined here are lazy and reach
 * the directory only when enumerated.
 */
using System;
using System.Collections.Generic;
using System.DirectoryServices;
using System.DirectoryServices.AccountManagement;
using System.DirectoryServices.ActiveDirectory;
using System.Linq;
using SSO.Classes;

namespace SSO
{
    public class AccountManagementProvider
    {

        private readonly string _domain;
        private readonly string _ouGroup;

        /// <summary>
        /// Reads the entry's distinguishedName and hands it to the string constructor.
        /// </summary>
        public AccountManagementProvider(Domain domain, DirectoryEntry entry) : this(domain, entry.GetDistinguishedName())
        {
        }

        public AccountManagementProvider(Domain domain, string ouDistinguishedName)
        {
            _domain = domain.Name;
            _ouGroup = ouDistinguishedName;
        }


        public static bool IsComputerInDomain()
        {
            return GetCurrentDomain() != null;
        }

        /// <summary>
        /// Any failure is turned into null, for example when the machine is not joined to a domain.
        /// IsComputerInDomain depends on this.
        /// </summary>
        public static Domain GetCurrentDomain()
        {
            try
            {
                return Domain.GetComputerDomain();
            }
            catch
            {
                return null;
            }
        }


        public static string GetCurrentUserActiveDirectorySid()
        {
            return UserPrincipal.Current.Sid.Value.ToString();
        }

        public static string GetCurrentUserActiveDirectorLogonName()
        {
            return UserPrincipal.Current.SamAccountName;
        }



        public IEnumerable<GroupPrincipal> GetGroupsChangedSince(DateTime dateSince)
        {
            // The container argument limits the search to the OU subtree. The extended type is
            // used so that WhenChanged can be read.
            var gp = new GroupPrincipalExtended(new PrincipalContext(ContextType.Domain, _domain, _ouGroup));

            var ps = new PrincipalSearcher(gp);

            // Filtering happens on the client after every group is fetched, and the comparison is
            // strict. A group with no WhenChanged value reads as DateTime.MaxValue, so it always
            // passes.
            return ps.FindAll().Cast<GroupPrincipalExtended>().Where(c => c.WhenChanged > dateSince);


        }

        public IEnumerable<UserPrincipal> GetUsersChangedSince(DateTime dateSince)
        {
            // Same pattern as the group search, with the user extended type. Users without
            // WhenChanged also always pass the date test.
            var gp = new UserPrincipalExtended(new PrincipalContext(ContextType.Domain, _domain, _ouGroup));

            var ps = new PrincipalSearcher(gp) ;

            return ps.FindAll().Cast<UserPrincipalExtended>().Where(c => c.WhenChanged > dateSince); 


        }

        public IEnumerable<GroupPrincipal> GetGroupsInOrganizationUnit()
        {
            var gp = new GroupPrincipal(new PrincipalContext(ContextType.Domain, _domain, _ouGroup));

            var ps = new PrincipalSearcher(gp);

            foreach (var result in ps.FindAll().Cast<GroupPrincipal>())
            {
                yield return result;
            }
        }

        public IEnumerable<UserPrincipal> GetUsersInOrganizationUnit()
        {
            var up = new UserPrincipal(new PrincipalContext(ContextType.Domain, _domain, _ouGroup));

            // Setting Enabled on the template adds it to the query-by-example filter, so only
            // enabled accounts come back.
            up.Enabled = true;

            var ps = new PrincipalSearcher(up);

            return ps.FindAll().Cast<UserPrincipal>();
        }

    }
}
