/*
 * Reads payments from QuickBooks Online for a date range and creates payments applied to invoices.
 * CreatePayment maps the payment and adds one line per paid invoice, each linked to that invoice's
 * QuickBooks id. It sends the payment through the payment service and returns the outcome or the
 * failure as a QBSyncResult. GetAllPaymentsAsync rethrows SDK errors as plain exceptions with a
 * prefixed message.
 */
using AutoMapper;
using Intuit.Ipp.Data;
using Intuit.Ipp.Exception;
using Intuit.Ipp.QueryFilter;
using LinqLayer;
using QuickBooksOnline.DTO;
using QuickBooksOnline.Helpers;
using Utility = QuickBooksOnline.Helpers.Utility;
using QuickBooksOnline.Services.Implementations;
using QuickBooksOnline.Services.Interfaces;
using System;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace QuickBooksOnline.Controllers
{
    public class PaymentController
    {
        private readonly IPaymentService _paymentService;

        public PaymentController()
        {
            _paymentService = new PaymentService();
        }

        public async Task<List<PaymentDTO>> GetAllPaymentsAsync(DateTime dateFrom, DateTime dateTo)
        {
            try
            {
                // The synchronous service call runs in a thread-pool task. An IdsException from it
                // resurfaces at the await, so the catch below still handles it.
                return await Task.Run(() =>
                {
                    return Mapper.Map<List<PaymentDTO>>(_paymentService.GetAllPayments(dateFrom, dateTo));
                });
            }
            catch (IdsException ie)
            {
                throw new Exception(Utility.PrepareExceptions("Exception when getting all payments : ", ie));
            }
        }

        public QBSyncResult CreatePayment(LinqLayer.Payment payment, List<PaymentInvoice> paymentInvoiceList)
        {
            try
            {
                Intuit.Ipp.Data.Payment QBOpayment = Mapper.Map<Intuit.Ipp.Data.Payment>(payment);
                List<Line> lines = new List<Intuit.Ipp.Data.Line>();

                // Each entry yields one line whose amount is its PIAmount, so paying invoices of
                // 50 and 75 gives two lines. An empty list gives a payment with no lines.
                foreach (var paymentInvoice in paymentInvoiceList)
                {
                    // The link uses the invoice's QBOId, so the invoice must already carry that id
                    // from an earlier sync.
                    LinkedTxn ltxn = new LinkedTxn()
                    {
                        TxnId = paymentInvoice.PaymentInvoiceTable.tblInvoice.QBOId,
                        TxnType = "Invoice"
                    };

                    Line line = new Line()
                    {
                        Amount = Convert.ToDecimal(paymentInvoice.PIAmount),
                        AmountSpecified = true,
                        LinkedTxn = new List<LinkedTxn>() { ltxn }.ToArray()
                    };
                    lines.Add(line);
                }

                QBOpayment.Line = lines.ToArray();

                Intuit.Ipp.Data.Payment result = _paymentService.Create(QBOpayment);
                return new QBSyncResult(result.Id, result.SyncToken);
            }
            catch (IdsException ie)
            {
                return new QBSyncResult(new Exception(Utility.PrepareExceptions("Exception when creating an payment : ", ie)));
            }
            catch (Exception e)
            {
                return new QBSyncResult(e);
            }
        }
    }
}
