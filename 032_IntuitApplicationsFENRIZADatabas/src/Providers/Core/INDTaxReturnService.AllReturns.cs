/*
 * Builds the list of individual tax return DTOs for one module. A projection built from the
 * Generic field names loads the selected tax return columns while transaction data is optionally
 * fetched at the same time. Each returned row is then mapped in parallel into an INDTaxReturnDto
 * with its app data, taxpayer, spouse and their contacts. Transaction data is applied to each DTO
 * only after both loads have finished.
 */
using System;
using N = Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Enumz = Intuit.Applications.FENRIZA.DatabaseService.Enums;
using D = Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using DBEnums = Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Enums;
using log4net;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using System.Linq.Expressions;
using Intuit.Applications.FENRIZA.DatabaseService.Enums;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    public partial class INDTaxReturnService : TaxReturnService, IINDTaxReturnService
    {
        #region Private Methods
        private List<TaxReturnDto> GetAllTaxReturns(int moduleID, Dictionary<FieldType, List<string>> selectedFieldTypeDict, bool includeTransactionData)
        {
            List<dynamic> gridTaxReturnDtos = null;
            // An empty field selection returns an empty list, not null, without touching the
            // repository.
            if (selectedFieldTypeDict.Count == 0)
            {
                return new List<TaxReturnDto>();
            }
            // Parallel.Invoke blocks until both actions complete, so the rows and any transaction
            // data are ready before mapping starts.
            Parallel.Invoke(
                () =>
                {
                    // The dictionary must hold a FieldType.Generic entry when it is non-empty,
                    // because the indexer throws if the key is absent.
                    var selectExpression = Utilities.BuildSelector<D.TaxReturn, GridTaxReturnDto>(selectedFieldTypeDict[FieldType.Generic]);
                    gridTaxReturnDtos = _taxReturnRepository.GetAll<dynamic>(t => t.Where(w => w.ModuleID == moduleID).Select(selectExpression)).ToList();
                },
                () =>
                {
                    {
                        if (includeTransactionData)
                        {
                            GetTaxReturnTransactionData(moduleID, selectedFieldTypeDict);
                        }
                    }
                });

            if (gridTaxReturnDtos == null)
            {
                return null;
            }
            // Each parallel iteration writes only its own slot, so no locking is needed and the
            // output keeps the query's row order.
            var taxReturnDtos = new TaxReturnDto[gridTaxReturnDtos.Count];
            Parallel.For(0, gridTaxReturnDtos.Count, index =>
            {
                var gridTaxReturn = gridTaxReturnDtos[index];
                N.INDTaxReturnDto indTaxReturnDto = new N.INDTaxReturnDto();
                MapTaxReturnData(gridTaxReturn, indTaxReturnDto);
                MapINDTaxReturnData(gridTaxReturn.INDTaxReturn, indTaxReturnDto);
                indTaxReturnDto.AppExpData = MapAppExpData(gridTaxReturn.AppExpData);

                // Rows are dynamic, so every nested access is null-guarded, and a missing
                // INDTaxReturn or person reaches the mapper as null.
                indTaxReturnDto.TaxPayer = MapPersonData(gridTaxReturn.INDTaxReturn != null ? gridTaxReturn.INDTaxReturn.TaxPayer : null);

                // A contact is mapped only when the person itself mapped to a non-null DTO.
                if (indTaxReturnDto.TaxPayer != null)
                {
                    indTaxReturnDto.TaxPayer.Contact = MapContactData(gridTaxReturn.INDTaxReturn != null ? (gridTaxReturn.INDTaxReturn.TaxPayer != null ? gridTaxReturn.INDTaxReturn.TaxPayer.Contact : default(dynamic) ): default(dynamic));
                }

                indTaxReturnDto.Spouse = MapPersonData(gridTaxReturn.INDTaxReturn != null ? gridTaxReturn.INDTaxReturn.Spouse : null);

                if (indTaxReturnDto.Spouse != null)
                {
                    indTaxReturnDto.Spouse.Contact = MapContactData(gridTaxReturn.INDTaxReturn != null ? (gridTaxReturn.INDTaxReturn.Spouse != null ? gridTaxReturn.INDTaxReturn.Spouse.Contact : default(dynamic)) : default(dynamic));
                }

                taxReturnDtos[index] = indTaxReturnDto;

                // This runs after the DTO has been fully built and stored.
                if (includeTransactionData)
                {
                    MapTaxReturnTransactionData(indTaxReturnDto);
                }
            });
            return taxReturnDtos.ToList();
        }

        #endregion Private Methods
    }
}
