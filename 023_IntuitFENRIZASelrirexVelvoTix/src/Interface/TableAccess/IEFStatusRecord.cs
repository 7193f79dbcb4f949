/*
 * Read-only EFiling status row that extends IRecord, so it can be used wherever an IRecord is
 * expected, such as the items the ITable indexer returns.
 */
using System;
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.TableAccess
{
    /// <summary>
    /// Represents the IEFStatusRecord.
    /// </summary>
    [ComVisible(true)]
    [Guid("C1303C86-95F4-4425-A6DD-90A9E3679AC8")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IEFStatusRecord : IRecord
    {
        long EFilingId
        {
            get;
        }
        string Status
        {
            get;
        }
        /// <summary>
        /// The status date is exposed twice: as text here and as a DateTime below.
        /// </summary>
        string StatusDateStr
        {
            get;
        }
        DateTime StatusDate
        {
            get;
        }
    }
}
