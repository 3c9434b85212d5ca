namespace AlneBex.Common.ServiceModel.Transport
{
    /// <summary>
    /// Powers of two allow combining flags; All is zero, so it cannot be tested with HasFlag, which
    /// is always true for zero.
    /// </summary>
    public enum TransportClientType : uint
    {
        All = 0,

        /// <summary>
        /// Identifies the client as the Optimization Trading Workstation (IXTEVEX)
        /// </summary>
        IXTEVEX = 1,

        /// <summary>
        /// Identifies the client as Messaging Exchange / AIMI
        /// </summary>
        OMX = 2,

        /// <summary>
        /// Identifies the client as IXTEVEX Mobile
        /// </summary>
        Mobile = 4,

        /// <summary>
        /// Identifies the client as IXTEVEX Web
        /// </summary>
        OTW = 8,
        /// <summary>
        /// Identifies teh client as AIMI
        /// </summary>
        Aimi = 16,

        /// <summary>
        /// IXTEVEX Manager App
        /// </summary>
        IXTEVEXManagerApp = 32,

        /// <summary>
        /// Addressed to the service end of the transport (the listener's own handlers, PING)
        /// </summary>
        Service = 64
    }
}
