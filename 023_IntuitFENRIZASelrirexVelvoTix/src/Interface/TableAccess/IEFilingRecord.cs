/*
 * Read-only EFiling row that extends IRecord, so the ITable indexer can return it and callers can
 * cast it to this interface.
 */
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface.TableAccess
{
    /// <summary>
    /// Represents the IEFilingRecord.
    /// </summary>
    [ComVisible(true)]
    [Guid("C96CF697-A916-428D-94A5-C525D3DA8E50")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IEFilingRecord : IRecord
    {
        /// <summary>
        /// Id is a long, while the other identifiers here are strings.
        /// </summary>
        long Id
        {
            get;
        }
        string ClientNum
        {
            get;
        }
        string EFId
        {
            get;
        }
        string InstanceId
        {
            get;
        }
    }
}
