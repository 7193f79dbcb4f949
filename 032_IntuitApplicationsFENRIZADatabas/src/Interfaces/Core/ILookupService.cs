using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using System.Collections.Generic;

namespace Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core
{
  /// <summary>
  /// Contract for reference lookups. Every member takes no arguments and returns a full list of its
  /// lookup DTOs.
  /// </summary>
  public interface ILookupService
  {
    /// <summary>
    /// This method is used to get all module lookup
    /// </summary>
    /// <returns>List of ModuleLookupDto</returns>
    List<ModuleLookupDto> GetAllModuleLookup();

    /// <summary>
    /// This method is used to get all filing status lookup
    /// </summary>
    /// <returns>List of FilingStatusLookupDto</returns>
    List<FilingStatusLookupDto> GetAllFilingStatusLookup();

    /// <summary>
    /// Returns every PPR access code lookup row as a list of PPRAccessCodeLookupDto, with no
    /// filter.
    /// </summary>
    List<PPRAccessCodeLookupDto> GetAllPPRAccessCodeLookup();

    /// <summary>
    /// This method is used to get all form appl lookup.
    /// </summary>
    /// <returns>List of FormApplLookupDto</returns>
    List<FormApplLookupDto> GetAllFormAppLookup();

    /// <summary>
    /// This method is used to get all tax data lookup.
    /// </summary>
    /// <returns>List of TaxDataLookupDto</returns>
    List<TaxDataLookupDto> GetAllTaxdataLookup();

    /// <summary>
    /// This method is used to get all category lookup.
    /// </summary>
    /// <returns>List of CategoryLookupDto</returns>
    List<CategoryLookupDto> GetAllCategoryLookup();
  }
}
