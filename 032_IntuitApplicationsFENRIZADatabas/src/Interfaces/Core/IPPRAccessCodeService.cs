using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using System;
using System.Collections.Generic;

namespace Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core
{
  /// <summary>
  /// Contract for PPR access code transactions. A single transaction is found by the pair of a long
  /// access code ID and a Guid tax return ID. Lists are read for one tax return or for several.
  /// AddPPRAccessCodeTransactions adds a batch and returns nothing, while SaveAccessCodeTransaction
  /// saves one transaction and reports a bool.
  /// </summary>
  public interface IPPRAccessCodeService
  {
    /// <summary>
    /// Adds list of PPRAccessCodeTransaction
    /// </summary>
    /// <param name="pprAccessCodeTransactionDtos">PPRAccessCodeTransactionDto</param>
    void AddPPRAccessCodeTransactions(List<PPRAccessCodeTransactionDto> pprAccessCodeTransactionDtos);

    /// <summary>
    /// Saves AccessCodeTransaction chosen by user to the database
    /// </summary>
    /// <param name="accessCodeTransaction">AccessCodeTransactionDto</param>
    /// <returns>Boolean</returns>
    bool SaveAccessCodeTransaction(PPRAccessCodeTransactionDto accessCodeTransaction);

    /// <summary>
    /// Retrieves a AccessCodeTransaction corresponding to the specified accessCodeId and taxReturnId
    /// </summary>
    /// <param name="accessCodeId">AccessCodeID</param>
    /// <param name="taxReturnId">TaxReturnID</param>
    /// <returns>PPRAccessCodeTransactionDto</returns>
    PPRAccessCodeTransactionDto GetAccessCodeTransaction(long accessCodeId, Guid taxReturnId);

    /// <summary>
    /// Returns a list of access code transactions for the given tax return ID
    /// </summary>
    /// <param name="taxReturnID">TaxReturnID</param>
    /// <returns>List of PPRAccessCodeTransactionDto</returns>
    List<PPRAccessCodeTransactionDto> GetAllPPRTransactionByTaxReturnID(Guid taxReturnID);

    /// <summary>
    /// Returns a list of access code transactions for the given tax return IDs
    /// </summary>
    /// <param name="taxReturnIDs">List of TaxReturnID</param>
    /// <returns>List of PPRAccessCodeTransactionDto</returns>
    List<PPRAccessCodeTransactionDto> GetAllPPRTransactionByTaxReturnIDs(List<Guid> taxReturnIDs);
  }
}
