// The repository interfaces the implementations and the database service register and inject:
// each names its entity and context and adds nothing to IRepository.
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces
{
    public interface IAppExpDataRepository : IRepository<AppExpData, GenericDbContext> { }
    public interface ICategoryLookupRepository : IRepository<CategoryLookup, GenericDbContext> { }
    public interface ICityLookupRepository : IRepository<CityLookup, GenericDbContext> { }
    public interface IContactRepository : IRepository<Contact, GenericDbContext> { }
    public interface IFilingStatusLookupRepository : IRepository<FilingStatusLookup, GenericDbContext> { }
    public interface IFormApplLookupRepository : IRepository<FormApplLookup, GenericDbContext> { }
    public interface IFormApplTransactionRepository : IRepository<FormApplTransaction, GenericDbContext> { }
    public interface IINDTaxReturnRepository : IRepository<INDTaxReturn, GenericDbContext> { }
    public interface IModuleLookupRepository : IRepository<ModuleLookup, GenericDbContext> { }
    public interface IOccupationLookupRepository : IRepository<OccupationLookup, GenericDbContext> { }
    public interface IOrganisationRepository : IRepository<Organisation, GenericDbContext> { }
    public interface IPARTaxReturnRepository : IRepository<PARTaxReturn, GenericDbContext> { }
    public interface IPPRAccessCodeLookupRepository : IRepository<PPRAccessCodeLookup, GenericDbContext> { }
    public interface IPPRAccessCodeTransactionRepository : IRepository<PPRAccessCodeTransaction, GenericDbContext> { }
    public interface IPersonRepository : IRepository<Person, GenericDbContext> { }
    public interface IRelationshipLookupRepository : IRepository<RelationshipLookup, GenericDbContext> { }
    public interface IReturnStatusLookupRepository : IRepository<ReturnStatusLookup, GenericDbContext> { }
    public interface IReturnStatusTransactionRepository : IRepository<ReturnStatusTransaction, GenericDbContext> { }
    public interface IStateLookupRepository : IRepository<StateLookup, GenericDbContext> { }
    public interface IStatusLookupRepository : IRepository<StatusLookup, GenericDbContext> { }
    public interface IStatusTransactionRepository : IRepository<StatusTransaction, GenericDbContext> { }
    public interface IStatusValueLookupRepository : IRepository<StatusValueLookup, GenericDbContext> { }
    public interface ISubClientRepository : IRepository<SubClient, GenericDbContext> { }
    public interface ITaxDataLookupRepository : IRepository<TaxDataLookup, GenericDbContext> { }
    public interface ITaxDataTransactionRepository : IRepository<TaxDataTransaction, GenericDbContext> { }
    public interface ITaxLawLookupRepository : IRepository<TaxLawLookup, GenericDbContext> { }
    public interface ITaxLawTransactionRepository : IRepository<TaxLawTransaction, GenericDbContext> { }
    public interface ITaxReturnRepository : IRepository<TaxReturn, GenericDbContext> { }
}
