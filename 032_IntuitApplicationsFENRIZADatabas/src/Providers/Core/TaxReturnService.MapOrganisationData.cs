/*
 * Turns a dynamic organisation record into an OrganisationDto and attaches transaction collections
 * to a TaxReturnDto. The transaction collections are looked up by TaxReturnID in dictionaries held
 * as fields of the class. One mapper reads the full-set dictionaries and the other reads the
 * dictionaries for selected IDs with selected fields. Both read shared state, so those fields must
 * be filled first for the lookups to match the current data.
 */
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs;

#pragma warning disable 1591


namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    public abstract partial class TaxReturnService : ITaxReturnService
    {
        protected OrganisationDto MapOrganisationData(dynamic srcOrganisationData)
        {
            // A null source yields null rather than an empty DTO, so callers must check the result
            // before using it.
            if (srcOrganisationData == null) { return null; }
            OrganisationDto organisationDto = new OrganisationDto();

            // Only OrganisationID gets a fallback: a null ID becomes 0. Every other property is
            // copied as is through dynamic binding, so nulls pass straight through.
            organisationDto.OrganisationID = srcOrganisationData.OrganisationID ?? 0;
            organisationDto.OrganisationName = srcOrganisationData.OrganisationName;
            organisationDto.OrganisationName2 = srcOrganisationData.OrganisationName2;
            organisationDto.OrganisationDBA = srcOrganisationData.OrganisationDBA;

            organisationDto.ContactID = srcOrganisationData.ContactID;
            organisationDto.TypeofEntity = srcOrganisationData.TypeofEntity;
            organisationDto.FederalID = srcOrganisationData.FederalID;

            organisationDto.FiscalYearEnd = srcOrganisationData.FiscalYearEnd;

            organisationDto.BusinessBeginDate = srcOrganisationData.BusinessBeginDate;

            organisationDto.CustomFilter = srcOrganisationData.CustomFilter;
            organisationDto.PrincipalActivity = srcOrganisationData.PrincipalActivity;
            organisationDto.BusinessCodeNumber = srcOrganisationData.BusinessCodeNumber;

            organisationDto.AccountingMethod = srcOrganisationData.AccountingMethod;
            organisationDto.OtherAccountingMethod = srcOrganisationData.OtherAccountingMethod;

            return organisationDto;
        }

        protected TaxReturnDto MapTaxReturnTransactionData(TaxReturnDto taxReturnDto)
        {
            // Each collection is fetched by this return's TaxReturnID from its own dictionary
            // field. The passed DTO is changed in place, and the same instance is returned.
            taxReturnDto.TaxLawTransactions = GetTaxLawTransactionsDto(taxReturnDto.TaxReturnID, taxLawTransactionsDict);
            taxReturnDto.FormApplTransactions = GetFormApplTransactionDto(taxReturnDto.TaxReturnID, formApplTransactionDict);
            taxReturnDto.TaxDataTransactions = GetTaxDataTransactionsDto(taxReturnDto.TaxReturnID, taxDataTransactionDict);
            taxReturnDto.StatusTransactions = GetStatusTransactionsDto(taxReturnDto.TaxReturnID, statusTransactionDict);
            taxReturnDto.ReturnStatusTransactions = GetReturnStatusTransactionsDto(taxReturnDto.TaxReturnID, returnStatusTransactionDict);

            return taxReturnDto;
        }

        protected TaxReturnDto MapSelectedTaxReturnTransactionData(TaxReturnDto taxReturnDto)
        {
            // These calls mirror the full mapping but read the dictionaries for selected IDs with
            // selected fields. The resulting collections may therefore hold only the chosen
            // fields.
            taxReturnDto.TaxLawTransactions = GetTaxLawTransactionsDto(taxReturnDto.TaxReturnID, taxLawTransactionsSelTRIDsWithSelFieldsDict);
            taxReturnDto.FormApplTransactions = GetFormApplTransactionDto(taxReturnDto.TaxReturnID, formApplTransactionsSelTRIDsWithSelFieldsDict);
            taxReturnDto.TaxDataTransactions = GetTaxDataTransactionsDto(taxReturnDto.TaxReturnID, taxDataTransactionsSelTRIDsWithSelFieldsDict);
            taxReturnDto.StatusTransactions = GetStatusTransactionsDto(taxReturnDto.TaxReturnID, statusTransactionsSelTRIDsWithSelFieldsDict);
            taxReturnDto.ReturnStatusTransactions = GetReturnStatusTransactionsDto(taxReturnDto.TaxReturnID, returnStatusTransactionsSelTRIDsWithSelFieldsDict);

            return taxReturnDto;
        }
    }
}
