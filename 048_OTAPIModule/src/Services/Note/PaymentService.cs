/*
 * Records a Pay Now payment for an invoice once the external Pay Now service reports its token
 * paid. Each call opens its own repository from the factory, lends it to the invoice service for
 * the lookup, and disposes it on exit.
 */
using System;
using System.Linq;
using LinqLayer;
using OTAPI.Module.Services.Invoice;
using AlneBex.DAL;
using AlneBex.DAL.Repositories;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Payment;

namespace OTAPI.Module.Services.Note
{
    public class PaymentService : Payment.IPaymentService
    {
        private readonly Func<IInvoiceRepository> _invoiceRepositoryFactory;
        private readonly IInvoiceService _invoiceService;

        public PaymentService(Func<IInvoiceRepository> invoiceRepositoryFactory, IInvoiceService invoiceService)
        {
            _invoiceRepositoryFactory = invoiceRepositoryFactory;
            _invoiceService = invoiceService;
        }

        public void CreatePayNowPayment(PaymentPayNowModel paymentPayNow)
        {
            using (var invoiceRepository = _invoiceRepositoryFactory())
            {
                var invoice = _invoiceService.GetInvoiceFromRepository(invoiceRepository, paymentPayNow.InvoiceId);

                // Both checks throw before the external service is contacted.
                if (string.IsNullOrEmpty(invoice.PayNowToken))
                {
                    throw new Exception("Invoice does not have a Pay Now token");
                }

                if (invoice.PayNowIsPaid)
                {
                    throw new Exception("Pay Now token already marked as paid");
                }

                var payNow = new APXPayNow();

                // If the token is not yet paid, nothing is written and the method returns
                // silently.
                if (payNow.IsPaid(invoice.PayNowToken))
                {
                    var request = payNow.GetPaymentStatus(invoice.PayNowToken);
                    var history = payNow.GetPaymentHistory(invoice.PayNowToken);

                    // Passes only the first status item, which is the default if the list is
                    // empty.
                    invoiceRepository.PayNowCreatePayment(invoice, request.Item.FirstOrDefault(), history);
                }
            }
        }
    }
}
