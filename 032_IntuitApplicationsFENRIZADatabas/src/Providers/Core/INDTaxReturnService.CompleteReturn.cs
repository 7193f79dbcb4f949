/*
 * Loads one individual tax return matching both a client number and a module, eager-loading its
 * individual-return data, taxpayer, spouse, their contacts and app exp data. The entity is then
 * mapped into a TaxReturnDto piece by piece, and transactions are attached last.
 */
using System.Data.Entity;
using System.Linq;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    public partial class INDTaxReturnService : TaxReturnService, IINDTaxReturnService
    {
        public override TaxReturnDto GetCompleteTaxReturnByClientNumber(string clientNumber, int moduleID)
        {
            // The Include chain loads each related object in this query, so the mapping below
            // reads them from the loaded entity.
            var entity = _taxReturnRepository.SingleOrDefault(t => t.Where(a => a.ClientNumber == clientNumber && a.ModuleID == moduleID)
            .Include(i => i.INDTaxReturn)
                .Include(i => i.INDTaxReturn.TaxPayer)
                .Include(i => i.INDTaxReturn.TaxPayer.Contact)
                .Include(i => i.INDTaxReturn.Spouse)
                .Include(i => i.INDTaxReturn.Spouse.Contact)
                .Include(i => i.AppExpData));
            // No return matches this client number and module pair, so callers get null rather
            // than an empty DTO.
            if (entity == null)
                return null;

            var taxReturn = MapToINDTaxReturnDto(entity);

            //Map App Exp Data
            taxReturn.AppExpData = Mapper.Map<AppExpDataDto>(entity.AppExpData);

            //Map Tax Payer
            taxReturn.TaxPayer = Mapper.Map<PersonDto>(entity.INDTaxReturn?.TaxPayer);
            // Contact is set only when a taxpayer DTO exists, since assigning onto a null DTO
            // would throw.
            if (taxReturn.TaxPayer != null)
            {
                taxReturn.TaxPayer.Contact = Mapper.Map<ContactDto>(entity.INDTaxReturn.TaxPayer?.Contact);
            }

            //Map Spouse
            taxReturn.Spouse = Mapper.Map<PersonDto>(entity.INDTaxReturn?.Spouse);
            if (taxReturn.Spouse != null)
            {
                taxReturn.Spouse.Contact = Mapper.Map<ContactDto>(entity.INDTaxReturn.Spouse?.Contact);
            }

            // Runs after the people and app data are mapped, so it receives the otherwise complete
            // DTO.
            MapTransactionsToTaxReturnDto(taxReturn);

            return taxReturn;
        }
    }
}
