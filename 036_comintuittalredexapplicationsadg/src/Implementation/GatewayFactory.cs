/*
 * Base for gateway factories that resolves the subclass's primary config file path and obtains the
 * matching GatewayConfiguration during construction, optionally after running a caller-supplied
 * setup delegate.
 */
using System.IO;
using System.Reflection;
using com.intuit.talredex.applications.adg.ADGCore.Interface;

namespace com.intuit.talredex.applications.adg.ADGCore.Implementation
{
    public abstract class GatewayFactory : IGatewayFactory
    {
        public readonly IGatewayConfiguration Configuration;

        protected abstract string PrimaryGatewayConfigFile { get; }

        public delegate void PreSpringConfig(params object[] args);

        public abstract IGateway GetGateway();

        /// <summary>
        /// configMethod runs before InitConfiguration, so anything it sets, such as
        /// GatewayConfiguration.OverrideConfigFile, is in place before the configuration is built.
        /// </summary>
        public GatewayFactory(PreSpringConfig configMethod, params string[] args)
        {
            if (configMethod != null)
                configMethod(args);
            
            Configuration = InitConfiguration();
        }

        public GatewayFactory()
        {
            Configuration = InitConfiguration();
        }

        /// <summary>
        /// Called from the base constructor, before the derived constructor body runs, so
        /// PrimaryGatewayConfigFile must not depend on fields the derived constructor sets.
        /// </summary>
        private IGatewayConfiguration InitConfiguration()
        {
             // A relative name is combined with this library's directory; a rooted path is used as
             // given.
             bool isAbsolutePath = Path.IsPathRooted(PrimaryGatewayConfigFile);

             string configPath = isAbsolutePath
                ? PrimaryGatewayConfigFile
                : Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), PrimaryGatewayConfigFile);
            
             return GatewayConfiguration.getInstance(configPath);
        }
    }
}
