/*
 * Loads one module's transaction rows, either for all tax returns or for a given list of tax
 * return IDs, and stores them in the class's instance fields grouped by tax return ID. Each field
 * type present in the selection dictionary is fetched by its own service call, and the five
 * fetches run concurrently through Parallel.Invoke. Each branch writes a different field, so the
 * branches share no state with one another. The fields are fully set once a method returns,
 * because Parallel.Invoke waits for every branch.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using AutoMapper;
using System.Transactions;

using IsolationLevel = System.Data.IsolationLevel;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;

using DSO = Intuit.Applications.FENRIZA.DatabaseService.Enums;
using System.Linq.Dynamic.Core;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
	public abstract partial class TaxReturnService: ITaxReturnService
	{
		#region Protected Methods

		/// <summary>
		/// Field types missing from selectedFieldTypeDict are skipped, and their dictionaries keep
		/// whatever they held before this call instead of being cleared. The list stored under each
		/// key is passed to the service as the field selection.
		/// </summary>
		protected void GetTaxReturnTransactionData(int moduleID, Dictionary<DSO.FieldType, List<string>> selectedFieldTypeDict)
		{
			// Parallel.Invoke blocks until all five branches finish. An exception in any branch
			// surfaces as an AggregateException once the other branches complete.
			Parallel.Invoke(() =>
			{
				if (selectedFieldTypeDict.ContainsKey(DSO.FieldType.TaxLaw))
				{
					var taxLawTransactions = _taxLawService.GetAllTaxLawTransactionsByModuleID(moduleID, selectedFieldTypeDict[DSO.FieldType.TaxLaw]);

					// GroupBy yields one group per distinct TaxReturnID, so ToDictionary cannot
					// hit a duplicate key. For example, rows for returns A, A, B become A with two
					// rows and B with one row.
					taxLawTransactionsDict = taxLawTransactions.GroupBy(t => t.TaxReturnID)
					   .ToDictionary(k => k.Key, v => v.ToList());
				}
			}, () =>
			{
				if (selectedFieldTypeDict.ContainsKey(DSO.FieldType.FormAppl))
				{
					var formApplTransactions = _formApplStatusService.GetAllFormApplTransactionsByModuleID(moduleID, selectedFieldTypeDict[DSO.FieldType.FormAppl]);

					formApplTransactionDict = formApplTransactions.GroupBy(t => t.TaxReturnID)
						.ToDictionary(k => k.Key, v => v.ToList());
				}
			}, () =>
			{
				if (selectedFieldTypeDict.ContainsKey(DSO.FieldType.TaxData))
				{
					var taxDataTransactions = _taxDataService.GetAllTaxDataTransactions(moduleID, selectedFieldTypeDict[DSO.FieldType.TaxData]);

					taxDataTransactionDict = taxDataTransactions.GroupBy(t => t.TaxReturnID)
													.ToDictionary(k => k.Key, v => v.ToList());
				}
			}, () =>
			{
				if (selectedFieldTypeDict.ContainsKey(DSO.FieldType.Status))
				{
					var statusTransactions = _statusService.GetAllStatusTransactionsByModuleID(moduleID, selectedFieldTypeDict[DSO.FieldType.Status]);

					statusTransactionDict = statusTransactions.GroupBy(t => t.TaxReturnID)
														.ToDictionary(k => k.Key, v => v.ToList());
				}
			}, () =>
			{
				if (selectedFieldTypeDict.ContainsKey(DSO.FieldType.ReturnStatus))
				{
					var returnStatusTransactions = _returnStatusTransactionService.GetAllReturnStatusTransactions(moduleID, selectedFieldTypeDict[DSO.FieldType.ReturnStatus]);

					returnStatusTransactionDict = returnStatusTransactions.GroupBy(t => t.TaxReturnID)
														.ToDictionary(k => k.Key, v => v.ToList());
				}
			});
		}

		/// <summary>
		/// Uses the same fan-out as GetTaxReturnTransactionData but limits each fetch to
		/// taxReturnIDs. Results go to the separate SelTRIDsWithSelFields fields, so calling this
		/// leaves the module-wide dictionaries untouched.
		/// </summary>
		protected void GetSelectedTaxReturnTransactionData(List<Guid> taxReturnIDs, int moduleID, Dictionary<DSO.FieldType, List<string>> selectedFieldTypeDict)
		{
			Parallel.Invoke(() =>
			{
				if (selectedFieldTypeDict.ContainsKey(DSO.FieldType.TaxLaw))
				{
					var taxLawTransactions = _taxLawService.GetSelectedTaxLawTransactionsByModuleID(taxReturnIDs, moduleID, selectedFieldTypeDict[DSO.FieldType.TaxLaw]);

					taxLawTransactionsSelTRIDsWithSelFieldsDict = taxLawTransactions.GroupBy(t => t.TaxReturnID)
					   .ToDictionary(k => k.Key, v => v.ToList());
				}
			}, () =>
			{
				if (selectedFieldTypeDict.ContainsKey(DSO.FieldType.FormAppl))
				{
					var formApplTransactions = _formApplStatusService.GetSelectedFormApplTransactionsByModuleID(taxReturnIDs, moduleID, selectedFieldTypeDict[DSO.FieldType.FormAppl]);

					formApplTransactionsSelTRIDsWithSelFieldsDict = formApplTransactions.GroupBy(t => t.TaxReturnID)
						.ToDictionary(k => k.Key, v => v.ToList());
				}
			}, () =>
			{
				if (selectedFieldTypeDict.ContainsKey(DSO.FieldType.TaxData))
				{
					var taxDataTransactions = _taxDataService.GetSelectedTaxDataTransactionsByModuleID(taxReturnIDs, moduleID, selectedFieldTypeDict[DSO.FieldType.TaxData]);

					taxDataTransactionsSelTRIDsWithSelFieldsDict = taxDataTransactions.GroupBy(t => t.TaxReturnID)
													.ToDictionary(k => k.Key, v => v.ToList());
				}
			}, () =>
			{
				if (selectedFieldTypeDict.ContainsKey(DSO.FieldType.Status))
				{
					var statusTransactions = _statusService.GetSelectedStatusTransactionsByModuleID(taxReturnIDs, moduleID, selectedFieldTypeDict[DSO.FieldType.Status]);

					statusTransactionsSelTRIDsWithSelFieldsDict = statusTransactions.GroupBy(t => t.TaxReturnID)
														.ToDictionary(k => k.Key, v => v.ToList());
				}
			}, () =>
			{
				if (selectedFieldTypeDict.ContainsKey(DSO.FieldType.ReturnStatus))
				{
					var returnStatusTransactions = _returnStatusTransactionService.GetSelectedReturnStatusTransactionsByModuleID(taxReturnIDs, moduleID, selectedFieldTypeDict[DSO.FieldType.ReturnStatus]);

					// A return ID with no matching rows gets no entry here, so lookups by ID must
					// allow for a missing key.
					returnStatusTransactionsSelTRIDsWithSelFieldsDict = returnStatusTransactions.GroupBy(t => t.TaxReturnID)
														.ToDictionary(k => k.Key, v => v.ToList());
				}
			});
		}

		#endregion
	}
}
