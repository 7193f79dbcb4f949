using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using System;
using System.Collections.Generic;

namespace Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core
{
  /// <summary>
  /// Contract for named status values on a tax return. A status is addressed by the pair of a Guid
  /// tax return ID and a status name string, and it holds an int value. AddOrUpdateStatus returns
  /// the resulting DTO. BuildStatusTransaction is the one member here that returns the data-layer
  /// StatusTransaction model rather than a DTO, so callers of it depend on the SQLite entity type.
  /// Module reads come in three forms: all rows, rows with only the selected fields, or selected
  /// fields limited to a given list of tax returns.
  /// </summary>
  public interface IStatusService
  {
    /// <summary>
    /// Creates or updates a status
    /// </summary>
    /// <param name="taxReturnId">TaxReturnID</param>
    /// <param name="statusName">StatusName</param>
    /// <param name="statusValue">StatusValue</param>
    /// <returns>StatusTransactionDto</returns>
    StatusTransactionDto AddOrUpdateStatus(Guid taxReturnId, string statusName, int statusValue);

    /// <summary>
    /// Adds all the StatusTransactions for each taxretun 
    /// </summary>
    /// <param name="statusTransactionDtos">List of StatusTransactionDto</param>
    void AddStatusTransactions(List<StatusTransactionDto> statusTransactionDtos);

    /// <summary>
    /// Builds Status Transaction
    /// </summary>
    /// <param name="statusTransactionDto">StatusTransactionDto</param>
    /// <returns>builds StatusTransaction</returns>
    StatusTransaction BuildStatusTransaction(StatusTransactionDto statusTransactionDto);

    /// <summary>
    /// Retrieves Status Transaction for the given tax return id
    /// </summary>
    /// <param name="taxReturnId">TaxReturnID</param>
    /// <param name="statusName">Status Name</param>
    /// <returns>StatusTransactionDto</returns>
    StatusTransactionDto GetStatusTransaction(Guid taxReturnId, string statusName);

    /// <summary>
    /// This method retrieves all the status transactions for the given tax return id
    /// </summary>
    /// <param name="taxReturnId">TaxReturnID</param>
    /// <returns>List of StatusTransactionDto</returns>
    List<StatusTransactionDto> GetAllStatusTransaction(Guid taxReturnId);

    /// <summary>
    /// This method retrieves all the status transactions for the given tax return ids
    /// </summary>
    /// <param name="taxReturnIDs">TaxReturnIDs</param>
    /// <returns>List of StatusTransactionDto</returns>
    List<StatusTransactionDto> GetAllStatusTransactionsByTaxReturnIDs(List<Guid> taxReturnIDs);

    /// <summary>
    /// This method is used to retrive StatusTransaction buy module ID
    /// </summary>
    /// <param name="moduleID">ModuleID</param>
    /// <returns>List of StatusTransactionDto</returns>
    List<StatusTransactionDto> GetAllStatusTransactionsByModuleID (int moduleID);

    /// <summary>
    /// This method is used to retrieve Selected StatusTransaction by ModuleID and list of Selected Fields
    /// </summary>
    /// <param name="moduleID">ModuleID</param>
    /// <param name="selectedFields">SelectedFields</param>
    /// <returns>List of StatusTransactionDto</returns>
    List<StatusTransactionDto> GetAllStatusTransactionsByModuleID(int moduleID, List<string> selectedFields);

    /// <summary>
    /// This method is used to retrive all Selected Status Transaction 
    /// </summary>
    /// <param name="taxReturnIDs">List of TaxReturnIDs</param>
    /// <param name="moduleID">ModuleID</param>
    /// <param name="selectedFields">SelectedFields</param>
    /// <returns>List of StatusTransactionDto</returns>
    List<StatusTransactionDto> GetSelectedStatusTransactionsByModuleID(List<Guid> taxReturnIDs, int moduleID, List<string> selectedFields);
  }
}
