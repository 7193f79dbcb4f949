using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using System;
using System.Collections.Generic;

namespace Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core
{
  /// <summary>
  /// Contract for return status transactions. A single transaction is found by the pair of a Guid
  /// tax return ID and a long return status ID. The list forms of add/update and delete take the
  /// tax return ID separately from the DTO list, while the single add/update takes only a DTO.
  /// Module reads follow the same overload pattern as the other transaction services: all rows,
  /// rows with only the named fields, or named fields limited to a given list of tax returns.
  /// </summary>
  public interface IReturnStatusTransactionService
  {
    /// <summary>
    /// gets all the return status transactions for the given tax ID.
    /// </summary>
    /// <param name="taxReturnID">TaxReturnID</param>
    /// <returns>List of ReturnStatusTransactionDto</returns>
    List<ReturnStatusTransactionDto> GetAllReturnStatusTransactionByTaxReturnID(Guid taxReturnID);

    /// <summary>
    /// Returns all the return status by the given tax ids.
    /// </summary>
    /// <param name="taxReturnIDs">List of TaxReturnIDs</param>
    /// <returns>List of ReturnStatusTransactionDto</returns>
    List<ReturnStatusTransactionDto> GetAllReturnStatusTransactionByTaxReturnIDs(List<Guid> taxReturnIDs);

    /// <summary>
    /// This method gets return status transaction for the given taxReturnID and returnStatusID
    /// </summary>
    /// <param name="taxReturnID">TaxReturnID</param>
    /// <param name="returnStatusID">ReturnStatusID</param>
    /// <returns>ReturnStatusTransactionDto</returns>
    ReturnStatusTransactionDto GetReturnStatusTransaction(Guid taxReturnID, long returnStatusID);

    /// <summary>
    /// This method is used to add or update multiple ReturnStatusTransactions based on taxReturnID.
    /// </summary>
    /// <param name="taxReturnID">TaxReturnID</param>
    /// <param name="returnStatusTransactionDtoList">List of ReturnStatusTransactionDto</param>
    void AddOrUpdateReturnStatusTransactions(Guid taxReturnID, List<ReturnStatusTransactionDto> returnStatusTransactionDtoList);

    /// <summary>
    /// This method is used to add or update single ReturnStatusTransaction based on taxReturnID.
    /// </summary>
    /// <param name="returnStatusTransactionDto">ReturnStatusTransactionDto</param>
    void AddOrUpdateReturnStatusTransaction(ReturnStatusTransactionDto returnStatusTransactionDto);


    /// <summary>
    /// This method is used to delete multiple ReturnStatusTransactions based on taxReturnID.
    /// </summary>
    /// <param name="taxReturnID">TaxReturnID</param>
    /// <param name="returnStatusTransactionDtoList">List of ReturnStatusTransactionDto</param>
    void DeleteReturnStatusTransactions(Guid taxReturnID, List<ReturnStatusTransactionDto> returnStatusTransactionDtoList);

    /// <summary>
    /// This method gets ReturnStatus Transactions for the given module
    /// </summary>
    /// <param name="moduleID">ModuleID</param>
    /// <returns>List of ReturnStatusTransactionDto</returns>
    List<ReturnStatusTransactionDto> GetAllReturnStatusTransactions(int moduleID);

    /// <summary>
    /// This method gets ReturnStatus Transactions for the given conditions
    /// </summary>
    /// <param name="moduleID">ModuleID</param>
    /// <param name="selectedFields">List of fields</param>
    /// <returns>List of ReturnStatusTransactionDto</returns>
    List<ReturnStatusTransactionDto> GetAllReturnStatusTransactions(int moduleID, List<string> selectedFields);

    /// <summary>
    /// This method gets Selected filter Transactions for the given conditions
    /// </summary>
    /// <param name="taxReturnIDs">List of TaxReturnIDs</param>
    /// <param name="moduleID">ModuleID</param>
    /// <param name="selectedFields">List of fields</param>
    /// <returns>List of ReturnStatusTransactionDto</returns>
    List<ReturnStatusTransactionDto> GetSelectedReturnStatusTransactionsByModuleID(List<Guid> taxReturnIDs, int moduleID, List<string> selectedFields);
  }
}
