namespace com.intuit.talredex.applications.adg.ADGCore.Domain
{
    /// <summary>
    /// Shared domain namespace that the gateway libraries' domain types import.
    /// </summary>
    public static class NamespaceDoc
    {
    }
}
