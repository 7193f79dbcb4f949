/*
 * Deletes individual tax returns and their related people, contacts and sub-client rows, finds
 * client numbers linked under a family parent, and loads returns without their transactions.
 * Deletion first projects the IDs it needs, then removes rows per return through one unit of work,
 * committing in batches. The two list methods hand off to base-class loaders with transactions
 * turned off.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
using System.Data.Entity;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    public partial class INDTaxReturnService : TaxReturnService, IINDTaxReturnService
    {
        public override  void DeleteTaxReturnsByClientNumbers(List<string> clientNumbers, int moduleID)
        {
            using (var unitOfWork = new GenericUnitOfWork(_taxReturnRepository.SqliteDB))
            {
                var transaction = unitOfWork.BeginTransaction();
                // Projecting only the IDs up front means the loop no longer needs the navigation
                // properties of rows it is deleting.
                var taxreturns = unitOfWork.TaxReturnRepository.GenerateQueryable()
                                           .Where(t => clientNumbers.Contains(t.ClientNumber) && t.ModuleID == (long)moduleID)
                                           .Select(s => new { TaxReturnID = s.TaxReturnID, TaxPayerID = s.INDTaxReturn.TaxPayerID, SpouseID = s.INDTaxReturn.SpouseID, TaxPayerContactID = s.INDTaxReturn.TaxPayer.ContactID, SpouseContactID = s.INDTaxReturn.Spouse.ContactID }).ToList();
                if (taxreturns == null)
                    return;
                // With the check index > 50, a commit happens after every 51 returns: index
                // reaches 51, commits, and resets to 0.
                int txnCommitCount = 50;
                int index = 0;
                foreach (var taxReturn in taxreturns)
                {
                    unitOfWork.ContactRepository.Delete(c => c.ContactID == taxReturn.TaxPayerContactID);
                    unitOfWork.ContactRepository.Delete(c => c.ContactID == taxReturn.SpouseContactID);

                    unitOfWork.PersonRepository.Delete(p => p.PersonID == taxReturn.TaxPayerID);
                    unitOfWork.PersonRepository.Delete(p => p.PersonID == taxReturn.SpouseID);
                    //Based on the requirement, deleting the SubClients in the Person level if condition written for Person based on the Client Specification.

                    unitOfWork.PersonRepository.Delete(p => p.SubClients.Any(w => w.TaxReturnID == taxReturn.TaxReturnID));

                    unitOfWork.SubClientRepository.Delete(d => d.TaxReturnID == taxReturn.TaxReturnID);
                    unitOfWork.INDTaxReturnRepository.Delete(i => i.TaxReturnID == taxReturn.TaxReturnID);

                    // The shared unit of work is passed in so transaction deletions share this
                    // batch's SaveChanges and commit.
                    DeleteTaxReturnTransactions(taxReturn.TaxReturnID, unitOfWork);

                    unitOfWork.SaveChanges();
                    index++;
                    if (index > txnCommitCount)
                    {
                        index = 0;
                        transaction.Commit();
                        transaction = unitOfWork.BeginTransaction();
                    }
                }
                // Commits the final partial batch; on an empty list this commits an empty
                // transaction.
                transaction.Commit();
            }
        }

        public List<string> GetKiddieClientNumbers(string parentClientNumber, int moduleID)
        {
            // Returns the client numbers whose FamilyLinkParentID equals the parent's client
            // number, leaving out the parent's own return.
            return _taxReturnRepository.GetAll<object>(t => t.Where(x => x.INDTaxReturn.FamilyLinkParentID == parentClientNumber && x.ClientNumber != parentClientNumber 
                                                                && x.ModuleID == (long)moduleID).Select(x=>x.ClientNumber)).Cast<string>().ToList();
        }

        public override List<TaxReturnDto> GetAllTaxReturnsWithoutTransactions(int moduleID)
        {
            // The false argument asks the base loader to skip transactions.
            return GetAllTaxReturns(moduleID, false);
        }

        public override List<TaxReturnDto> GetAllTaxReturnsWithoutTransactions(int moduleID, Dictionary<Enums.FieldType, List<string>> selectedFieldTypeDict)
        {
            return GetAllTaxReturns(moduleID, selectedFieldTypeDict, false);
        }
    }
}
