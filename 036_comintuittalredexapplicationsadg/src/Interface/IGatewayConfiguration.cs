using Spring.Context;

namespace com.intuit.talredex.applications.adg.ADGCore.Interface
{
    /// <summary>
    /// A base interface for a spring configuration
    /// Spring configuration helps configured the GatewayFactory
    /// </summary>
    public interface IGatewayConfiguration
    {
        /// <summary>
        /// Gets the spring context.
        /// </summary>
        /// <value>The spring context.</value>
        IApplicationContext SpringContext { get;  }

    }
}
