namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Threading.Tasks;
    using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
    using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
    using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
    using Intuit.Applications.FENRIZA.DatabaseService.Enums;

    /// <summary>
    /// Represents the service class that implements various INDIVIDUAL functionalities for modelling tax return
    /// information from database
    /// </summary>
    /// <seealso cref="TaxReturnService" />
    /// <seealso cref="IINDTaxReturnService" />
    public partial class INDTaxReturnService : TaxReturnService, IINDTaxReturnService
    {
        /// <summary>
        /// Returns a list of task returns for a given module ID
        /// </summary>
        /// <param name="clientNumbers">List of client numbers</param>
        /// <param name="moduleID">Module ID</param>
        /// <param name="selectedFieldTypeDict">Collection of selected properties on form</param>
        /// <param name="includeTransactionData">
        /// Determines whether transaction data should be included in the returned Dto
        /// </param>
        /// <returns>List of tax returns</returns>
        public override List<TaxReturnDto> GetSelectedTaxReturnsByModuleID(List<string> clientNumbers, int moduleID, Dictionary<FieldType, List<string>> selectedFieldTypeDict, bool includeTransactionData)
        {
            List<dynamic> gridTaxReturnDtos = null;

            // No selected fields means nothing to project, so an empty list is returned without
            // querying.
            if (selectedFieldTypeDict.Count == 0)
            {
                return new List<TaxReturnDto>();
            }

            // Only the Generic field list shapes the projection, and it must be present: a
            // non-empty dictionary without a FieldType.Generic key throws KeyNotFoundException.
            var selectExpression = Utilities.BuildSelector<TaxReturn, GridTaxReturnDto>(selectedFieldTypeDict[FieldType.Generic]);

            // Filters by client number and module before projecting, so only the selected columns
            // are read; an empty client list yields an empty result.
            gridTaxReturnDtos = _taxReturnRepository.GetAll(
                    t => t.Where(a => clientNumbers.Contains(a.ClientNumber) && a.ModuleID == moduleID).Select(selectExpression)).ToList();

            if (gridTaxReturnDtos == null)
            {
                return null;
            }

            if (includeTransactionData)
            {
                // Transaction data is loaded once for all returns before the parallel mapping,
                // which only re-maps that already loaded result into each Dto.
                var taxReturnIds = gridTaxReturnDtos.Select(s => s.TaxReturnID).Cast<Guid>().ToList();
                this.GetSelectedTaxReturnTransactionData(taxReturnIds, moduleID, selectedFieldTypeDict);
            }

            var taxReturnDtos = new TaxReturnDto[gridTaxReturnDtos.Count];
            // Each iteration writes only its own slot of the preallocated array, so the result
            // keeps the query order without locking; the mapping helpers run concurrently and must
            // not share mutable state per call.
            Parallel.For(0, gridTaxReturnDtos.Count, index =>
            {
                var taxReturn = gridTaxReturnDtos[index];
                var taxReturnDto = new INDTaxReturnDto();

                this.MapTaxReturnData(taxReturn, taxReturnDto);
                this.MapINDTaxReturnData(taxReturn.INDTaxReturn, taxReturnDto);

                taxReturnDto.AppExpData = this.MapAppExpData(taxReturn.AppExpData);
                // Get personal details
                taxReturnDto.TaxPayer = this.MapPersonData(taxReturn.INDTaxReturn?.TaxPayer);

                // Contact is attached only when a person was mapped, since there is no object to
                // hold it otherwise.
                if (taxReturnDto.TaxPayer != null)
                {
                    taxReturnDto.TaxPayer.Contact = this.MapContactData(taxReturn.INDTaxReturn?.TaxPayer?.Contact);
                }

                taxReturnDto.Spouse = this.MapPersonData(taxReturn.INDTaxReturn?.Spouse);
                if (taxReturnDto.Spouse != null)
                {
                    taxReturnDto.Spouse.Contact = this.MapContactData(taxReturn.INDTaxReturn?.Spouse?.Contact);
                }

                taxReturnDtos[index] = taxReturnDto;

                if (includeTransactionData)
                {
                    // Re-map selected tax return transaction result
                    this.MapSelectedTaxReturnTransactionData(taxReturnDto);
                }
            });

            return taxReturnDtos.ToList();
        }
    }
}
