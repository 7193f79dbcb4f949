/*
 * Creates and caches the gateway built from the Spring context, and chooses which configuration
 * file backs it. An optional override path goes through the static DoConfigSetup initializer,
 * which records the path both here and in GatewayConfiguration. The cached instance and the
 * override path are static, so they are shared by every factory object.
 */
using Configuration_NS = com.intuit.talredex.applications.adg.ADGCore.Configuration;
using com.intuit.talredex.applications.adg.ADGCore.Implementation;
using com.intuit.talredex.applications.adg.ADGCore.Interface;

namespace com.intuit.talredex.applications.adg.OIIGateway.Implementation
{
    public class OIIGatewayFactory : GatewayFactory
    {
        /// <summary>
        /// Shared by all factory instances. After the first GetGateway call, later factories get
        /// the same gateway even if they were built with a different override file.
        /// </summary>
        static IGateway instance = null;
        static private string _overrideConfigFile;
        private static string _gatewayConfigFile = @"Config\oiigateway.config";

        public static string GatewayConfigFile
        {
            get { return _gatewayConfigFile; }
        }

        public static string OverrideConfigFile
        {
            get { return _overrideConfigFile; }
        }

        public OIIGatewayFactory()
            : base(null)
        { }

        public OIIGatewayFactory(string overrideConfigFile) 
            : base(DoConfigSetup, overrideConfigFile)
        { }

        public override IGateway GetGateway()
        {
            // The first call builds the gateway; every later call returns that cached object.
            if (instance == null)
            {
                instance = (IGateway) Configuration.SpringContext.GetObject("OIIGateway", new object[] { Configuration });
            }

            return instance;
        }

        protected override string PrimaryGatewayConfigFile
        {
            get
            {
                // The override path wins whenever one has been recorded. Because the field is
                // static, it stays in effect for factories created afterwards.
                if (OverrideConfigFile == null)
                {
                    return GatewayConfigFile;
                }
                return OverrideConfigFile;
            }
        }

        /// <summary>
        /// This function is the 'intializer' which is called prior to Spring XML configuration
        /// </summary>
        public static void DoConfigSetup(params object[] args)
        {
            // A null path is replaced with the default. For example, new OIIGatewayFactory(null)
            // records "Config\oiigateway.config" as the override. An empty args array throws
            // IndexOutOfRangeException.
            if (args[0] == null)
            {
                args[0] = _gatewayConfigFile;
            }
            _overrideConfigFile = args[0].ToString();
            GatewayConfiguration.OverrideConfigFile = _overrideConfigFile;
        }
    }
}
