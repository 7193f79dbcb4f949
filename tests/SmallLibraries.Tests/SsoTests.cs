using System;
using System.Collections.Generic;
using System.DirectoryServices.AccountManagement;
using System.DirectoryServices.ActiveDirectory;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading;
using SSO;
using SSO.Classes;
using Xunit;

/// <summary>Seeds the directory stand-in's file for the SSO tests and points the stand-in at it.</summary>
public class DirectoryFixture : IDisposable
{
    public const string Sid = "S-1-5-21-7-8-9-";
    public static readonly Guid SalesGuid = new Guid("00000000-0000-0000-0000-000000000010");
    private readonly string path = Path.GetTempFileName();

    public DirectoryFixture()
    {
        const string sales = "OU=Sales,DC=corp,DC=test";
        File.WriteAllText(path, $@"<domainDNS name='DC=corp,DC=test' objectGUID='00000000-0000-0000-0000-000000000001' dNSHostName='dc7.corp.test'>
  <organizationalUnit name='OU=Sales' objectGUID='{SalesGuid}' whenChanged='2024-02-01T12:00:00'>
    <group name='CN=Staff' sAMAccountName='staff' objectSid='{Sid}1101' objectGUID='00000000-0000-0000-0000-000000001101' whenChanged='2024-03-05T10:00:00'
      member='CN=Ann,{sales};CN=Carl,{sales};CN=Managers,{sales}' />
    <group name='CN=Managers' sAMAccountName='managers' objectSid='{Sid}1102' objectGUID='00000000-0000-0000-0000-000000001102' whenChanged='2023-01-10T16:00:00'
      member='CN=Bob,{sales};CN=Ann,{sales}' />
    <user name='CN=Ann' sAMAccountName='ann' objectSid='{Sid}1105' objectGUID='00000000-0000-0000-0000-000000001105' userAccountControl='512'
      userPassword='Winter2024!' title='Account Manager' whenCreated='2020-01-06T09:00:00' whenChanged='2024-03-02T14:30:00' />
    <user name='CN=Bob' sAMAccountName='bob' objectSid='{Sid}1106' objectGUID='00000000-0000-0000-0000-000000001106' userAccountControl='512'
      whenChanged='2023-05-01T08:00:00' />
    <user name='CN=Carl' sAMAccountName='carl' objectSid='{Sid}1107' objectGUID='00000000-0000-0000-0000-000000001107' userAccountControl='514'
      whenChanged='2024-04-01T11:00:00' />
  </organizationalUnit>
  <organizationalUnit name='OU=IT' objectGUID='00000000-0000-0000-0000-000000000020'>
    <user name='CN=Me' sAMAccountName='{Environment.UserName}' objectSid='{Sid}1210' objectGUID='00000000-0000-0000-0000-000000001210' userAccountControl='512' />
  </organizationalUnit>
</domainDNS>");
        Environment.SetEnvironmentVariable("DIRECTORY_STORE", path);
    }

    public void Dispose()
    {
        Environment.SetEnvironmentVariable("DIRECTORY_STORE", null);
        File.Delete(path);
    }
}

public class SsoTests : IClassFixture<DirectoryFixture>
{
    private const string Sid = DirectoryFixture.Sid;
    private readonly Domain domain = AccountManagementProvider.GetCurrentDomain();

    [Fact]
    public void FindsTheDomainAndTheCurrentUser()
    {
        Assert.True(AccountManagementProvider.IsComputerInDomain());
        Assert.Equal("corp.test", domain.Name);
        Assert.Equal(Environment.UserName, AccountManagementProvider.GetCurrentUserActiveDirectorLogonName());
        Assert.Equal(Sid + "1210", AccountManagementProvider.GetCurrentUserActiveDirectorySid());
    }

    [Fact]
    public void ValidatesAPassword()
    {
        Assert.True(domain.ValidateUser("ann", "Winter2024!"));
        Assert.False(domain.ValidateUser("ann", "winter2024!"));
    }

    [Fact]
    public void LooksUpUsersGroupsAndEntries()
    {
        Assert.Equal("CN=Ann,OU=Sales,DC=corp,DC=test", domain.GetUserByLoginName("ann").DistinguishedName);
        Assert.Equal("bob", domain.GetUserBySID(Sid + "1106").SamAccountName);
        GroupPrincipal staff = domain.GetGroupBySid(Sid + "1101");
        Assert.Equal("managers", domain.GetGroupByGuid(new Guid("00000000-0000-0000-0000-000000001102")).SamAccountName);
        Assert.Equal(DirectoryFixture.SalesGuid, staff.GetParentOUGuid());
        Assert.Equal("OU=Sales,DC=corp,DC=test", domain.GetDirectoryEntryByGuid(DirectoryFixture.SalesGuid).GetDistinguishedName());
    }

    [Fact]
    public void EnumeratesUnitsUsersAndGroupMembers()
    {
        Assert.Equal(new[] { "OU=IT", "CN=Managers", "OU=Sales", "CN=Staff" }, domain.GetDomainOrganizationUnits().Select(x => x.Name));
        Assert.Equal(4, domain.GetAllUsersInDomain().Count());
        Assert.Equal(new[] { "staff", "managers" }, domain.GetAllGroupsInDomain().Select(x => x.SamAccountName));

        // Nested groups are expanded, the disabled user left out and each user given once.
        var groups = new[] { domain.GetGroupBySid(Sid + "1102"), domain.GetGroupBySid(Sid + "1101") };
        Assert.Equal(new[] { "bob", "ann" }, groups.GetUsersInSecurityGroups().Select(x => x.SamAccountName));
    }

    [Fact]
    public void QueriesChangesWithinAUnit()
    {
        var provider = new AccountManagementProvider(domain, domain.GetDirectoryEntryByGuid(DirectoryFixture.SalesGuid));
        var since = new DateTime(2024, 1, 1);

        Assert.Equal(new[] { "staff" }, provider.GetGroupsChangedSince(since).Select(x => x.SamAccountName));
        Assert.Equal(new[] { "ann", "carl" }, provider.GetUsersChangedSince(since).Select(x => x.SamAccountName));
        Assert.Equal(new[] { "staff", "managers" }, provider.GetGroupsInOrganizationUnit().Select(x => x.SamAccountName));
        Assert.Equal(new[] { "ann", "bob" }, provider.GetUsersInOrganizationUnit().Select(x => x.SamAccountName));
    }

    [Fact]
    public void OrganizationTreeCarriesSelectionsDownAndMixedStatesUp()
    {
        var selected = new List<Guid> { new Guid("00000000-0000-0000-0000-000000001102") };
        var root = new OrganizationFolder();
        Organization.MapOrganization(root, domain.GetDirectoryEntry(), selected);

        Assert.Empty(selected);
        OrganizationFolder sales = root.Children.Single(x => x.Guid == DirectoryFixture.SalesGuid);
        Assert.Equal(new[] { "CN=Staff", "CN=Managers" }, sales.Children.Select(x => x.Name));
        Assert.Equal(OrganizationFolderType.SecurityGroup, sales.Children[0].FolderType);

        sales.IsSelected = true;
        Assert.All(sales.Children, x => Assert.True(x.IsSelected));
        Assert.Null(root.IsSelected);

        sales.Children[0].IsSelected = false;
        Assert.Null(sales.IsSelected);
        sales.Children[1].IsSelected = false;
        Assert.False(sales.IsSelected);
    }

    [Fact]
    public void ReadsExtendedAttributesWhateverTheCulture()
    {
        CultureInfo culture = Thread.CurrentThread.CurrentCulture;
        Thread.CurrentThread.CurrentCulture = new CultureInfo("de-DE");
        try
        {
            var context = new PrincipalContext(ContextType.Domain, domain.Name);
            UserPrincipalExtended ann = UserPrincipalExtended.FindByIdentity(context, IdentityType.SamAccountName, "ann");
            Assert.Equal("Account Manager", ann.Title);
            Assert.Null(ann.Uid);
            Assert.Equal(new DateTime(2020, 1, 6, 9, 0, 0), ann.WhenCreated);
            Assert.Equal(new DateTime(2024, 3, 2, 14, 30, 0), ann.WhenChanged);
            Assert.Equal("DC=corp,DC=test", ann.RootContainer);
            Assert.Equal("OU=Sales,DC=corp,DC=test", ann.Container);
            Assert.Equal("corp.test", ann.ContextDns);
            Assert.True(ann.Equals(UserPrincipalExtended.FindByIdentity(context, IdentityType.Sid, Sid + "1105")));
            Assert.True(ann.CompareTo(UserPrincipalExtended.FindByIdentity(context, IdentityType.SamAccountName, "bob")) < 0);

            GroupPrincipalExtended staff = GroupPrincipalExtended.FindByIdentity(context, IdentityType.Sid, Sid + "1101");
            Assert.Equal(new DateTime(2024, 3, 5, 10, 0, 0), staff.WhenChanged);
            Assert.Equal(DateTime.MaxValue, staff.WhenCreated);
            Assert.False(staff.IsDeleted);
        }
        finally
        {
            Thread.CurrentThread.CurrentCulture = culture;
        }
    }
}
