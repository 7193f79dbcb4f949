/*
 * Declares a unit of work that hands out one IGenericUoWRepository per entity model, from
 * AppExpData to TaxReturn. It also adds SaveChanges and BeginTransaction so work done through
 * those repositories can be grouped. The transaction type is Entity Framework 6's
 * DbContextTransaction, so implementations are built on an EF6 DbContext. Callers reach each table
 * through these get-only properties rather than constructing repositories themselves.
 */
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL
{
    public interface IGenericUnitOfWork
    {
        IGenericUoWRepository<AppExpData> AppExpDataRepository { get; }

        IGenericUoWRepository<CategoryLookup> CategoryLookupRepository { get; }

        IGenericUoWRepository<CityLookup> CityLookupRepository { get; }

        IGenericUoWRepository<Contact> ContactRepository { get; }

        IGenericUoWRepository<SubClient> SubClientRepository { get; }

        IGenericUoWRepository<FilingStatusLookup> FilingStatusLookupRepository { get; }

        IGenericUoWRepository<FormApplLookup> FormApplLookupRepository { get; }

        IGenericUoWRepository<FormApplTransaction> FormApplTransactionRepository { get; }

        IGenericUoWRepository<ModuleLookup> ModuleLookupRepository { get; }

        IGenericUoWRepository<OccupationLookup> OccupationLookupRepository { get; }

        IGenericUoWRepository<Organisation> OrganisationRepository { get; }

        IGenericUoWRepository<Person> PersonRepository { get; }

        IGenericUoWRepository<PPRAccessCodeLookup> PPRAccessCodeLookupRepository { get; }

        IGenericUoWRepository<PPRAccessCodeTransaction> PPRAccessCodeTransactionRepository { get; }

        IGenericUoWRepository<RelationshipLookup> RelationshipLookupRepository { get; }

        IGenericUoWRepository<ReturnStatusLookup> ReturnStatusLookupRepository { get; }

        IGenericUoWRepository<ReturnStatusTransaction> ReturnStatusTransactionRepository { get; }

        IGenericUoWRepository<StateLookup> StateLookupRepository { get; }

        IGenericUoWRepository<StatusLookup> StatusLookupRepository { get; }

        IGenericUoWRepository<StatusValueLookup> StatusValueLookupRepository { get; }

        IGenericUoWRepository<StatusTransaction> StatusTransactionRepository { get; }

        IGenericUoWRepository<TaxDataLookup> TaxDataLookupRepository { get; }

        IGenericUoWRepository<TaxDataTransaction> TaxDataTransactionRepository { get; }

        IGenericUoWRepository<TaxLawLookup> TaxLawLookupRepository { get; }

        IGenericUoWRepository<TaxLawTransaction> TaxLawTransactionRepository { get; }

        IGenericUoWRepository<TaxReturn> TaxReturnRepository { get; }

        /// <summary>
        /// Dispose is declared directly rather than inherited from IDisposable, so a using
        /// statement over a variable of this interface type will not compile. Call Dispose
        /// explicitly instead, for example in a finally block.
        /// </summary>
        void Dispose();

        /// <summary>
        /// Returns void, so unlike DbContext.SaveChanges no affected-row count reaches the caller,
        /// and failures can only surface as exceptions.
        /// </summary>
        void SaveChanges();

        /// <summary>
        /// Returns EF6's DbContextTransaction, which exposes Commit and Rollback and is itself
        /// IDisposable, so the caller owns its lifetime.
        /// </summary>
        System.Data.Entity.DbContextTransaction BeginTransaction();
    }
}
