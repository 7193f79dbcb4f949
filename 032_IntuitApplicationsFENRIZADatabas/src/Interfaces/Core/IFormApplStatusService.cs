using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using System;
using System.Collections.Generic;

namespace Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core
{
  /// <summary>
  /// Contract for form application status rows. Module reads have two overloads: without field
  /// names they return all rows for the module, and with a list of field names they return only the
  /// selected ones. Tax returns are identified by Guid and modules by int throughout.
  /// AddOrUpdateFormApplStatusByTaxReturnID takes the tax return, the module and the full DTO list
  /// in one call. GetAllFormApplLookups is the module-scoped lookup read, unlike
  /// ILookupService.GetAllFormAppLookup, which takes no module.
  /// </summary>
  public interface IFormApplStatusService
  {
    /// <summary>
    /// Get All Form Appl transactions By Module ID
    /// </summary>
    /// <param name="moduleID">ModuleID</param>
    /// <returns>List of FormApplTransactionDto</returns>
    List<FormApplTransactionDto> GetAllFormApplTransactionsByModuleID(int moduleID);

    /// <summary>
    /// Gets selected FormApplTransactions based on selected fields
    /// </summary> 
    /// <param name="moduleID">ModuleID</param>
    /// <param name="selectedFields">List of selected fields</param>
    /// <returns>List of FormApplTransactionDto</returns>
    List<FormApplTransactionDto> GetAllFormApplTransactionsByModuleID(int moduleID, List<string> selectedFields);

    /// <summary>
    /// Gets all Selected FormApplTransactions By module ID for selected taxReturnIDs
    /// </summary>
    /// <param name="taxReturnIDs">List of TaxReturnIDs</param>
    /// <param name="moduleID">ModuleID</param>
    /// <param name="selectedFields">List of selected fields</param>
    /// <returns>List of FormApplTransactionDto</returns>
    List<FormApplTransactionDto> GetSelectedFormApplTransactionsByModuleID(List<Guid> taxReturnIDs, int moduleID, List<string> selectedFields);


    /// <summary>
    /// This method is used to Add OR Update FormAppl Status using taxReturnID
    /// </summary>
    /// <param name="taxReturnID">TaxReturnID</param>
    /// <param name="moduleID">ModuleID</param>
    /// <param name="formApplTransactionDtos">List of FormApplTransactionDto</param>
    void AddOrUpdateFormApplStatusByTaxReturnID(Guid taxReturnID, int moduleID, List<FormApplTransactionDto> formApplTransactionDtos);
    /// <summary>
    /// This method is used to retrieve all FormApplTransactions by taxReturnID
    /// </summary>
    /// <param name="taxReturnId">TaxReturnID</param>
    /// <returns>List of FormApplTransactionDto</returns>
    List<FormApplTransactionDto> GetAllFormApplTransactionsByTaxReturnID(Guid taxReturnId);

    /// <summary>
    /// This method is used to retrieve all FormAppl transactions by taxReturnIDs
    /// </summary>
    /// <param name="taxReturnIDs">List of TaxReturnIDs</param>
    /// <returns>List of FormApplTransactionDto</returns>
    List<FormApplTransactionDto> GetAllFormApplTransactionsByTaxReturnIDs(List<Guid> taxReturnIDs);

    /// <summary>
    /// This method is used to retrieve all FormApplType Lookups.
    /// </summary>
    /// <param name="moduelID">ModuleID</param>
    /// <returns>List of FormApplLookupDto</returns>
    List<FormApplLookupDto> GetAllFormApplLookups(int moduelID);
  }
}
