/*
 * Lazily creates one SQLite data layer per service instance from the configuration stored by
 * InitDataAccess. On the first initialization in the process, it checks the database version
 * before initializing LookupManager. The version-check flag is static, so all instances share it.
 */
namespace Intuit.FENRIZA.Selrirex.VelvoTix
{
    using System;
    using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
    using Intuit.FENRIZA.Selrirex.VelvoTix.Interface;
    using log4net;

    public partial class DataAccessService : IDataAccessService
    {
        #region attributes

        private static readonly ILog log = LogManager.GetLogger(typeof(DataAccessService));
        /// <summary>
        /// Set only by InitDataAccess. The DataLayer getter dereferences it, so data access before
        /// InitDataAccess throws NullReferenceException.
        /// </summary>
        private IDataAccessConfiguration DataAccessConfiguration;
        private IDataLayer _DataLayer;
        private static bool _isDBVersionMismatchCheck = false;

        #endregion

        #region properties

        private IDataLayer DataLayer
        {
            get
            {
                // Created on first read and reused afterward; the null check and the assignment
                // are not locked.
                if (_DataLayer is null)
                {
                    log.Debug($"Data access layer creation from Thread : {System.Threading.Thread.CurrentThread} : DBLocation : {this.DataAccessConfiguration.DBLocation}, TimeOut : {this.DataAccessConfiguration.BusyTimeOut} ");
                    _DataLayer = DataLayerProvider.GetDataLayer(ProviderType.SqLite, this.DataAccessConfiguration);
                }

                return _DataLayer;
            }
        }

        #endregion

        #region contructer

        public DataAccessService()
        {
        }

        #endregion

        /// <summary>
        /// Reads _DataLayer directly, so it depends on HasDBVersionMismatch having gone through the
        /// DataLayer property first, which creates the layer.
        /// </summary>
        private void InitLookupManager()
        {
            try
            {
                // Validate this only once !!. This is a checkup to see if the db is updated.
                // From hear on the db cannot be changed, so no need to check for each time.
                if (!_isDBVersionMismatchCheck)
                {
                    if (!this.HasDBVersionMismatch())
                    {
                        // LookupManager is initialized only when versions match.
                        // HasDBVersionMismatch reports true on any exception, so a failing check
                        // also skips this.
                        LookupManager.Initialize(this._DataLayer);
                    }

                    // Set whether or not the versions matched, so later instances do not repeat
                    // the check.
                    _isDBVersionMismatchCheck = true;
                }
            }
            catch (Exception ex)
            {
                // ex.ToString() keeps the inner type and stack trace in the new message.
                throw new Exception("Failed to Initialize LookupManager" + Environment.NewLine + ex.ToString());
            }
        }
    }
}
