using System;
using System.Collections.Generic;
using System.DirectoryServices;
using System.DirectoryServices.AccountManagement;
using System.DirectoryServices.ActiveDirectory;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using SSO;
using SSO.Classes;

namespace SmallLibraries.Example
{
    /// <summary>
    /// 012 SSO: seeds a small directory for the stand-in (directory.xml beside the program; the user running it is an
    /// account of the IT unit), then runs each of the library's calls on it.
    /// </summary>
    public static class SsoExample
    {
        private const string Sid = "S-1-5-21-1004336348-1177238915-682003330-";

        public static void Run()
        {
            Seed(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "directory.xml"));

            Console.WriteLine("In a domain: " + AccountManagementProvider.IsComputerInDomain());
            Domain domain = AccountManagementProvider.GetCurrentDomain();
            Console.WriteLine("Domain: " + domain.Name);
            Console.WriteLine("Current user: " + AccountManagementProvider.GetCurrentUserActiveDirectorLogonName() + " " + AccountManagementProvider.GetCurrentUserActiveDirectorySid());

            Console.WriteLine("ann with her password: " + domain.ValidateUser("ann", "Winter2024!"));
            Console.WriteLine("ann with a wrong one: " + domain.ValidateUser("ann", "winter"));

            UserPrincipal ann = domain.GetUserByLoginName("ann");
            Console.WriteLine("By login name ann: " + ann.DistinguishedName);
            Console.WriteLine("By SID " + ann.Sid + ": " + domain.GetUserBySID(ann.Sid.Value).SamAccountName);
            GroupPrincipal staff = domain.GetGroupBySid(Sid + "1101");
            Console.WriteLine("Group by SID: " + staff.Name);
            Console.WriteLine("Group by GUID: " + domain.GetGroupByGuid(staff.Guid.Value).Name);
            DirectoryEntry sales = domain.GetDirectoryEntryByGuid(new Guid("5b2c9d2e-0000-4000-8000-000000000010"));
            Console.WriteLine("Entry by GUID: " + sales.Name + " = " + sales.GetDistinguishedName());
            Console.WriteLine("Parent unit of " + staff.Name + ": " + staff.GetParentOUGuid());

            Console.WriteLine("Units and groups: " + string.Join(", ", domain.GetDomainOrganizationUnits().Select(x => x.Name)));
            Console.WriteLine("All users: " + string.Join(", ", domain.GetAllUsersInDomain().Select(x => x.SamAccountName)));
            Console.WriteLine("All groups: " + string.Join(", ", domain.GetAllGroupsInDomain().Select(x => x.SamAccountName)));
            Console.WriteLine("Enabled users in " + staff.Name + ": " + string.Join(", ", staff.GetUsersInSecurityGroup().Select(x => x.SamAccountName)));
            var groups = new[] { staff, domain.GetGroupBySid(Sid + "1102"), staff };
            Console.WriteLine("Enabled users in three groups, once each: " + string.Join(", ", groups.GetUsersInSecurityGroups().Select(x => x.SamAccountName)));

            var provider = new AccountManagementProvider(domain, sales);
            var since = new DateTime(2024, 1, 1);
            Console.WriteLine("In " + sales.Name + ", groups changed since " + since.ToString("yyyy-MM-dd") + ": " + string.Join(", ", provider.GetGroupsChangedSince(since).Select(x => x.SamAccountName)));
            Console.WriteLine("In " + sales.Name + ", users changed since " + since.ToString("yyyy-MM-dd") + ": " + string.Join(", ", provider.GetUsersChangedSince(since).Select(x => x.SamAccountName)));
            Console.WriteLine("In " + sales.Name + ", groups: " + string.Join(", ", provider.GetGroupsInOrganizationUnit().Select(x => x.SamAccountName)));
            Console.WriteLine("In " + sales.Name + ", enabled users: " + string.Join(", ", provider.GetUsersInOrganizationUnit().Select(x => x.SamAccountName)));

            var selected = new List<Guid> { staff.Guid.Value, Guid.NewGuid() };
            using (var tree = new OrganizationFolder { Name = domain.Name })
            {
                Organization.MapOrganization(tree, domain.GetDirectoryEntry(), selected);
                Console.WriteLine("Organization tree, " + staff.Name + " selected (selections not found: " + selected.Count + "):");
                Print(tree, "  ");
                OrganizationFolder salesFolder = tree.Children.First(x => x.Guid == sales.Guid);
                salesFolder.IsSelected = true;
                Console.WriteLine("After selecting " + salesFolder.Name + ":");
                Print(tree, "  ");
                salesFolder.Children.First().IsSelected = false;
                Console.WriteLine("After clearing " + salesFolder.Children.First().Name + ":");
                Print(tree, "  ");
            }

            var context = new PrincipalContext(ContextType.Domain, domain.Name);
            UserPrincipalExtended annX = UserPrincipalExtended.FindByIdentity(context, IdentityType.SamAccountName, "ann");
            Console.WriteLine("ann: title " + annX.Title + ", uid " + annX.Uid + ", created " + annX.WhenCreated.ToString("yyyy-MM-dd HH:mm") + ", changed " + annX.WhenChanged.ToString("yyyy-MM-dd HH:mm"));
            Console.WriteLine("ann: root " + annX.RootContainer + ", container " + annX.Container + ", server domain " + annX.ContextDns + ", mail " + string.Join(";", annX.GetAttribute("mail")));
            UserPrincipalExtended bobX = UserPrincipalExtended.FindByIdentity(context, IdentityType.SamAccountName, "bob");
            Console.WriteLine("ann equals ann: " + annX.Equals(UserPrincipalExtended.FindByIdentity(context, IdentityType.Sid, annX.Sid.Value)) + ", ann equals bob: " + annX.Equals(bobX) + ", ann before bob: " + (annX.CompareTo(bobX) < 0));
            GroupPrincipalExtended staffX = GroupPrincipalExtended.FindByIdentity(context, IdentityType.Sid, Sid + "1101");
            Console.WriteLine(staffX.Name + ": created " + staffX.WhenCreated.ToString("yyyy-MM-dd") + ", changed " + staffX.WhenChanged.ToString("yyyy-MM-dd") + ", deleted " + staffX.IsDeleted);
        }

        private static void Print(OrganizationFolder folder, string indent)
        {
            foreach (OrganizationFolder child in folder.Children)
            {
                Console.WriteLine(indent + child.Name + " (" + child.FolderType + "): " + (child.IsSelected == null ? "mixed" : child.IsSelected.ToString()));
                Print(child, indent + "  ");
            }
            if (indent == "  ")
                Console.WriteLine(indent + "whole domain: " + (folder.IsSelected == null ? "mixed" : folder.IsSelected.ToString()));
        }

        /// <summary>
        /// A domain with a Sales unit (two groups, one nested in the other, and three users, one disabled) and an IT
        /// unit holding the account of the user running this program.
        /// </summary>
        private static void Seed(string path)
        {
            XElement User(string cn, string sam, int rid, int flags, string changed, params XAttribute[] more) =>
                new XElement("user", new XAttribute("name", "CN=" + cn), new XAttribute("sAMAccountName", sam), new XAttribute("objectSid", Sid + rid),
                    new XAttribute("objectGUID", "5b2c9d2e-0000-4000-8000-00000000" + rid), new XAttribute("userAccountControl", flags),
                    new XAttribute("whenCreated", "2020-01-06T09:00:00"), new XAttribute("whenChanged", changed), more);
            XElement Group(string cn, string sam, int rid, string changed, params string[] members) =>
                new XElement("group", new XAttribute("name", "CN=" + cn), new XAttribute("sAMAccountName", sam), new XAttribute("objectSid", Sid + rid),
                    new XAttribute("objectGUID", "5b2c9d2e-0000-4000-8000-00000000" + rid), new XAttribute("whenCreated", "2019-11-04T08:30:00"),
                    new XAttribute("whenChanged", changed), new XAttribute("member", string.Join(";", members)));
            const string salesDn = "OU=Sales,DC=corp,DC=example";

            new XElement("domainDNS", new XAttribute("name", "DC=corp,DC=example"), new XAttribute("objectGUID", "5b2c9d2e-0000-4000-8000-000000000001"),
                new XAttribute("dNSHostName", "dc1.corp.example"),
                new XElement("organizationalUnit", new XAttribute("name", "OU=Sales"), new XAttribute("objectGUID", "5b2c9d2e-0000-4000-8000-000000000010"),
                    new XAttribute("whenChanged", "2024-02-01T12:00:00"),
                    Group("Sales Staff", "SalesStaff", 1101, "2024-03-05T10:15:00", "CN=Ann Lee," + salesDn, "CN=Carl Old," + salesDn, "CN=Sales Managers," + salesDn),
                    Group("Sales Managers", "SalesManagers", 1102, "2023-01-10T16:00:00", "CN=Bob Stone," + salesDn, "CN=Ann Lee," + salesDn),
                    User("Ann Lee", "ann", 1105, 512, "2024-03-02T14:30:00", new XAttribute("userPassword", "Winter2024!"),
                        new XAttribute("title", "Account Manager"), new XAttribute("uid", "alee"), new XAttribute("mail", "ann@corp.example")),
                    User("Bob Stone", "bob", 1106, 512, "2023-05-01T08:00:00", new XAttribute("userPassword", "Summer2023!")),
                    User("Carl Old", "carl", 1107, 514, "2024-04-01T11:00:00")),
                new XElement("organizationalUnit", new XAttribute("name", "OU=IT"), new XAttribute("objectGUID", "5b2c9d2e-0000-4000-8000-000000000020"),
                    new XAttribute("whenChanged", "2022-06-01T12:00:00"),
                    Group("Administrators", "ITAdmins", 1201, "2022-06-01T12:00:00", "CN=Current User,OU=IT,DC=corp,DC=example"),
                    User("Current User", Environment.UserName, 1210, 512, "2022-06-01T12:00:00")))
                .Save(path);
        }
    }
}
