/*
 * The top-level COM entry to the data layer. A configuration comes from
 * CreateDataAccessConfiguration and goes into InitDataAccess. The other members return the client,
 * e-filing, appointment, tax return, tax law and repair interfaces, or run backup and version
 * checks.
 */
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface
{
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("1ADFB526-EBCD-4853-9B60-AEEC7D133080")]
    public interface IDataAccessService
    {
        IDataAccessConfiguration CreateDataAccessConfiguration();
        void InitDataAccess(IDataAccessConfiguration dataAccessConfiguration);
        IClientAccess RetrieveClientAccess();
        /// <summary>
        /// Takes an IClientExists, the same type that IClientAccess exposes as its ClientExists
        /// property.
        /// </summary>
        IEFDataAccess RetrieveEFDataAccess(IClientExists clientExists);
        bool HasDBVersionMismatch();
        IAppointmentManagerServices GetAppointmentManagerServices();
        void BackupDatabase(string suffix);
        bool IsDatabaseIntegrated();
        ITaxReturnAccess GetTaxReturnAccess();
        ITaxLawAccess GetTaxLawAccess();
        IDBRepairAccess GetDBRepairAccess();
    }
}
