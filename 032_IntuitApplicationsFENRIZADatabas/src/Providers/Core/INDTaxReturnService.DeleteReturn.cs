/*
 * Removes an individual tax return found by client number and module, together with its taxpayer
 * and spouse persons and their contacts, sub-client persons and rows, and the individual-return
 * row. One unit of work carries every step, including the transaction cleanup in
 * DeleteTaxReturnTransactions, and a single SaveChanges at the end commits them.
 */
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
using log4net;
using System;
using System.Linq;
namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    public partial class INDTaxReturnService : TaxReturnService, IINDTaxReturnService
    {
        public override void DeleteTaxReturnByClientNumber(string clientNumber, int moduleID)
        {
            using (var uow = new GenericUnitOfWork(_taxReturnRepository.SqliteDB))
            {
                // Projects only the keys the deletes below need; if several returns match,
                // FirstOrDefault picks just one.
                var taxReturn = uow.TaxReturnRepository.GenerateQueryable(null, null)
                .Where(t => t.ClientNumber == clientNumber && t.ModuleID == moduleID)
                .Select(s => new { s.TaxReturnID, s.INDTaxReturn.TaxPayerID, s.INDTaxReturn.SpouseID, TaxPayerContactID = s.INDTaxReturn.TaxPayer.ContactID, SpouseContactID = s.INDTaxReturn.Spouse.ContactID })
                .FirstOrDefault();

                if (taxReturn == null)
                {
                    throw new Exception("Couldn't find TaxReturn to Delete.");
                }

                uow.ContactRepository.Delete(c => c.ContactID == taxReturn.TaxPayerContactID);
                uow.ContactRepository.Delete(c => c.ContactID == taxReturn.SpouseContactID);
                uow.PersonRepository.Delete(p => p.PersonID == taxReturn.TaxPayerID);
                uow.PersonRepository.Delete(p => p.PersonID == taxReturn.SpouseID);
                // Runs before the SubClient rows are deleted, because this predicate finds persons
                // through those rows.
                uow.PersonRepository.Delete(p => p.SubClients.Where(w => w.TaxReturnID == taxReturn.TaxReturnID).Any());
                uow.SubClientRepository.Delete(d => d.TaxReturnID == taxReturn.TaxReturnID);
                uow.INDTaxReturnRepository.Delete(i => i.TaxReturnID == taxReturn.TaxReturnID);
                // Takes the same unit of work, so its deletions are committed by the SaveChanges
                // below.
                DeleteTaxReturnTransactions(taxReturn.TaxReturnID, uow);
                uow.SaveChanges();
            }
        }
    }
}
