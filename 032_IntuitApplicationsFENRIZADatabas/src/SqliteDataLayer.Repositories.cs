/*
 * Finds and deletes tax-module entities through an Entity Framework context taken from SqliteDB,
 * registers the data repositories with the dependency injector, and passes the vacuum, recovery
 * and file-size calls straight on to SqliteDB. The two generic helpers take a selector that picks
 * the DbSet from a context, so one method body serves each TaxModule subtype. Registration
 * resolves the context factory right after registering it, so every repository is built with that
 * same factory instance and the same SqliteDB.
 */
using System;
using System.Data.Entity;
using System.Linq;
using AutoMapper;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;

namespace Intuit.Applications.FENRIZA.DatabaseService
{
    public partial class SqliteDataLayer : IDataLayer
    {
        /// <summary>
        /// Joins the chosen DbSet to Clients where the module's Client key equals the client's Id,
        /// then keeps rows whose Clientid equals clientId. SingleOrDefault returns null when
        /// nothing matches and throws when more than one module joins to that client id. The result
        /// is typed TaxModule, so callers cast it to T. The context is disposed on return, so the
        /// returned module is not tracked by any live context.
        /// </summary>
        internal TaxModule GetTaxModuleByClientId<T>(Func<Entities, DbSet<T>> dbSet, string clientId) where T : TaxModule
        {
            using (Entities entities = SqliteDB.GetEntities())
            {
                // Example: a module with Client = 5 and a Clients row with Id = 5 and Clientid
                // "abc" is returned for clientId "abc"; a module whose Client has no matching
                // Clients row is never returned.
                return dbSet(entities).Join(entities.Clients, f => f.Client, c => c.Id, (f, c) => new { f, c })
                    .Where(fc => fc.c.Clientid == clientId).Select(fc => fc.f)
                    .SingleOrDefault();
            }
        }

        /// <summary>
        /// Works in two modes. With no context passed, it opens its own context, attaches the
        /// module, removes it, saves and disposes. With a caller's context, it only marks the
        /// module for removal, and the caller must call SaveChanges and dispose that context.
        /// </summary>
        private void DeleteTaxModule<T>(Func<Entities, DbSet<T>> dbSet, T taxModule, Entities entities = null) where T : TaxModule
        {
            // entities2 is the context actually used, whether it is owned here or borrowed from
            // the caller; entities == null is tested again below to tell the two cases apart.
            Entities entities2 = null;
            if (entities == null)
            {
                entities2 = this.SqliteDB.GetEntities();
            }
            else
            {
                entities2 = entities;
            }
            try
            {
                // A fresh context does not track the module, for example one returned by
                // GetTaxModuleByClientId, and Remove needs a tracked entity, so it is attached
                // first. On the caller's-context path there is no Attach, so the module must
                // already be tracked by that context.
                if (entities == null)
                {
                    dbSet(entities2).Attach(taxModule);
                }
                dbSet(entities2).Remove(taxModule);
                // Saving only on the owned path lets a caller group this delete with other changes
                // and commit them together in one SaveChanges.
                if (entities == null)
                {
                    entities2.SaveChanges();
                }
            }
            finally
            {
                // The finally block disposes the owned context even when Attach, Remove or
                // SaveChanges throws, and it leaves a caller's context open for further use.
                if (entities == null)
                {
                    entities2.Dispose();
                }
            }
        }

        /// <summary>
        /// Registers the DbContext factory and the repositories with the dependency injector,
        /// each repository receiving the factory and the SQLite database.
        /// </summary>
        public void RegisterGenericDbContextRepositories()
        {
            // The factory is registered before it is resolved on the next line, because that
            // resolved instance is handed to each repository below.
            DependencyInjector.Register<IDbContextFactory, DbContextFactory>(false);
            IDbContextFactory dbContextFactory = DependencyInjector.Resolve<IDbContextFactory>();
            // The object array is passed as constructor arguments in this order, factory then
            // SqliteDB, and every repository below repeats the same pair.
            DependencyInjector.RegisterWithConstructorInjection<IAppExpDataRepository, AppExpDataRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<ICategoryLookupRepository, CategoryLookupRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<ICityLookupRepository, CityLookupRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<IContactRepository, ContactRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<ISubClientRepository, SubClientRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<IFilingStatusLookupRepository, FilingStatusLookupRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<IFormApplLookupRepository, FormApplLookupRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<IFormApplTransactionRepository, FormApplTransactionRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<IModuleLookupRepository, ModuleLookupRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<IOccupationLookupRepository, OccupationLookupRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<IOrganisationRepository, OrganisationRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<IPersonRepository, PersonRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<IPPRAccessCodeLookupRepository, PPRAccessCodeLookupRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<IPPRAccessCodeTransactionRepository, PPRAccessCodeTransactionRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<IRelationshipLookupRepository, RelationshipLookupRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<IReturnStatusLookupRepository, ReturnStatusLookupRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<IReturnStatusTransactionRepository, ReturnStatusTransactionRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<IStateLookupRepository, StateLookupRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<IStatusLookupRepository, StatusLookupRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<IStatusValueLookupRepository, StatusValueLookupRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<IStatusTransactionRepository, StatusTransactionRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<ITaxDataLookupRepository, TaxDataLookupRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<ITaxDataTransactionRepository, TaxDataTransactionRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<ITaxLawLookupRepository, TaxLawLookupRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<ITaxLawTransactionRepository, TaxLawTransactionRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<ITaxReturnRepository, TaxReturnRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<IINDTaxReturnRepository, INDTaxReturnRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            DependencyInjector.RegisterWithConstructorInjection<IPARTaxReturnRepository, PARTaxReturnRepository>(false, new object[]
            {
                dbContextFactory,
                this.SqliteDB
            });
            // Unlike the repositories, the unit of work is given only SqliteDB and no context
            // factory.
            DependencyInjector.RegisterWithConstructorInjection<IGenericUnitOfWork, GenericUnitOfWork>(false, new object[]
            {
                this.SqliteDB
            });
        }

        /// <summary>
        /// Method to execute VACUUM command on SQLite database
        /// </summary>
        /// <returns>True or False</returns>
        public bool ExecuteVacuumCommand()
        {
            // Returns whatever SqliteDB reports for the VACUUM run, with no extra handling here.
            return this.SqliteDB.ExecuteVacuumCommand();
        }

        /// <summary>
        /// Runs the database recovery of the SQLite database
        /// </summary>
        /// <returns>True or False</returns>
        public bool ExecuteDBRecovery()
        {
            // The recovery result comes straight from SqliteDB, with no logging or exception
            // handling added at this layer.
            return this.SqliteDB.ExecuteDBRecovery();
        }

        /// <summary>
        /// To get DB file size
        /// </summary>
        public long DBFileSize => this.SqliteDB.DBFileSize;

        #region Declarations & Constructors
        /// <summary>
        /// Taken from typeof, so it follows the class name if the class is renamed.
        /// </summary>
        private static readonly string _ClassName = typeof(SqliteDataLayer).Name;
        #endregion

        #region Logging
        /// <summary>
        /// The logger is keyed by this type, so log4net settings for SqliteDataLayer control its
        /// output.
        /// </summary>
        private static readonly log4net.ILog _Logger = log4net.LogManager.GetLogger(typeof(SqliteDataLayer));
        #endregion

    }
}
