/*
 * Public entry points of DataAccessService. InitDataAccess must be called first to store the
 * configuration. After that, each Get or Retrieve method wraps the shared, lazily created data
 * layer in a new accessor object.
 */
namespace Intuit.FENRIZA.Selrirex.VelvoTix
{
    using System;
    using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
    using Intuit.FENRIZA.Selrirex.VelvoTix.ExtensionMethods;
    using Intuit.FENRIZA.Selrirex.VelvoTix.Interface;

    public partial class DataAccessService : IDataAccessService
    {
        #region public methods

        public IDataAccessConfiguration CreateDataAccessConfiguration()
        {
            return new DataAccessConfiguration();
        }

        public void InitDataAccess(IDataAccessConfiguration dataAccessConfiguration)
        {
            // Stored before InitLookupManager runs, because the DataLayer property reads it to
            // open the database.
            this.DataAccessConfiguration = dataAccessConfiguration;

            // Registers ProTaxDbConfiguration as Entity Framework's code-based configuration
            // before the first data-layer query.
            System.Data.Entity.DbConfiguration.SetConfiguration(new ProTaxDbConfiguration());
            // Validate Just after the first command hits
            this.InitLookupManager();
        }

        public IClientAccess RetrieveClientAccess()
        {
            return this.GetNewClientAccess();
        }

        /// <summary>
        /// Returns a new ClientAccess on every call, and all of them share this service's data
        /// layer.
        /// </summary>
        private ClientAccess GetNewClientAccess()
        {
            return new ClientAccess(this.DataLayer, this.DataAccessConfiguration.TaxProg, this.DataAccessConfiguration.DDRId, this.DataAccessConfiguration.TaxYear);
        }

        public ITaxReturnAccess GetTaxReturnAccess()
        {
            return new TaxReturnAccess(this.DataLayer, this.DataAccessConfiguration);
        }

        public IEFDataAccess RetrieveEFDataAccess(IClientExists clientExists)
        {
            ClientAccess clientDataAccess = this.GetNewClientAccess();
            // With this hook set, the accessor's HasClient asks clientExists instead of reading
            // the database.
            clientDataAccess.ClientExists = clientExists;
            return new EFDataAccess(clientDataAccess);
        }

        public bool HasDBVersionMismatch()
        {
            // Starts as true, so any exception from the check below is reported as a mismatch.
            bool result = true;

            try
            {
                result = this.DataLayer.IsEntityDBVersionsMismatch();
            }
            catch (Exception)
            {
                // Intentionally eating Exceptions as this is how the existing logic works
            }

            return result;
        }

        public IAppointmentManagerServices GetAppointmentManagerServices()
        {
            return new AppointmentManagerServices(this.DataLayer);
        }

        public void BackupDatabase(string suffix)
        {
            log.Debug("Starts");

            try
            {
                // When the database is not integrated, the backup is skipped without an error.
                if (this.DataLayer.IsDatabaseIntegrated())
                {
                    this.DataLayer.BackupDatabase(suffix);
                }
            }
            catch (Exception ex)
            {
                log.Error(ex);
                // The new exception's message holds the full ToString() of the original, including
                // its stack trace.
                throw new Exception(ex.ToString());
            }
        }

        public bool IsDatabaseIntegrated()
        {
            log.Debug("Starts");

            try
            {
                return this.DataLayer.IsDatabaseIntegrated();
            }
            catch (Exception ex)
            {
                log.Error(ex);
                throw new Exception(ex.ToString());
            }
        }

        public ITaxLawAccess GetTaxLawAccess()
        {
            return new TaxLawAccess(this.DataLayer);
        }

        public IDBRepairAccess GetDBRepairAccess()
        {
            return new DBRepairAccess(this.DataLayer);
        }

        #endregion
    }
}
