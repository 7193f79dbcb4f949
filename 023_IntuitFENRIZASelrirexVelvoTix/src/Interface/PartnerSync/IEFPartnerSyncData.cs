/*
 * Exposes one read-only row of partner sync data as a dual COM interface, so it can be called
 * early-bound or through IDispatch; IEFPartnerSyncDataList returns these rows by index.
 */
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.PartnerSync
{
    /// <summary>
    /// Represents the IEFPartnerSyncData.
    /// </summary>
    [ComVisible(true)]
    [Guid("A8092597-69D1-417F-A740-5FFBC6A2586E")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IEFPartnerSyncData
    {
        string Clientid
        {
            get;
        }
        string Formsetid
        {
            get;
        }
        string Rectype
        {
            get;
        }
        string Instanceid
        {
            get;
        }
        string Submissionid
        {
            get;
        }
        /// <summary>
        /// Postmarkdt and Statusdate are strings, like every member here, so callers must parse the
        /// dates themselves.
        /// </summary>
        string Postmarkdt
        {
            get;
        }
        string Status
        {
            get;
        }
        string Statusdate
        {
            get;
        }
        string Message
        {
            get;
        }
        /// <summary>
        /// Rejectnum is also a string, not a numeric type.
        /// </summary>
        string Rejectnum
        {
            get;
        }
        string Summdesc
        {
            get;
        }
        string Soldesc
        {
            get;
        }
    }
}
