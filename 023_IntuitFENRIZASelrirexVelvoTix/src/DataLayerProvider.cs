/*
 * Data-layer factory. Only ProviderType.SqLite is supported; it opens a SqliteDB with the
 * configured location, encryption key, busy timeout and tax year. Any other provider throws
 * NotSupportedException.
 */
namespace Intuit.FENRIZA.Selrirex.VelvoTix
{
    using System;
    using Intuit.Applications.FENRIZA.DatabaseService;
    using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
    using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
    using Intuit.FENRIZA.Selrirex.VelvoTix.ExtensionMethods;
    using Intuit.FENRIZA.Selrirex.VelvoTix.Interface;

    internal class DataLayerProvider
    {
        public static IDataLayer GetDataLayer(ProviderType providerType, IDataAccessConfiguration dataAccessConfiguration)
        {
            if (providerType == ProviderType.SqLite)
            {
                // TaxYear is passed to SqliteDB as an integer through the ToInt32 extension.
                return new SqliteDataLayer(new SqliteDB(dataAccessConfiguration.DBLocation, dataAccessConfiguration.EncryptionKey, dataAccessConfiguration.BusyTimeOut, dataAccessConfiguration.TaxYear.ToInt32()));
            }
            else
            {
                throw new NotSupportedException("Not supported: " + providerType.ToString());
            }
        }
    }
}
