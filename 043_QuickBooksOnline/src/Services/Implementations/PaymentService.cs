/*
 * Lists payments page by page with an optional date range, and creates new payments after checking
 * their customer and linked invoices. Both methods go through services obtained from an
 * AuthService built in the constructor.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Intuit.Ipp.Data;
using Intuit.Ipp.QueryFilter;
using QuickBooksOnline.Services.Interfaces;

namespace QuickBooksOnline.Services.Implementations
{
    public class PaymentService : IPaymentService
    {
        private readonly Intuit.Ipp.DataService.DataService _dataService;
        private readonly QueryService<Payment> _paymentQueryService;
        private readonly IAuthService _authService;

        public PaymentService()
        {
            _authService = new AuthService();
            _paymentQueryService = _authService.GetQueryService<Payment>();
            _dataService = _authService.GetDataService();
        }

        public List<Payment> GetAllPayments(DateTime dateFrom, DateTime dateTo)
        {
            string dateRange = "";

            // The range is applied only when both dates are set; if either is DateTime.MinValue,
            // the query has no WHERE clause and returns every payment.
            if (dateFrom != DateTime.MinValue && dateTo != DateTime.MinValue)
            {
                dateRange = $"WHERE TxnDate >= '{dateFrom.ToString("yyyy-MM-dd")}' and TxnDate <= '{dateTo.ToString("yyyy-MM-dd")}'";
            }

            string query = $"SELECT * FROM Payment {dateRange}";

            var payments = new List<Payment>();
            int startPosition = 1;

            // Pages are read until one comes back empty, and startPosition moves on by the size of
            // each page. For example, pages of 100, 100 and 40 are requested at 1, 101 and 201,
            // and the empty read at 241 ends the loop.
            while (true)
            {
                var page = _paymentQueryService.ExecuteIdsQuery($"{query} STARTPOSITION {startPosition}").ToList();
                if (page.Count == 0)
                {
                    break;
                }

                payments.AddRange(page);
                startPosition += page.Count;
            }

            return payments;
        }

        public Payment Create(Payment payment)
        {
            ValidateTransaction(payment);

            return _dataService.Add(payment);
        }

        /// <summary>
        /// Clears Id and SyncToken so Add creates a new payment, then requires a customer
        /// reference.
        /// </summary>
        private static void ValidateTransaction(Payment transaction)
        {
            if (!string.IsNullOrEmpty(transaction.Id))
            {
                transaction.Id = null;
            }

            if (!string.IsNullOrEmpty(transaction.SyncToken))
            {
                transaction.SyncToken = null;
            }

            if (string.IsNullOrEmpty(transaction.CustomerRef.Value))
            {
                throw new Exception("The contact attached to this transaction is not synced with QuickBooks Online.");
            }

            // A null Line array counts as no lines; each linked transaction must carry a TxnId.
            foreach (var lineItem in transaction.Line ?? Enumerable.Empty<Line>())
            {
                foreach (var link in lineItem.LinkedTxn)
                {
                    if (string.IsNullOrEmpty(link.TxnId))
                    {
                        throw new Exception("The invoice attached to this transaction is not synced with QuickBooks Online.");
                    }
                }
            }
        }
    }
}
