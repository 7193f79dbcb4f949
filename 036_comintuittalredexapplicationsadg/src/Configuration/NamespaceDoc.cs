namespace com.intuit.talredex.applications.adg.ADGCore.Configuration
{
    /// <summary>
    /// Gateway configuration namespace that the gateway libraries import. The configuration itself
    /// is read by Implementation.GatewayConfiguration.
    /// </summary>
    public static class NamespaceDoc
    {
    }
}
