/*
 * Creates QuickBooks Online credit memos after checking them locally and looking for duplicates.
 * CreateCreditMemo first runs ValidateTransaction, which clears Id and SyncToken and throws on any
 * missing reference. It then asks GetCreditMemo for an existing memo with the same DocNumber and
 * customer, and calls Add only if none is found. Both the data and query services come from an
 * AuthService built when the service is constructed.
 */
using Intuit.Ipp.Data;
using Intuit.Ipp.DataService;
using Intuit.Ipp.QueryFilter;
using QuickBooksOnline.Services.Interfaces;
using System;
using System.Linq;

namespace QuickBooksOnline.Services.Implementations
{
    public class CreditMemoService : ICreditMemoService
    {
        private readonly DataService _dataService;
        private readonly QueryService<CreditMemo> _creditMemoQueryService;
        private readonly IAuthService _authService;

        public CreditMemoService()
        {
            _authService = new AuthService();
            _creditMemoQueryService = _authService.GetQueryService<CreditMemo>();
            _dataService = _authService.GetDataService();
        }

        public CreditMemo CreateCreditMemo(CreditMemo creditMemo)
        {
            ValidateTransaction(creditMemo);

            // Runs after validation, so CustomerRef.Value is known to be non-empty for the query.
            if (GetCreditMemo(creditMemo) != null)
            {
                throw new Exception("This credit memo already exists in QuickBooks Online");
            }

            return _dataService.Add(creditMemo);
        }

        private static void ValidateTransaction(CreditMemo transaction)
        {
            // Clearing Id and SyncToken makes Add treat the memo as a new record even if it came
            // from an earlier sync.
            if (!string.IsNullOrEmpty(transaction.Id))
            {
                transaction.Id = null;
            }

            if (!string.IsNullOrEmpty(transaction.SyncToken))
            {
                transaction.SyncToken = null;
            }

            // CustomerRef must be non-null; only its Value is tested.
            if (string.IsNullOrEmpty(transaction.CustomerRef.Value))
            {
                throw new Exception("The contact attached to this transaction is not synced with QuickBooks Online.");
            }

            // Line must be non-null; an empty array is rejected.
            if (transaction.Line.Length == 0)
            {
                throw new Exception("A minimum of 1 line item is required to sync a transaction to QuickBooks Online");
            }

            // Only SalesItemLineDetail lines are checked; other detail types pass. The first line
            // without an item id throws, naming the item by ItemRef.name.
            transaction.Line.ToList().ForEach(lineItem =>
            {
                if (lineItem.AnyIntuitObject != null)
                {
                    if (lineItem.AnyIntuitObject is SalesItemLineDetail)
                    {
                        var itemLineDetail = (SalesItemLineDetail)lineItem.AnyIntuitObject;
                        if (string.IsNullOrEmpty(itemLineDetail.ItemRef.Value))
                        {
                            throw new Exception("The work code - " + itemLineDetail.ItemRef.name + " is not syncd to QuickBooks Online");
                        }
                    }
                }
            });

            // Every linked transaction on every line must carry a TxnId.
            foreach (Line line in transaction.Line)
            {
                if (line.LinkedTxn != null)
                {
                    foreach (LinkedTxn lnktxn in line.LinkedTxn)
                    {
                        if (String.IsNullOrEmpty(lnktxn.TxnId))
                        {
                            throw new Exception("The invoice attached to this transaction is not synced with QuickBooks Online.");
                        }
                    }
                }//end of linked txn null check
            }
        }

        public CreditMemo GetCreditMemo(CreditMemo creditMemo)
        {
            // Matches on both DocNumber and customer id, with single quotes backslash-escaped.
            var result = _creditMemoQueryService
                .ExecuteIdsQuery("SELECT * FROM CreditMemo WHERE DocNumber='" + creditMemo.DocNumber?.Replace("'", "\\'") + "' AND CustomerRef='" + creditMemo.CustomerRef.Value?.Replace("'", "\\'") + "'")
                .FirstOrDefault();

            if (result != null)
            {
                // Keeps only lines that have an Id. For example, three lines with ids plus one
                // without leave three.
                result.Line = result.Line.Where(x => x.Id != null).ToArray();
            }

            return result;
        }
    }
}
