using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Enums;
using System;
using System.Collections.Generic;

namespace Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core
{
  /// <summary>
  /// Base contract for tax returns, shared by the individual and partner services. A client number
  /// is always passed together with a module ID, so the same client number can exist in more than
  /// one module. Tax return IDs are passed as strings to DoesTaxReturnExistUsingTaxReturnID,
  /// GetClientNumbers and GetClientNumber, even though the existence result is keyed by Guid. The
  /// batch existence checks return a dictionary entry per key, for example a client number mapped
  /// to true or false. The read methods differ in what they include. The Complete reads and
  /// GetAllTaxReturnsByModuleID return transaction data. The WithoutTransactions reads leave it
  /// out. GetSelectedTaxReturnsByModuleID decides through includeTransactionData. Selected-field
  /// overloads take the field names grouped by FieldType. The delete methods remove all data
  /// associated with the return. GetNextAutoClientNumber and GetTaxReturnsCount return int values
  /// per module.
  /// </summary>
  public interface ITaxReturnService
  {
    /// <summary>
    /// Adds tax return 
    /// </summary>
    /// <param name="taxReturnDto">TaxReturnDto</param>
    /// <returns>Added TaxReturnDto</returns>
    TaxReturnDto AddTaxReturn(TaxReturnDto taxReturnDto);

    /// <summary>
    /// This method adds tax return from serializer process
    /// </summary>
    /// <param name="taxReturnDtos">List of TaxReturnDto</param>
    void AddTaxReturns(List<TaxReturnDto> taxReturnDtos);

    /// <summary>
    /// Checks if tax return exist for the given client numbers list
    /// </summary>
    /// <param name="clientNumbers">List of ClientNumbers</param>
    /// <returns>bool</returns>
    Dictionary<string, bool> DoesTaxReturnExistByClientNumberList(List<string> clientNumbers, int moduleID);

    /// <summary>
    /// Checks if tax return exist for the given client number
    /// </summary>
    /// <param name="clientNumber">ClientNumber</param>
    /// <returns>bool</returns>
    bool DoesTaxReturnExist(string clientNumber, int moduleID);

    /// <summary>
    /// Checks if tax return exist for the given tax return IDs list
    /// </summary>
    /// <param name="taxReturnnIDs">taxReturnIDs</param>
    /// <returns>bool</returns>
    Dictionary<Guid, bool> DoesTaxReturnExistUsingTaxReturnID(List<string> taxReturnnIDs, int moduleID);


    /// <summary>
    /// Retrieves an tax return for the given client number
    /// </summary>
    /// <param name="clientNumber">ClientNumber</param>
    /// <returns>TaxReturnDto</returns>
    TaxReturnDto GetTaxReturnByClientNumber(string clientNumber, int moduleID);

    /// <summary>
    /// Retrieves an tax return with transactions
    /// </summary>
    /// <param name="clientNumber">ClientNumber</param>
    /// <returns>TaxReturnDto</returns>
    TaxReturnDto GetCompleteTaxReturnByClientNumber(string clientNumber, int moduleID);

    /// <summary>
    /// Retrieves an tax return with transactions for the given client numbers
    /// </summary>
    /// <param name="clientNumbers">List of ClientNumbers</param>
    /// <returns>List of TaxReturnDtos</returns>
    List<TaxReturnDto> GetCompleteTaxReturnsByClientNumbers(List<string> clientNumbers, int moduleID);

    /// <summary>
    /// Retrieves all the tax returns including transaction data for the given module ID
    /// </summary>
    /// <param name="moduleID">ModuleID</param>
    /// <returns>List of TaxReturnDtos</returns>
    List<TaxReturnDto> GetAllTaxReturnsByModuleID(int moduleID);

    /// <summary>
    /// Retrieves all the tax returns including transaction data for the given conditions
    /// </summary>
    /// <param name="moduleID">ModuleID</param>
    /// <param name="selectedFieldTypeDict">Selected fields by field type</param>
    /// <returns>List of TaxReturnDtos</returns>
    List<TaxReturnDto> GetAllTaxReturnsByModuleID(int moduleID, Dictionary<FieldType, List<string>> selectedFieldTypeDict);

    /// <summary>
    /// Gets all the selected tax returns with transaction data for the given conditions
    /// </summary>
    /// <param name="clientNumbers">List of string containing ClientNumbers</param>
    /// <param name="moduleID">ModuleID</param>
    /// <param name="selectedFieldTypeDict">Selected fields by field type</param>
    /// <returns>List of TaxReturnDtos</returns>
    List<TaxReturnDto> GetSelectedTaxReturnsByModuleID(List<string> clientNumbers, int moduleID, Dictionary<FieldType, List<string>> selectedFieldTypeDict, bool includeTransactionData);

    /// <summary>
    /// Updates tax return
    /// </summary>
    /// <param name="taxReturnDto">TaxReturnDto</param>
    void UpdateTaxReturn(TaxReturnDto taxReturnDto);

    /// <summary>
    /// Deletes tax return including all data associated with it
    /// </summary>
    /// <param name="clientNumber">ClientNumber</param>
    void DeleteTaxReturnByClientNumber(string clientNumber, int moduleID);

    /// <summary>
    /// Deletes tax returns including all data associated to it for the given client Numbers
    /// </summary>
    /// <param name="clientNumbers">ClientNumbers</param>
    void DeleteTaxReturnsByClientNumbers(List<string> clientNumbers, int moduleID);

    /// <summary>
    /// Gets all tax returns without tax return transactions
    /// </summary>
    /// <param name="moduleID">ModuleID</param>
    /// <returns>List of TaxRetunDto</returns>
    List<TaxReturnDto> GetAllTaxReturnsWithoutTransactions(int moduleID);

    /// <summary>
    /// Gets all the selected tax returns without transactions based on selected fields
    /// </summary>
    /// <param name="moduleID">ModuleID</param>
    /// <param name="selectedFieldTypeDict">Selected fields by field type</param>
    /// <returns>List of TaxReturnDtos</returns>
    List<TaxReturnDto> GetAllTaxReturnsWithoutTransactions(int moduleID, Dictionary<FieldType, List<string>> selectedFieldTypeDict);

    /// <summary>
    /// Gets client number given list of tax return ID
    /// </summary>
    /// <param name="taxReturnIDs">TaxReturnIDs</param>
    /// <param name="moduleID">ModuleID</param>
    /// <returns>List of TaxReturnIDMappingDto</returns>
    List<TaxReturnIDMappingDto> GetClientNumbers(List<string> taxReturnIDs, int moduleID);


    /// <summary>
    /// Gets client number given tax return ID
    /// </summary>
    /// <param name="taxReturnID">TaxReturnID</param>
    /// <param name="moduleID">ModuleID</param>
    /// <returns>String</returns>
    string GetClientNumber(string taxReturnID, int moduleID);

    /// <summary>
    /// Gets next auto client number
    /// </summary>
    /// <param name="moduleID">ModuleID</param>
    int GetNextAutoClientNumber(int moduleID);

    /// <summary>
    /// Gets tax returns count
    /// </summary>
    /// <param name="moduleID">ModuleID</param>
    int GetTaxReturnsCount(int moduleID);
  }
}
