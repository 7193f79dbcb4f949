using System;
using System.Linq;
using ServiceRegistryHelper;
using Xunit;

public class ServiceRegistryHelperTests
{
    [Fact]
    public void CompanySettingsRoundTripThroughTheRegistryAndBuildTheConnectionString()
    {
        var folder = "test" + Guid.NewGuid().ToString("N").Substring(0, 8);
        try
        {
            RegistryHelper.UpdateOrAddConfig(new SQLConfig { Display = folder, Server = "127.0.0.1", Instance = "ONE", Database = "Acme", User = "u", Password = "p" });
            Assert.Contains(folder, RegistryHelper.CompanyRegistryFolders());

            var config = RegistryHelper.CreateSQLConfigFromRegistry(folder);
            Assert.Equal("Acme", config.Database);
            var builder = config.SqlConnectionStringFromConfig();
            Assert.Equal("127.0.0.1\\ONE", builder.DataSource);
            Assert.Equal("Acme", builder.InitialCatalog);
            Assert.Equal("u", builder.UserID);
            Assert.Equal("p", builder.Password);

            // an empty field falls back to the default when the connection string is built
            RegistryHelper.UpdateOrAddConfig(new SQLConfig { Display = folder, Server = "127.0.0.1", Database = "Acme", User = "u", Password = "p" });
            Assert.Equal("127.0.0.1\\DORMETROSYSTEMS", RegistryHelper.CreateSQLConfigFromRegistry(folder).SqlConnectionStringFromConfig().DataSource);
        }
        finally
        {
            RegistryHelper.RemoveConfig(folder);
        }
        Assert.DoesNotContain(folder, RegistryHelper.CompanyRegistryFolders());
    }
}
