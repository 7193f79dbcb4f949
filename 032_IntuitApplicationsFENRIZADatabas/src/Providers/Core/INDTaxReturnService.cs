/*
 * Loads every tax return for a module, with individual-return details, taxpayer, spouse, their
 * contacts and app data eagerly loaded, and maps each one into an INDTaxReturnDto. The
 * single-argument overload routes through the private GetAllTaxReturns with transaction data
 * switched on. Transaction data is fetched once for the whole module before mapping starts, and
 * each return's mapping runs on a parallel loop.
 */
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;
using System.Threading.Tasks;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Enums;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core;

public partial class INDTaxReturnService : TaxReturnService,  IINDTaxReturnService, ITaxReturnService
{
    private readonly ITaxReturnRepository _taxReturnRepository;
    private readonly IINDTaxReturnRepository _indTaxReturnRepository;


    /// <summary>
    /// The base class gets the shared services and the general repository; both repositories are
    /// also kept here for the individual-return queries.
    /// </summary>
    public INDTaxReturnService(ITaxReturnRepository taxReturnRepository, IINDTaxReturnRepository indTaxReturnRepository, ITaxLawService taxLawService, IFormApplStatusService formApplStatusService, ITaxDataService taxDataService, IStatusService statusService, IReturnStatusTransactionService returnStatusTransactionService, ISubClientService subClientService, IPPRAccessCodeService pprAccessCodeService) : base(taxReturnRepository, taxLawService,formApplStatusService, taxDataService, statusService, returnStatusTransactionService, subClientService, pprAccessCodeService)
    {
        _taxReturnRepository = taxReturnRepository;
        _indTaxReturnRepository = indTaxReturnRepository;
    }

    /// <summary>
    /// Always asks for transaction data to be included.
    /// </summary>
    public override List<TaxReturnDto> GetAllTaxReturnsByModuleID(int moduleID)
    {
        return GetAllTaxReturns(moduleID, true);
    }
    
    public override List<TaxReturnDto> GetAllTaxReturnsByModuleID(int moduleID, Dictionary<FieldType, List<string>> selectedFieldTypeDict)
    {
        return GetAllTaxReturns(moduleID, selectedFieldTypeDict, true);
    }   
    
    /// <summary>
    /// Each Include chain pulls the nested navigation properties in the same query, so the mapping
    /// loop reads them from already-loaded entities.
    /// </summary>
    private List<TaxReturnDto> GetAllTaxReturns(int moduleID, bool includeTransactionData)
    {
        // Fetch the list of tax returns
        var taxReturns = _taxReturnRepository.GetAll<TaxReturn>(t => 
            t.Where(w => w.ModuleID == moduleID)
                .Include(i => i.INDTaxReturn)
                .Include(i => i.INDTaxReturn.TaxPayer)
                .Include(i => i.INDTaxReturn.TaxPayer.Contact)
                .Include(i => i.INDTaxReturn.Spouse)
                .Include(i => i.INDTaxReturn.Spouse.Contact)
                .Include(i => i.AppExpData)
                .Select(s => s)).ToList();

        if (taxReturns == null) return null; // Return null if taxReturns is null

        // Fetch related transaction data upfront if needed
        if (includeTransactionData)
        {
            // Runs once per module before the parallel loop, so every later
            // MapTaxReturnTransactionData call happens after it.
            GetTaxReturnTransactionData(moduleID);
        }

        // A fixed array indexed like taxReturns keeps the output order equal to the query order
        // even though iterations finish in any order; each iteration writes only its own slot.
        var returnList = new TaxReturnDto[taxReturns.Count];

        Parallel.For(0, taxReturns.Count, index =>
        {
            var dbTaxReturn = taxReturns[index];
            var taxReturnDto = new INDTaxReturnDto();
            MapTaxReturnData(dbTaxReturn, taxReturnDto);
            MapINDTaxReturnData(dbTaxReturn.INDTaxReturn, taxReturnDto);
            taxReturnDto.AppExpData = MapAppExpData(dbTaxReturn.AppExpData);
            // The null-conditional chains pass null to the mapper when the individual return or
            // the person is absent; Contact is attached only if the mapper returned an object.
            taxReturnDto.TaxPayer = MapPersonData(dbTaxReturn.INDTaxReturn?.TaxPayer);
            if (taxReturnDto.TaxPayer != null)
            {
                taxReturnDto.TaxPayer.Contact = MapContactData(dbTaxReturn.INDTaxReturn?.TaxPayer?.Contact);
            }
            taxReturnDto.Spouse = MapPersonData(dbTaxReturn.INDTaxReturn?.Spouse);
            if (taxReturnDto.Spouse != null)
            {
                taxReturnDto.Spouse.Contact  = MapContactData(dbTaxReturn.INDTaxReturn?.Spouse?.Contact);
            }
            returnList[index] = taxReturnDto;
            // Transaction data is mapped onto the DTO after it has been placed in its slot.
            if (includeTransactionData)
            {
                MapTaxReturnTransactionData(taxReturnDto);
            }
        });

        return returnList.ToList();
    }

   


}
