using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
using System;
using System.Data.Entity;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL
{
    /// <summary>
    /// Generic Unit of Work which initializes <see cref="Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.GenericDbContext"/>
    /// </summary>
    public class GenericUnitOfWork : IGenericUnitOfWork, IDisposable
    {
        /// <summary>
        /// The GenericDbContext instance
        /// </summary>
        private GenericDbContext _dbContext;

        /// <summary>
        /// Gets the <see cref="DbContextFactory"/> instance
        /// </summary>
        private static IDbContextFactory _dbContextFactory = DependencyInjector.Resolve<IDbContextFactory>();

        /// <summary>
        /// The _appExpDataRepository instance
        /// </summary>
        private IGenericUoWRepository<AppExpData> _appExpDataRepository;

        /// <summary>
        /// The _categoryLookupRepository instance
        /// </summary>
        private IGenericUoWRepository<CategoryLookup> _categoryLookupRepository;

        /// <summary>
        /// The _cityLookupRepository instance
        /// </summary>
        private IGenericUoWRepository<CityLookup> _cityLookupRepository;

        /// <summary>
        /// The _contactRepository instance
        /// </summary>
        private IGenericUoWRepository<Contact> _contactRepository;

        /// <summary>
        /// The _subClientRepository instance
        /// </summary>
        private IGenericUoWRepository<SubClient> _subClientRepository;

        /// <summary>
        /// The _filingStatusLookupRepository instance
        /// </summary>
        private IGenericUoWRepository<FilingStatusLookup> _filingStatusLookupRepository;

        /// <summary>
        /// The _formApplLookupRepository instance
        /// </summary>
        private IGenericUoWRepository<FormApplLookup> _formApplLookupRepository;

        /// <summary>
        /// The _formApplTransactionRepository instance
        /// </summary>
        private IGenericUoWRepository<FormApplTransaction> _formApplTransactionRepository;

        /// <summary>
        /// The _moduleLookupRepository instance
        /// </summary>
        private IGenericUoWRepository<ModuleLookup> _moduleLookupRepository;

        /// <summary>
        /// The _occupationLookupRepository instance
        /// </summary>
        private IGenericUoWRepository<OccupationLookup> _occupationLookupRepository;

        /// <summary>
        /// The _organisationRepository instance
        /// </summary>
        private IGenericUoWRepository<Organisation> _organisationRepository;

        /// <summary>
        /// The _personRepository instance
        /// </summary>
        private IGenericUoWRepository<Person> _personRepository;

        /// <summary>
        /// The _pprAccessCodeLookupRepository instance
        /// </summary>
        private IGenericUoWRepository<PPRAccessCodeLookup> _pprAccessCodeLookupRepository;

        /// <summary>
        /// The _pprAccessCodeTransactionRepository instance
        /// </summary>
        private IGenericUoWRepository<PPRAccessCodeTransaction> _pprAccessCodeTransactionRepository;

        /// <summary>
        /// The _relationshipLookupRepository instance
        /// </summary>
        private IGenericUoWRepository<RelationshipLookup> _relationshipLookupRepository;

        /// <summary>
        /// The _returnStatusLookupRepository instance
        /// </summary>
        private IGenericUoWRepository<ReturnStatusLookup> _returnStatusLookupRepository;

        /// <summary>
        /// The _returnStatusTransactionRepository instance
        /// </summary>
        private IGenericUoWRepository<ReturnStatusTransaction> _returnStatusTransactionRepository;

        /// <summary>
        /// The _stateLookupRepository instance
        /// </summary>
        private IGenericUoWRepository<StateLookup> _stateLookupRepository;

        /// <summary>
        /// The _statusLookupRepository instance
        /// </summary>
        private IGenericUoWRepository<StatusLookup> _statusLookupRepository;

        /// <summary>
        /// The _statusValueLookupRepository instance
        /// </summary>
        private IGenericUoWRepository<StatusValueLookup> _statusValueLookupRepository;

        /// <summary>
        /// The _statusTransactionRepository instance
        /// </summary>
        private IGenericUoWRepository<StatusTransaction> _statusTransactionRepository;

        /// <summary>
        /// The _taxDataLookupRepository instance
        /// </summary>
        private IGenericUoWRepository<TaxDataLookup> _taxDataLookupRepository;

        /// <summary>
        /// The _taxDataTransactionRepository instance
        /// </summary>
        private IGenericUoWRepository<TaxDataTransaction> _taxDataTransactionRepository;

        /// <summary>
        /// The _taxLawLookupRepository instance
        /// </summary>
        private IGenericUoWRepository<TaxLawLookup> _taxLawLookupRepository;

        /// <summary>
        /// The _taxLawTransactionRepository instance
        /// </summary>
        private IGenericUoWRepository<TaxLawTransaction> _taxLawTransactionRepository;

        /// <summary>
        /// The _taxReturnRepository instance
        /// </summary>
        private IGenericUoWRepository<TaxReturn> _taxReturnRepository;

        /// <summary>
        /// The _indTaxReturnRepository instance
        /// </summary>
        private IGenericUoWRepository<INDTaxReturn> _indTaxReturnRepository;

        /// <summary>
        /// The _parTaxReturnRepository instance
        /// </summary>
        private IGenericUoWRepository<PARTaxReturn> _parTaxReturnRepository;

        /// <summary>
        /// The sqlite database connection instance
        /// </summary>
        private ISqliteDB _sqliteDB;

        /// <summary>
        /// Defines whether the Dispose method is already being called or not
        /// </summary>
        private bool _disposed = false;

        /// <summary>
        /// Constructor of GenericUoW
        /// </summary>
        /// <param name="sqliteDB">The sqliteDB parameter</param>
		public GenericUnitOfWork(ISqliteDB sqliteDB)
		{
            // The database descriptor is kept so that its connection string and busy timeout can
            // configure the context in the steps that follow.
            _sqliteDB = sqliteDB;
            // The context is created once per unit of work and is owned by it. Every repository
            // handed out below wraps this same instance, so all of them share one change tracker,
            // one connection string and one lifetime, which ends when this unit of work is
            // disposed.
            _dbContext = new GenericDbContext(_sqliteDB.ConnectionString); 
            // A BusyTimeout of zero or less leaves the context's default command timeout in place.
            // Only a positive value overrides it.
            if (_sqliteDB.BusyTimeout > 0)
            {
                // Entity Framework reads CommandTimeout as seconds, and the value is passed
                // through unchanged. For example, a BusyTimeout of 30 lets each command run for up
                // to 30 seconds before it fails.
                _dbContext.Database.CommandTimeout = _sqliteDB.BusyTimeout;
            }
		}

        /// <summary>
		/// Gets the generic repository with model class as <see cref="AppExpData"/>
		/// </summary>
		/// <value>AppExpDataRepository</value>
		public IGenericUoWRepository<AppExpData> AppExpDataRepository
		{
			// Each getter below returns a repository bound to the shared context, and none of them
			// opens a connection by itself.
			get
			{
				// Repositories are built on first access and then cached, so repeated reads of
				// this property return the same object. The check is not synchronized. If two
				// threads read it at once, each may build its own repository, though both still
				// wrap the same context.
				if (_appExpDataRepository == null)
				{
					// The repository is given the shared context rather than a new one. Its
					// pending changes are therefore written only by this unit of work's
					// SaveChanges, together with those from every other repository.
					_appExpDataRepository = new GenericUoWRepository<AppExpData>(_dbContext);
				}

				return _appExpDataRepository;
			}
		}

		/// <summary>
		/// Gets the generic repository with model class as <see cref="CategoryLookup"/>
		/// </summary>
		/// <value>CategoryLookupRepository</value>
		public IGenericUoWRepository<CategoryLookup> CategoryLookupRepository
		{
			get
			{
				if (_categoryLookupRepository == null)
				{
					_categoryLookupRepository = new GenericUoWRepository<CategoryLookup>(_dbContext);
				}

				return _categoryLookupRepository;
			}
		}

		/// <summary>
		/// Gets the generic repository with model class as <see cref="CityLookup"/>
		/// </summary>
		/// <value>CityLookupRepository</value>
		public IGenericUoWRepository<CityLookup> CityLookupRepository
		{
			get
			{
				if (_cityLookupRepository == null)
				{
					_cityLookupRepository = new GenericUoWRepository<CityLookup>(_dbContext);
				}

				return _cityLookupRepository;
			}
		}

		/// <summary>
		/// Gets the generic repository with model class as <see cref="Contact"/>
		/// </summary>
		/// <value>ContactRepository</value>
		public IGenericUoWRepository<Contact> ContactRepository
		{
			get
			{
				if (_contactRepository == null)
				{
					_contactRepository = new GenericUoWRepository<Contact>(_dbContext);
				}

				return _contactRepository;
			}
		}

		/// <summary>
		/// Gets the generic repository with model class as <see cref="SubClient"/>
		/// </summary>
		/// <value>SubClientRepository</value>
		public IGenericUoWRepository<SubClient> SubClientRepository
		{
			get
			{
				if (_subClientRepository == null)
				{
					_subClientRepository = new GenericUoWRepository<SubClient>(_dbContext);
				}

				return _subClientRepository;
			}
		}

		/// <summary>
		/// Gets the generic repository with model class as <see cref="FilingStatusLookup"/>
		/// </summary>
		/// <value>FilingStatusLookupRepository</value>
		public IGenericUoWRepository<FilingStatusLookup> FilingStatusLookupRepository
		{
			get
			{
				if (_filingStatusLookupRepository == null)
				{
					_filingStatusLookupRepository = new GenericUoWRepository<FilingStatusLookup>(_dbContext);
				}

				return _filingStatusLookupRepository;
			}
		}

		/// <summary>
		/// Gets the generic repository with model class as <see cref="FormApplLookup"/>
		/// </summary>
		/// <value>FormApplLookupRepository</value>
		public IGenericUoWRepository<FormApplLookup> FormApplLookupRepository
		{
			get
			{
				if (_formApplLookupRepository == null)
				{
					_formApplLookupRepository = new GenericUoWRepository<FormApplLookup>(_dbContext);
				}

				return _formApplLookupRepository;
			}
		}

		/// <summary>
		/// Gets the generic repository with model class as <see cref="FormApplTransaction"/>
		/// </summary>
		/// <value>FormApplTransactionRepository</value>
		public IGenericUoWRepository<FormApplTransaction> FormApplTransactionRepository
		{
			get
			{
				if (_formApplTransactionRepository == null)
				{
					_formApplTransactionRepository = new GenericUoWRepository<FormApplTransaction>(_dbContext);
				}

				return _formApplTransactionRepository;
			}
		}

		/// <summary>
		/// Gets the generic repository with model class as <see cref="ModuleLookup"/>
		/// </summary>
		/// <value>ModuleLookupRepository</value>
		public IGenericUoWRepository<ModuleLookup> ModuleLookupRepository
		{
			get
			{
				if (_moduleLookupRepository == null)
				{
					_moduleLookupRepository = new GenericUoWRepository<ModuleLookup>(_dbContext);
				}

				return _moduleLookupRepository;
			}
		}

		/// <summary>
		/// Gets the generic repository with model class as <see cref="OccupationLookup"/>
		/// </summary>
		/// <value>OccupationLookupRepository</value>
		public IGenericUoWRepository<OccupationLookup> OccupationLookupRepository
		{
			get
			{
				if (_occupationLookupRepository == null)
				{
					_occupationLookupRepository = new GenericUoWRepository<OccupationLookup>(_dbContext);
				}

				return _occupationLookupRepository;
			}
		}

		/// <summary>
		/// Gets the generic repository with model class as <see cref="Organisation"/>
		/// </summary>
		/// <value>OrganisationRepository</value>
		public IGenericUoWRepository<Organisation> OrganisationRepository
		{
			get
			{
				if (_organisationRepository == null)
				{
					_organisationRepository = new GenericUoWRepository<Organisation>(_dbContext);
				}

				return _organisationRepository;
			}
		}

		/// <summary>
		/// Gets the generic repository with model class as <see cref="Person"/>
		/// </summary>
		/// <value>PersonRepository</value>
		public IGenericUoWRepository<Person> PersonRepository
		{
			get
			{
				if (_personRepository == null)
				{
					_personRepository = new GenericUoWRepository<Person>(_dbContext);
				}

				return _personRepository;
			}
		}

		/// <summary>
		/// Gets the generic repository with model class as <see cref="PPRAccessCodeLookup"/>
		/// </summary>
		/// <value>PPRAccessCodeLookupRepository</value>
		public IGenericUoWRepository<PPRAccessCodeLookup> PPRAccessCodeLookupRepository
		{
			get
			{
				if (_pprAccessCodeLookupRepository == null)
				{
					_pprAccessCodeLookupRepository = new GenericUoWRepository<PPRAccessCodeLookup>(_dbContext);
				}

				return _pprAccessCodeLookupRepository;
			}
		}

		/// <summary>
		/// Gets the generic repository with model class as <see cref="PPRAccessCodeTransaction"/>
		/// </summary>
		/// <value>PPRAccessCodeTransactionRepository</value>
		public IGenericUoWRepository<PPRAccessCodeTransaction> PPRAccessCodeTransactionRepository
		{
			get
			{
				if (_pprAccessCodeTransactionRepository == null)
				{
					_pprAccessCodeTransactionRepository = new GenericUoWRepository<PPRAccessCodeTransaction>(_dbContext);
				}

				return _pprAccessCodeTransactionRepository;
			}
		}

		/// <summary>
		/// Gets the generic repository with model class as <see cref="RelationshipLookup"/>
		/// </summary>
		/// <value>RelationshipLookupRepository</value>
		public IGenericUoWRepository<RelationshipLookup> RelationshipLookupRepository
		{
			get
			{
				if (_relationshipLookupRepository == null)
				{
					_relationshipLookupRepository = new GenericUoWRepository<RelationshipLookup>(_dbContext);
				}

				return _relationshipLookupRepository;
			}
		}

		/// <summary>
		/// Gets the generic repository with model class as <see cref="ReturnStatusLookup"/>
		/// </summary>
		/// <value>ReturnStatusLookupRepository</value>
		public IGenericUoWRepository<ReturnStatusLookup> ReturnStatusLookupRepository
		{
			get
			{
				if (_returnStatusLookupRepository == null)
				{
					_returnStatusLookupRepository = new GenericUoWRepository<ReturnStatusLookup>(_dbContext);
				}

				return _returnStatusLookupRepository;
			}
		}

		/// <summary>
		/// Gets the generic repository with model class as <see cref="ReturnStatusTransaction"/>
		/// </summary>
		/// <value>ReturnStatusTransactionRepository</value>
		public IGenericUoWRepository<ReturnStatusTransaction> ReturnStatusTransactionRepository
		{
			get
			{
				if (_returnStatusTransactionRepository == null)
				{
					_returnStatusTransactionRepository = new GenericUoWRepository<ReturnStatusTransaction>(_dbContext);
				}

				return _returnStatusTransactionRepository;
			}
		}

		/// <summary>
		/// Gets the generic repository with model class as <see cref="StateLookup"/>
		/// </summary>
		/// <value>StateLookupRepository</value>
		public IGenericUoWRepository<StateLookup> StateLookupRepository
		{
			get
			{
				if (_stateLookupRepository == null)
				{
					_stateLookupRepository = new GenericUoWRepository<StateLookup>(_dbContext);
				}

				return _stateLookupRepository;
			}
		}

		/// <summary>
		/// Gets the generic repository with model class as <see cref="StatusLookup"/>
		/// </summary>
		/// <value>StatusLookupRepository</value>
		public IGenericUoWRepository<StatusLookup> StatusLookupRepository
		{
			get
			{
				if (_statusLookupRepository == null)
				{
					_statusLookupRepository = new GenericUoWRepository<StatusLookup>(_dbContext);
				}

				return _statusLookupRepository;
			}
		}

		/// <summary>
		/// Gets the generic repository with model class as <see cref="StatusValueLookup"/>
		/// </summary>
		/// <value>StatusValueLookupRepository</value>
		public IGenericUoWRepository<StatusValueLookup> StatusValueLookupRepository
		{
			get
			{
				if (_statusValueLookupRepository == null)
				{
					_statusValueLookupRepository = new GenericUoWRepository<StatusValueLookup>(_dbContext);
				}

				return _statusValueLookupRepository;
			}
		}

		/// <summary>
		/// Gets the generic repository with model class as <see cref="StatusTransaction"/>
		/// </summary>
		/// <value>StatusTransactionRepository</value>
		public IGenericUoWRepository<StatusTransaction> StatusTransactionRepository
		{
			get
			{
				if (_statusTransactionRepository == null)
				{
					_statusTransactionRepository = new GenericUoWRepository<StatusTransaction>(_dbContext);
				}

				return _statusTransactionRepository;
			}
		}

		/// <summary>
		/// Gets the generic repository with model class as <see cref="TaxDataLookup"/>
		/// </summary>
		/// <value>TaxDataLookupRepository</value>
		public IGenericUoWRepository<TaxDataLookup> TaxDataLookupRepository
		{
			get
			{
				if (_taxDataLookupRepository == null)
				{
					_taxDataLookupRepository = new GenericUoWRepository<TaxDataLookup>(_dbContext);
				}

				return _taxDataLookupRepository;
			}
		}

		/// <summary>
		/// Gets the generic repository with model class as <see cref="TaxDataTransaction"/>
		/// </summary>
		/// <value>TaxDataTransactionRepository</value>
		public IGenericUoWRepository<TaxDataTransaction> TaxDataTransactionRepository
		{
			get
			{
				if (_taxDataTransactionRepository == null)
				{
					_taxDataTransactionRepository = new GenericUoWRepository<TaxDataTransaction>(_dbContext);
				}

				return _taxDataTransactionRepository;
			}
		}

		/// <summary>
		/// Gets the generic repository with model class as <see cref="TaxLawLookup"/>
		/// </summary>
		/// <value>TaxLawLookupRepository</value>
		public IGenericUoWRepository<TaxLawLookup> TaxLawLookupRepository
		{
			get
			{
				if (_taxLawLookupRepository == null)
				{
					_taxLawLookupRepository = new GenericUoWRepository<TaxLawLookup>(_dbContext);
				}

				return _taxLawLookupRepository;
			}
		}

		/// <summary>
		/// Gets the generic repository with model class as <see cref="TaxLawTransaction"/>
		/// </summary>
		/// <value>TaxLawTransactionRepository</value>
		public IGenericUoWRepository<TaxLawTransaction> TaxLawTransactionRepository
		{
			get
			{
				if (_taxLawTransactionRepository == null)
				{
					_taxLawTransactionRepository = new GenericUoWRepository<TaxLawTransaction>(_dbContext);
				}

				return _taxLawTransactionRepository;
			}
		}
        
        /// <summary>
        /// Gets the generic repository with model class as <see cref="TaxReturn"/>
        /// </summary>
        /// <value>TaxReturnRepository</value>
        public IGenericUoWRepository<TaxReturn> TaxReturnRepository
        {
            get
            {
                if (_taxReturnRepository == null)
                {
                    // This follows the same lazy pattern as the other repositories. TaxReturn,
                    // INDTaxReturn and PARTaxReturn each get their own cached repository, but all
                    // three track entities in the single shared context.
                    _taxReturnRepository = new GenericUoWRepository<TaxReturn>(_dbContext);
                }

                return _taxReturnRepository;
            }
        }

		/// <summary>
		/// Gets the generic repository with model class as <see cref="INDTaxReturn"/>
		/// </summary>
		/// <value>INDTaxReturnRepository</value>
		public IGenericUoWRepository<INDTaxReturn> INDTaxReturnRepository
		{
			get
			{
				if (_indTaxReturnRepository == null)
				{
					_indTaxReturnRepository = new GenericUoWRepository<INDTaxReturn>(_dbContext);
				}

				return _indTaxReturnRepository;
			}
		}


        /// <summary>
		/// Gets the generic repository with model class as <see cref="PARTaxReturn"/>
		/// </summary>
		/// <value>PARTaxReturnRepository</value>
		public IGenericUoWRepository<PARTaxReturn> PARTaxReturnRepository
        {
			get
			{
				if (_parTaxReturnRepository == null)
				{
					_parTaxReturnRepository = new GenericUoWRepository<PARTaxReturn>(_dbContext);
				}

				return _parTaxReturnRepository;
			}
		}

        /// <summary>
        /// Saves the changes made in the current instance of <see cref="Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.GenericDbContext"/>
        /// </summary>
        public void SaveChanges()
        {
            // One call writes every pending insert, update and delete tracked by the shared
            // context, across all repositories. Any exception from Entity Framework is passed to
            // the caller. Entities that failed to save stay tracked, so a later call will try them
            // again.
            _dbContext.SaveChanges();
        }

        /// <summary>
        /// Begins the transaction for the current instance of <see cref="Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.GenericDbContext"/>
        /// </summary>
        /// <returns></returns>
        public DbContextTransaction BeginTransaction()
        {
            // The caller owns the returned transaction and must commit or dispose it. SaveChanges
            // calls made on this unit of work while it is open run inside it. Disposing the
            // transaction without committing rolls those writes back.
            return _dbContext.Database.BeginTransaction();
        }

        /// <summary>
        /// To dispose the current instance of <see cref="Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.GenericDbContext"/>
        /// </summary>
        /// <param name="disposing"></param>
        protected virtual void Dispose(bool disposing)
        {
            // Only the first call does any work. Later calls skip the release because the flag
            // below is already set.
            if (!this._disposed)
            {
                // The context is released only on the explicit dispose path. When disposing is
                // false, the managed context is left for the garbage collector.
                if (disposing)
                {
                    // This guard handles a context that was never assigned, such as when a derived
                    // type disposes before the constructor has finished.
                    if (_dbContext != null)
                    {
                        _dbContext.Dispose();
                    }
                }
            }
            // The flag is set on both paths, so Dispose(false) followed by Dispose(true) never
            // releases the context.
            this._disposed = true;
        }

        /// <summary>
        /// Calls the Dispose method when it is called from outside and it prevents for Dispose method to be called multiple times.
        /// </summary>
        public void Dispose()
        {
            // Passing true releases the context now, instead of waiting for finalization.
            Dispose(true);
            // Cleanup is already done at this point, so the garbage collector is told not to run a
            // finalizer for this object later.
            GC.SuppressFinalize(this);
        }
    }
}
