namespace AlneBex.ServiceModel.Transport
{
    /// <summary>
    /// Each value is a distinct bit, e.g. IXTEVEX|Mobile is 5; All is 0, the empty flag set.
    /// </summary>
    public enum TransportClientType : uint
    {
        All = 0,
        IXTEVEX = 1,
        OMX = 2,
        Mobile = 4,
        VELVINIX = 8,
        Aimi = 16,
        IXTEVEXManagerApp = 32
    }
}
