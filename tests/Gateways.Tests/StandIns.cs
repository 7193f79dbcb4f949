using System;
using System.IO;
using com.intuit.talredex.applications.adg.OIIGateway.Implementation;
using com.intuit.talredex.applications.adg.OIIGateway.Interface;
using WebServices;
using Xunit;

namespace Gateways.Tests
{
    /// <summary>
    /// The stand-in web services on a free port with a temporary data folder, and the identity
    /// gateway pointed at them through an override gateway config (the Spring context and the
    /// gateway are made once per process).
    /// </summary>
    public sealed class StandIns : IDisposable
    {
        private IOIIGateway gateway;

        public StandIns()
        {
            Folder = Path.Combine(Path.GetTempPath(), "gateways-tests-" + Guid.NewGuid().ToString("N"));
            Host = Host.Start(0, Path.Combine(Folder, "data"));
            Url = Host.BaseUrl.TrimEnd('/');
        }

        public Host Host { get; private set; }
        public string Url { get; private set; }
        public string Folder { get; private set; }

        public IOIIGateway Gateway
        {
            get
            {
                if (gateway == null)
                {
                    string bin = AppDomain.CurrentDomain.BaseDirectory;
                    string objects = Path.Combine(Folder, "oiigateway.objects.xml");
                    File.WriteAllText(objects, File.ReadAllText(Path.Combine(bin, "Config", "oiigateway.objects.xml"))
                        .Replace("http://127.0.0.1:8095", Url).Replace("talredex-desktop", "tests-" + Guid.NewGuid().ToString("N")));
                    string config = Path.Combine(Folder, "oiigateway.config");
                    File.WriteAllText(config, File.ReadAllText(Path.Combine(bin, "Config", "oiigateway.config")).Replace("Config/oiigateway.objects.xml", objects));
                    gateway = (IOIIGateway)new OIIGatewayFactory(config).GetGateway();
                }
                return gateway;
            }
        }

        public void Dispose()
        {
            Host.Dispose();
            try { Directory.Delete(Folder, true); } catch (IOException) { }
        }
    }

    [CollectionDefinition("stand-ins")]
    public class StandInsCollection : ICollectionFixture<StandIns>
    {
    }
}
