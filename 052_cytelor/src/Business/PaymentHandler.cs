/*
 * Moves payments between the local database and the portal. Create and Update first make sure the
 * payment's invoice exists on the portal, uploading it if needed and saving its new PortalID, and
 * then send the payment against that invoice id. GetAllNewPayments pulls every portal payment and
 * drops those already known locally, either as a payment application's PortalID or inside a
 * payment's comma-separated PortalLinkIDs. Delete logs HTTP failures instead of throwing them.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using cytelor.Http;
using PortalService.ServiceModel;
using cytelor.ObjectMapping;
using NodaTime;
using cytelor.Data;
using PortalService.ServiceModel.Interfaces;
using System.Net;
using LinqLayer;
using Common.Logging;
namespace cytelor.Business
{
    /// <summary>
    /// The mapping service fills this from PaymentResponse in GetAllNewPayments.
    /// </summary>
    public class PaymentObject
    {
        public int Id { get; set; }
        public int InvoiceId { get; set; }
        public int UserId { get; set; }
        public decimal Amount { get; set; }
        public string Source { get; set; }
        public string Info { get; set; }
        public Instant CreatedAt { get; set; }
        public List<PaymentInvoiceResponse> Applications { get; set; }
    }

    public class PaymentHandler : IPaymentHandler
    {
        private readonly IHttpClient http;
        private readonly IMappingService mapper;
        private readonly IContactHandler contactHandler;
        private readonly IInvoiceHandler invoiceHandler;
        private readonly IDbContext db;
        private readonly IDbService dbs;
        private readonly ILog logger;

        public PaymentHandler(IHttpClient http, IMappingService mapper, IContactHandler contactHandler, IInvoiceHandler invoiceHandler, IDbContext db, IDbService dbs, ILoggerFactoryAdapter loggerFactory)
        {
            this.http = http;
            this.mapper = mapper;
            this.contactHandler = contactHandler;
            this.invoiceHandler = invoiceHandler;
            this.db = db;
            this.dbs = dbs;
            logger = loggerFactory.GetLogger( GetType() );
        }

        /// <summary>
        /// The initializer runs CheckForInvoice before GetOrAdd and before the POST, so the invoice
        /// may be uploaded even if the payment POST later fails. InvoicePDFStream is only invoked
        /// when an upload happens; a null factory uploads without a PDF.
        /// </summary>
        public int Create(IPaymentInvoice payment, int contactID, string paymentInfo, string paymentSource, Func<IInvoice, Func<Stream>> InvoicePDFStream)
        {
            var result = http.Post( new CreatePaymentRequest
            {
                amount = payment.PIAmount,
                info = paymentInfo,
                invoice_id = CheckForInvoice( payment.PIInvoiceID, InvoicePDFStream ),
                source = paymentSource,
                user_id = contactHandler.GetOrAdd( contactID ).Id
            } );
            // As with invoice uploads, the notification is queued on an unawaited task, so the
            // portal id is returned whether or not queuing succeeds.
            Task.Factory.StartNew(() => EmailHandler.AddToEmailQueue(db.GetEmailData(contactID, "contact_id", TemplateTypes.OnlinePaymentNotifier, new TemplateData {
                { "payment_portal_ids", result.id },
                { "payment_ids", payment.PIPaymentID },
            })));

            return result.id;
        }

        /// <summary>
        /// Patches the portal payment by payment.PortalID. Because it also runs CheckForInvoice, it
        /// can upload or re-upload the invoice as a side effect.
        /// </summary>
        public void Update(IPaymentInvoice payment, int contactID, string paymentInfo, string paymentSource, Func<IInvoice, Func<Stream>> InvoicePDFStream)
        {
            var result = http.Patch( new UpdatePaymentRequest
            {
                id = payment.PortalID,
                amount = payment.PIAmount,
                info = paymentInfo,
                invoice_id = CheckForInvoice( payment.PIInvoiceID, InvoicePDFStream ),
                source = paymentSource,
                user_id = contactHandler.GetOrAdd( contactID ).Id
            } );
        }

        /// <summary>
        /// Results are ordered newest first by CreatedAt, and both filters keep that order.
        /// Example: the portal has payments 7, 6 and 5; a payment application holds PortalID 6; a
        /// payment's PortalLinkIDs is "7". The result is then only payment 5.
        /// </summary>
        public List<PaymentObject> GetAllNewPayments()
        {
            //return all new portal payments
            var portalPayments = http.Get( new GetPaymentsRequest(), new ODataQuery<PaymentResponse>() ).Select( x => mapper.Map<PaymentObject>( x ) ).OrderByDescending( x => x.CreatedAt ).ToList();

            //remove invalid ones
            //find all existing payment applications that already have portalIDs
            var otPaymentApplicationPortalIDs = dbs.List<int>( "PaymentInvoice.PortalID", "tblPaymentInvoice as PaymentInvoice inner join tblPayment as Payment on PaymentInvoice.fldPIPaymentID = Payment.fldPaymentID", "ISNULL(PaymentInvoice.fldDebitMemoID, 0) = 0 And ISNULL(PaymentInvoice.fldPICreditMemoID, 0) = 0");

            //find all existing linked payments as well
            var portalLinkIDs = dbs.List<string>( "PortalLinkIDs", "tblPayment", "ISNULL(PortalLinkIDs, '') <> ''" );
            // A value like "12,15" yields 12 and 15. Any piece that is not an integer, such as the
            // empty piece in "12,", makes int.Parse throw, and the whole call fails.
            var otLinkedIDs = portalLinkIDs.SelectMany( x => x.Split( ',' ) ).Select( x => int.Parse( x ) ).ToArray(); //should be a list of stringified ints

            //remove from list any that already have a portal ID or been linked....
            portalPayments =  portalPayments.Where( portalPayment => !otPaymentApplicationPortalIDs.Any( otPortalID => otPortalID == portalPayment.Id ) ).ToList();
            portalPayments = portalPayments.Where( portalPayment => !otLinkedIDs.Any( otLinkID => otLinkID == portalPayment.Id ) ).ToList();

            return portalPayments;
        }

        /// <summary>
        /// This filters the already-reduced list, so a requested id is left out if it is linked
        /// locally or no longer on the portal.
        /// </summary>
        public List<PaymentObject> GetNewPortalPaymentsWithIDs(List<int> portal_ids)
        {
            return GetAllNewPayments().Where(x => portal_ids.Contains(x.Id)).ToList();
        }

        /// <summary>
        /// Returns the portal id to put on a payment. A PortalID of 0 means the invoice was never
        /// uploaded. After an upload, the new id is written to the invoice and saved.
        /// </summary>
        private int CheckForInvoice(int invoiceid, Func< IInvoice, Func<Stream>> InvoicePDFStream)
        {
            var invoice = db.GetInvoice(invoiceid);
            if(invoice.PortalID == 0)
            {
                invoice.PortalID = invoiceHandler.Upload(invoice, InvoicePDFStream == null ? null : InvoicePDFStream.Invoke(invoice));
                db.SaveChanges();
            }
            else
            {
                try
                {
                    // An existing portal invoice is refreshed without its PDF; the PDF factory is
                    // only used on upload.
                    invoiceHandler.Update(invoice, null);
                }
                catch(HttpException httpex)
                {
                    // A 404 means the stored portal invoice no longer exists. It is uploaded again
                    // and the old PortalID is replaced with the new one.
                    if(httpex.StatusCode == HttpStatusCode.NotFound)
                    {
                        invoice.PortalID = invoiceHandler.Upload(invoice, InvoicePDFStream == null ? null : InvoicePDFStream.Invoke(invoice));
                        db.SaveChanges();
                    }
                    else
                    {
                        // Any other failure is written to the console and swallowed. The method
                        // then returns the old PortalID, and the payment is still sent against it.
                        Console.WriteLine("Could not upload invoice# " + invoiceid + " Reason: " + httpex.StatusCode);
                    }
                }
                catch(Exception ex)
                {
                    Console.WriteLine("Could not upload invoice# " + invoiceid + " Reason: " + ex.ToString());
                }
            }
            return invoice.PortalID;
        }

        public void Delete(int PaymentPortalID)
        {
            try
            {
                http.Delete(new PortalService.ServiceModel.DeletePaymentRequest()
                {
                    id = PaymentPortalID
                });
            }
            catch(HttpException ex)
            {
                // Only HttpException is logged and swallowed; any other exception reaches the
                // caller.
                logger.Error(string.Format("Could not delete payment from the portal with ID: {0} Error: {1}", PaymentPortalID, ex.ToString()), ex);
            }
        }
    }
}
