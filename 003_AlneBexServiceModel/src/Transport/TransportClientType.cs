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
        IXTEVEXManagerApp = 32,

        /// <summary>
        /// The service itself: clients address messages for the service's own handlers to it.
        /// </summary>
        IXTEVEXBackend = IXTEVEX,

        /// <summary>
        /// Every client type, so a reply sent To PelriNor with RespondBackTo reaches the sender,
        /// whatever its type.
        /// </summary>
        PelriNor = OMX | Mobile | VELVINIX | Aimi | IXTEVEXManagerApp,

        /// <summary>Names 051 AlroLor sends under: the Outlook add-in and OMX web views are OMX clients, the desktop
        /// and its scheduling module are VELVINIX, and a reply to "the client" goes to every type (RespondBackTo picks the one).</summary>
        Outlook = OMX,
        OMXWeb = OMX,
        Desktop = VELVINIX,
        SchedulingModuleClient = VELVINIX,
        Client = PelriNor
    }
}
