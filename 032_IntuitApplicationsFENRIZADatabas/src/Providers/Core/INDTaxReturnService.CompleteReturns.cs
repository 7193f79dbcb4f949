/*
 * Reads, adds and updates individual tax returns together with their taxpayer, spouse, contact and
 * app data, converting between database entities and DTOs. The bulk read fetches all matching
 * returns in one query with their related records included. It then loads transactions and
 * sub-clients for those IDs and maps each return to a DTO in parallel. Writes map the DTO to an
 * entity, pass it to a repository, and map the stored result back.
 */
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;
using System.Threading.Tasks;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    public partial class INDTaxReturnService : TaxReturnService, IINDTaxReturnService
    {
        #region Get
        public override List<TaxReturnDto> GetCompleteTaxReturnsByClientNumbers(List<string> clientNumbers, int moduleID)
        {
            // The Include calls load the individual return, both persons, their contacts and the
            // app data in the same query, so mapping finds them already loaded.
            var taxReturns = _taxReturnRepository.GetAll(t => t.Where(a => clientNumbers.Contains(a.ClientNumber) && a.ModuleID == moduleID)
                                                                        .Include(i => i.INDTaxReturn)
                                                                        .Include(i => i.INDTaxReturn.TaxPayer)
                                                                        .Include(i => i.INDTaxReturn.TaxPayer.Contact)
                                                                        .Include(i => i.INDTaxReturn.Spouse)
                                                                        .Include(i => i.INDTaxReturn.Spouse.Contact)
                                                                        .Include(i => i.AppExpData)).ToList();

            if (taxReturns == null)
                return null;

            // This runs once for the whole ID list, before the loop whose per-return call at its
            // end maps transactions and sub-clients into each DTO.
            GetTransactionsAndSubClients(taxReturns.Select(t => t.TaxReturnID).ToList());

            // Each parallel iteration writes only its own slot, so no locking is needed and the
            // result keeps the query's order.
            var taxReturnDtos = new TaxReturnDto[taxReturns.Count];

            Parallel.For(0, taxReturns.Count, (index) =>
            {
                var taxReturnDto = MapToINDTaxReturnDto(taxReturns[index]);

                taxReturnDto.AppExpData = MapAppExpData(taxReturns[index].AppExpData);
                taxReturnDto.TaxPayer = MapPersonData(taxReturns[index].INDTaxReturn?.TaxPayer);
                // Contact is mapped only when a person DTO came back, so a return without a
                // taxpayer leaves Contact unset.
                if (taxReturnDto.TaxPayer != null)
                    taxReturnDto.TaxPayer.Contact = MapContactData(taxReturns[index].INDTaxReturn.TaxPayer?.Contact);

                taxReturnDto.Spouse = MapPersonData(taxReturns[index].INDTaxReturn?.Spouse);
                if (taxReturnDto.Spouse != null)
                    taxReturnDto.Spouse.Contact = MapContactData(taxReturns[index].INDTaxReturn.Spouse?.Contact);

                MapTransactionsAndSubClientsToTaxReturnDto(taxReturnDto);

                taxReturnDtos[index] = taxReturnDto;
            });

            return taxReturnDtos.ToList();
        }
        #endregion Get

        #region Add
        public override TaxReturnDto AddTaxReturn(TaxReturnDto taxReturnDto)
        {
            var taxReturn = MapCompleteTaxReturn(taxReturnDto);

            if (taxReturn == null) return null;

            taxReturn = _taxReturnRepository.Add(taxReturn);

            // If the repository returns null, the caller gets its own input DTO back unchanged.
            if (taxReturn != null)
                taxReturnDto = MapCompleteTaxReturnDto(taxReturn);

            return taxReturnDto;
        }
        #endregion Add

        #region Update

        public void UpdateINDTaxReturn(INDTaxReturnDto indTaxReturnDto)
        {
            var indTaxReturn = MapToINDTaxReturn(indTaxReturnDto);

            // The update is skipped silently when mapping yields no entity.
            if (indTaxReturn == null) return;

            _indTaxReturnRepository.Update(indTaxReturn);
        }
        #endregion Update

        private INDTaxReturnDto MapToINDTaxReturnDto(TaxReturn taxReturn)
        {
            var indTaxReturnDto = new INDTaxReturnDto();

            // The shared return fields are copied first, then the individual-return fields are
            // added to the same DTO.
            MapTaxReturnData(taxReturn, indTaxReturnDto);
            MapINDTaxReturnData(taxReturn.INDTaxReturn, indTaxReturnDto);

            return indTaxReturnDto;
        }
    }
}
