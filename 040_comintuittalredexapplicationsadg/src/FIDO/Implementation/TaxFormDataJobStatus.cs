using System.Collections.Generic;

namespace com.intuit.talredex.applications.adg.RESTGateway.FIDO.Implementation
{
    /// <summary>
    /// List of job status in FIDO tax form data
    /// </summary>
    public enum TaxFormDataJobStatus
    {
        /// <summary>
        /// Data stored status
        /// </summary>
        DATASTORED,

        /// <summary>
        /// Data retrieved status
        /// </summary>
        DATARETRIEVED,

        /// <summary>
        /// Data imported status
        /// </summary>
        DATAIMPORTED
    }
}
