/*
 * Sends local invoices to the portal and keeps them in step there. Upload creates the portal
 * invoice, optionally sends its PDF, and queues an invoice-upload email. Update patches the portal
 * invoice whose id is stored in the invoice's PortalID. Delete and Download act directly on a
 * portal invoice id. Before building a create or update request, each of them resolves the
 * invoice's contact to a portal user through the contact handler, and converts the invoice date to
 * an instant and then to the request's timestamp.
 */
using LinqLayer;
using NodaTime;
using cytelor.Data;
using cytelor.Http;
using cytelor.ObjectMapping;
using PortalService.ServiceModel;
using PortalService.ServiceModel.Interfaces;
using System;
using System.IO;
using System.Threading.Tasks;

namespace cytelor.Business
{
    public class InvoiceHandler : IInvoiceHandler
    {
        private readonly IHttpClient http;
        private readonly IContactHandler contactHandler;
        private readonly IDbContext db;

        public InvoiceHandler(IHttpClient http, IContactHandler contactHandler, IDbContext db)
        {
            this.http = http;
            this.contactHandler = contactHandler;
            this.db = db;
        }

        /// <summary>
        /// Returns the new portal invoice id. PaymentHandler stores this id as the invoice's
        /// PortalID and saves it.
        /// </summary>
        public int Upload(IInvoice invoice, Func<Stream> pdf)
        {
            var result = http.Post( new CreateInvoiceRequest
            {
                balance = invoice.Balance,
                date = invoice.InvoiceDate.ToInstant().ToUnixTimestamp(),
                number = invoice.InvoiceNumber,
                total = invoice.Invoice_Total,
                user_id = contactHandler.GetOrAdd( invoice.ContactID ).Id
            });

            // The PDF is sent as a separate PUT against the new id; if it throws, the portal
            // invoice already exists and no email is queued. A null pdf sends no PDF.
            if (pdf != null)
                http.Put( new UpdateInvoiceObjectRequest { id = result.id }, new StreamContent( pdf ) );
            
            // The email is queued on a task that nobody waits for, so Upload returns the id before
            // the email data is even read. An exception inside that task does not reach the
            // caller.
            Task.Factory.StartNew(() => EmailHandler.AddToEmailQueue(db.GetEmailData(invoice.ContactID, "contact_id", TemplateTypes.InvoiceUpload, new TemplateData {
                { "invoice_portal_ids", result.id },
                { "invoice_ids", invoice.InvoiceID },
                { "invoice_number", invoice.InvoiceNumber }
            })));

            return result.id;
        }

        public void Update(IInvoice invoice, Func<Stream> pdf)
        {
            var update_invoice = new UpdateInvoiceRequest
            {
                id = invoice.PortalID,
                balance = invoice.Balance,
                date = invoice.InvoiceDate.ToInstant().ToUnixTimestamp(),
                number = invoice.InvoiceNumber,
                total = invoice.Invoice_Total,
                user_id = contactHandler.GetOrAdd( invoice.ContactID ).Id
            };
            var result = http.Patch(update_invoice);

            // Uses the stored PortalID rather than a returned id. A null pdf sends no PUT at all,
            // which is how PaymentHandler updates an invoice without resending its PDF.
            if (pdf != null)
                http.Put(new UpdateInvoiceObjectRequest { id = invoice.PortalID }, new StreamContent( pdf ));
        }

        public void Delete( int portalInvoiceID )
        {
            http.Delete( new DeleteInvoiceRequest { id = portalInvoiceID } );
        }

        public Stream Download( int portalInvoiceID )
        {
            // Download hands back the body of this GET for the invoice's stored object as is.
            var result = http.Get( new GetInvoiceObjectRequest { id = portalInvoiceID } );
            return result.Body;
        }
    }
}
