/*
 * Pushes local billing records to the remote billing API under /billing: invoices with their PDFs,
 * and the payment applications that link payments to invoices. It also pulls back payment
 * applications not yet known locally. Every remote call goes through the rest client service with
 * API authorization, and a bad status becomes an exception that is logged at debug level and
 * reported as false or an empty list, never rethrown. Remote IDs returned on creation are written
 * back to local records as Portal2ID, so later calls update instead of create, and an update
 * answered with 404 falls back to creating. UploadPayment drives the chain for one payment in a
 * fixed order (tax entity, invoice, payment application), because each step needs the remote ID
 * the previous one produced.
 */
using AutoMapper;
using Common.Logging;
using LinqLayer;
using static LinqLayer.PortalPaymentUtility;
using Newtonsoft.Json;
using PortalServiceModel.ViewModels;
using RestSharp;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;

namespace Portal2.Services
{
    public class BillingService : IBillingService
    {
        private readonly ILog logger;
        private readonly IMappingEngine mapper;
        private readonly IRestClientService restClientService;
        /// <summary>
        /// Used only by CheckContact, to create or update the remote tax entity for a contact.
        /// </summary>
        private readonly ITaxEntityService taxEntityService;

        public BillingService(ILoggerFactoryAdapter loggerFactory, IMappingEngine mapper, IRestClientService restClientService, ITaxEntityService taxEntityService)
        {
            this.logger = loggerFactory.GetLogger(GetType().Name);
            this.mapper = mapper;
            this.restClientService = restClientService;
            this.taxEntityService = taxEntityService;
        }

        const string billingURLPrefix = "/billing";

        // BILLING
        public bool CreateInvoice(Invoice invoice, Stream pdfStream) {
            try
            {
                CreateInvoiceDTO invoiceFile = mapper.Map<CreateInvoiceDTO>(invoice);
                // The stream must be a FileStream, because its Name is sent as the upload file
                // name; any other stream type makes the cast throw, which ends in the catch and a
                // false result.
                IRestResponse response = restClientService.SendRequestWithFileStreamAndAPIAuthorization($"{billingURLPrefix}/createinvoice", Method.POST, invoiceFile, pdfStream, ((FileStream)pdfStream).Name);

                if (response.StatusCode != HttpStatusCode.OK)
                {
                    throw new Exception($"CreateInvoice request failed with status {response.StatusCode}: {response.StatusDescription}");
                }

                InvoiceDTO remoteInvoice = JsonConvert.DeserializeObject<InvoiceDTO>(response.Content);
                // The remote ID is stored on the invoice and saved locally, so the next sync sees
                // a nonzero Portal2ID in CheckInvoice and updates rather than creating a second
                // remote invoice.
                invoice.Portal2ID = remoteInvoice.ID;
                invoice.Save();

                return true;
            }
            catch (Exception ex)
            {
                logger.Debug($"Failed to create invoice with ID = {invoice.InvoiceID} and for tax entity ID = {invoice.ContactObject.TaxEntityID}.", ex);
                return false;
            }
        }

        public bool UpdateInvoiceAndPDF(Invoice invoice, Stream pdfStream) {
            try
            {
                UpdateInvoiceDTO invoiceFile = mapper.Map<UpdateInvoiceDTO>(invoice);

                // The same FileStream requirement as in CreateInvoice applies; the invoice fields
                // and the whole PDF are sent together.
                IRestResponse response = restClientService.SendRequestWithFileStreamAndAPIAuthorization($"{billingURLPrefix}/updateinvoiceandpdf", Method.PUT, invoiceFile, pdfStream, ((FileStream)pdfStream).Name);

                // A 404 means the remote side has no such invoice, so it is created instead.
                if (response.StatusCode == HttpStatusCode.NotFound)
                {
                    // The first request may have read the stream to its end, and rewinding lets
                    // CreateInvoice upload the full PDF again; this needs a seekable stream.
                    pdfStream.Seek(0, SeekOrigin.Begin);

                    return CreateInvoice(invoice, pdfStream);
                }
                else if (response.StatusCode == HttpStatusCode.OK || response.StatusCode == HttpStatusCode.NoContent)
                {
                    return true;
                }
                else
                {
                    throw new Exception($"UpdateInvoiceAndPDF request failed with status {response.StatusCode}: {response.StatusDescription}");
                }
            }
            catch (Exception ex)
            {
                logger.Debug($"Failed to update invoice and PDF for invoice with ID = {invoice.InvoiceID} and for tax entity ID = {invoice.ContactObject.TaxEntityID}.", ex);
                return false;
            }
        }

        public bool UpdateInvoice(Invoice invoice, Func<Stream> funcInvoicePDFStream)
        {
            try
            {
                UpdateInvoiceDTO invoiceFile = mapper.Map<UpdateInvoiceDTO>(invoice);
                // Only the invoice fields are sent, without a PDF.
                IRestResponse response = restClientService.SendRequestWithAPIAuthorization($"{billingURLPrefix}/updateinvoice", Method.PUT, invoiceFile);

                if (response.StatusCode == HttpStatusCode.NotFound)
                {
                    // The PDF stream is produced only here, when the invoice must be created, so a
                    // plain update never builds the PDF.
                    return CreateInvoice(invoice, funcInvoicePDFStream());
                }
                else if (response.StatusCode == HttpStatusCode.OK || response.StatusCode == HttpStatusCode.NoContent)
                {
                    return true;
                }
                else
                {
                    throw new Exception($"UpdateInvoice request failed with status {response.StatusCode}: {response.StatusDescription}");
                }
            }
            catch (Exception ex)
            {
                logger.Debug($"Failed to update invoice with ID = {invoice.InvoiceID} and for tax entity ID = {invoice.ContactObject.TaxEntityID}.", ex);
                return false;
            }
        }

        public bool DeleteInvoice(int taxEntityID, int invoicePortalID)
        {
            try
            {
                DeleteInvoiceDTO deleteInvoice = new DeleteInvoiceDTO { TaxEntity_ID = taxEntityID, InvoiceID = invoicePortalID };
                IRestResponse response = restClientService.SendRequestWithAPIAuthorization($"{billingURLPrefix}/deleteinvoice", Method.DELETE, deleteInvoice);

                // A 404 counts as success, because an invoice already missing remotely is the
                // state a delete aims for; repeating a delete therefore does not fail.
                if (
                    response.StatusCode == HttpStatusCode.OK || 
                    response.StatusCode == HttpStatusCode.NoContent || 
                    response.StatusCode == HttpStatusCode.NotFound
                )
                {
                    return true;
                }
                else
                {
                    throw new Exception($"DeleteInvoice request failed with status {response.StatusCode}: {response.StatusDescription}");
                }
            }
            catch (Exception ex)
            {
                logger.Debug($"Failed to delete invoice with ID = {invoicePortalID} and for tax entity ID = {taxEntityID}.", ex);
                return false;
            }
        }

        public List<PortalPayment> GetNewPaymentApplications()
        {
            try
            {
                IRestResponse response = restClientService.SendRequestWithAPIAuthorization($"{billingURLPrefix}/getallpaymentapplications", Method.GET);

                if (response.StatusCode != HttpStatusCode.OK)
                {
                    throw new Exception($"GetAllPaymentApplications request failed with status {response.StatusCode}: {response.StatusDescription}");
                }

                // Content that does not parse as a list throws here and ends in the outer catch.
                List<PaymentApplicationDTO> paymentApplications = JsonConvert.DeserializeObject<IEnumerable<PaymentApplicationDTO>>(response.Content).ToList();

                using (PaymentInvoiceManager manager = new PaymentInvoiceManager(true))
                {
                    using (PaymentManager pmanager = new PaymentManager(true))
                    {
                        // These are the IDs already known locally: Portal2IDs stored on
                        // payment-invoice rows and the portal link IDs held on payments. A remote
                        // application that matches either set has been synced before.
                        List<int> syncedOTPaymentApplicationIDs = manager.Select(x => x.Portal2ID).ToList();
                        int[] otPortal2LinkIDs = pmanager.SelectMany(x => x.Portal2LinkIDs).ToArray();

                        // For example, remote IDs 5, 6 and 7 with local Portal2IDs {5} and link
                        // IDs {7} leave only 6. Each test scans a whole local list, so the cost
                        // grows with the remote count times the local count.
                        List<PaymentApplicationDTO> newPaymentApplications = paymentApplications
                            .Where(x => !syncedOTPaymentApplicationIDs.Any(y => y == x.ID))
                            .ToList()
                            .Where(x => !otPortal2LinkIDs.Any(y => y == x.ID))
                            .ToList();

                        List<PortalPayment> paymentApplicationToSync = new List<PortalPayment>();

                        foreach (PaymentApplicationDTO paymentAppDTO in newPaymentApplications)
                        {
                            // A mapping failure skips only that one application, which is logged
                            // and left out of the result, so one bad record does not hold back the
                            // others.
                            try
                            {
                                paymentApplicationToSync.Add(mapper.Map<PortalPayment>(paymentAppDTO));
                            }
                            catch (Exception ex)
                            {
                                logger.Debug($"Failed to map payment with portal 2 ID = {paymentAppDTO.ID} and with invoice portal 2 ID = {paymentAppDTO.InvoiceID}", ex);
                            }
                        }

                        return paymentApplicationToSync;
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Debug("Failed to get all payment applications.", ex);
                // An empty list, not null, so callers can iterate without a null check; a failed
                // call looks the same as having nothing new.
                return new List<PortalPayment>();
            }
        }

        /// <summary>
        /// This uses the same filtering and mapping as GetNewPaymentApplications, but the remote
        /// side is asked only for applications on the given portal invoice IDs, which are sent as
        /// the POST body.
        /// </summary>
        public List<PortalPayment> GetNewPaymentApplicationsByInvoice(List<int> invoicePortalIDs)
        {
            try
            {
                IRestResponse response = restClientService.SendRequestWithAPIAuthorization($"{billingURLPrefix}/getpaymentapplicationsbyinvoice", Method.POST, invoicePortalIDs);

                if (response.StatusCode != HttpStatusCode.OK)
                {
                    throw new Exception($"GetPaymentApplicationsByInvoice request failed with status {response.StatusCode}: {response.StatusDescription}");
                }

                List<PaymentApplicationDTO> paymentApplications = JsonConvert.DeserializeObject<IEnumerable<PaymentApplicationDTO>>(response.Content).ToList();

                using (PaymentInvoiceManager manager = new PaymentInvoiceManager(true))
                {
                    using (PaymentManager pmanager = new PaymentManager(true))
                    {
                        List<int> syncedOTPaymentApplicationIDs = manager.Select(x => x.Portal2ID).ToList();
                        int[] otPortal2LinkIDs = pmanager.SelectMany(x => x.Portal2LinkIDs).ToArray();

                        List<PaymentApplicationDTO> newPaymentApplications = paymentApplications
                            .Where(x => !syncedOTPaymentApplicationIDs.Any(y => y == x.ID))
                            .ToList()
                            .Where(x => !otPortal2LinkIDs.Any(y => y == x.ID))
                            .ToList();

                        List<PortalPayment> paymentApplicationToSync = new List<PortalPayment>();

                        foreach (PaymentApplicationDTO paymentAppDTO in newPaymentApplications)
                        {
                            try
                            {
                                paymentApplicationToSync.Add(mapper.Map<PortalPayment>(paymentAppDTO));
                            }
                            catch (Exception ex)
                            {
                                logger.Debug($"Failed to map payment with portal 2 ID = {paymentAppDTO.ID} and with invoice portal 2 ID = {paymentAppDTO.InvoiceID}", ex);
                            }
                        }

                        return paymentApplicationToSync;
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Debug("Failed to get payment applications by invoice.", ex);
                return new List<PortalPayment>();
            }
        }

        public bool UploadPayment(Payment payment, Func<Invoice, Stream> funcInvoicePDFStream, Action<Contact> funcRefreshContact, Action<Invoice> funcRefreshInvoice)
        {
            try
            {
                // Loads the payment-invoice rows of this payment. The manager stays open across
                // the loop so the Portal2IDs that CreatePaymentApplication sets can be saved
                // through it.
                PaymentInvoiceManager pfManager = new PaymentInvoiceManager(payment.PaymentID, PaymentInvoiceManager.IDType.PaymentID, false);

                // Rows are processed in order, and the first failure throws and stops the loop, so
                // later rows are not attempted.
                foreach (PaymentInvoice pf in pfManager)
                {
                    // The contact comes from the payment, so it is the same contact on every pass
                    // and is synced again for each row.
                    using (ContactManager cManager = new ContactManager(payment.ContactID, ContactManager.ID_Type.ContactID))
                    {
                        Contact contact = cManager.FirstOrDefault();

                        // A null contact makes CheckContact throw, which also ends in the false
                        // result.
                        if (!CheckContact(contact))
                        {
                            throw new Exception("Failed to sync contact.");
                        }

                        // The caller's callback runs only after the tax entity sync succeeded.
                        funcRefreshContact(contact);
                    }

                    using (InvoiceManager iManager = new InvoiceManager(payment.ContactID, pf.PIInvoiceID))
                    {
                        Invoice invoice = iManager.FirstOrDefault();

                        // This must run before the application upload, because CheckInvoice may
                        // create the invoice remotely and set invoice.Portal2ID, which
                        // UploadPaymentApplication needs; a null invoice throws here and ends in
                        // the false result.
                        if (!CheckInvoice(payment, pf, invoice, funcInvoicePDFStream))
                        {
                            throw new Exception("Failed to sync invoice.");
                        }

                        funcRefreshInvoice(invoice);

                        if (!UploadPaymentApplication(pf, invoice.Portal2ID))
                        {
                            throw new Exception("Failed to update or create payment application.");
                        }

                        pfManager.Save();
                    }
                }

                // Saving after each uploaded item and once after the loop stores the portal IDs
                // assigned by CreatePaymentApplication. If an item fails, items already uploaded
                // keep their saved portal IDs.
                pfManager.Save();

                return true;
            }
            catch (Exception ex)
            {
                logger.Debug($"Failed to upload payment with ID = {payment.PaymentID}.", ex);
                return false;
            }
        }

        /// <summary>
        /// Chooses between update and create. A row with a Portal2ID already exists remotely and is
        /// updated; otherwise it is created, which needs a remote invoice ID. For example,
        /// Portal2ID 0 with invoicePortalID 12 creates, while Portal2ID 0 with invoicePortalID 0
        /// does neither, leaves success false and returns false.
        /// </summary>
        public bool UploadPaymentApplication(PaymentInvoice paymentInvoice, int invoicePortalID)
        {
            try
            {
                bool success = false;
                
                if (paymentInvoice.Portal2ID > 0)
                {
                    success = UpdatePaymentApplication(paymentInvoice, invoicePortalID);
                }
                else if (invoicePortalID > 0)
                {
                    success = CreatePaymentApplication(paymentInvoice, invoicePortalID);
                }

                if (!success)
                {
                    throw new Exception("Failed to update or create payment application.");
                }

                return success;
            }
            catch (Exception ex)
            {
                logger.Debug($"Failed to update or create payment application with ID = {paymentInvoice.PaymentInvoiceID} and for invoice with portal ID = {invoicePortalID}.", ex);
                return false;
            }
        }

        /// <summary>
        /// Sets paymentInvoice.Portal2ID only in memory. The caller must save the row, as
        /// UploadPayment does through its manager, or the remote ID is lost and the next upload
        /// creates another application.
        /// </summary>
        private bool CreatePaymentApplication(PaymentInvoice paymentInvoice, int invoicePortalID)
        {
            try
            {
                CreatePaymentApplicationDTO createPaymentApplicationDTO = mapper.Map<CreatePaymentApplicationDTO>(paymentInvoice);
                // The remote invoice ID passed in replaces whatever the mapping set.
                createPaymentApplicationDTO.InvoiceID = invoicePortalID;

                IRestResponse response = restClientService.SendRequestWithAPIAuthorization($"{billingURLPrefix}/createpaymentapplication", Method.POST, createPaymentApplicationDTO);

                if (response.StatusCode != HttpStatusCode.OK)
                {
                    throw new Exception($"CreatePaymentApplication request failed with status {response.StatusCode}: {response.StatusDescription}");
                }

                PaymentApplicationDTO paymentApplicationDTO = JsonConvert.DeserializeObject<PaymentApplicationDTO>(response.Content);

                paymentInvoice.Portal2ID = paymentApplicationDTO.ID;

                return true;
            }
            catch (Exception ex)
            {
                logger.Debug($"Failed to create payment application with ID = {paymentInvoice.PaymentInvoiceID} and for invoice with portal ID = {invoicePortalID}.", ex);
                return false;
            }
        }

        private bool UpdatePaymentApplication(PaymentInvoice paymentInvoice, int invoicePortalID)
        {
            try
            {
                UpdatePaymentApplicationDTO updatePaymentApplicationDTO = mapper.Map<UpdatePaymentApplicationDTO>(paymentInvoice);
                updatePaymentApplicationDTO.InvoiceID = invoicePortalID;

                IRestResponse response = restClientService.SendRequestWithAPIAuthorization($"{billingURLPrefix}/updatepaymentapplication", Method.PUT, updatePaymentApplicationDTO);

                // A 404 means the remote application is gone, so it is created again and the row
                // receives a new Portal2ID.
                if (response.StatusCode == HttpStatusCode.NotFound)
                {
                    return CreatePaymentApplication(paymentInvoice, invoicePortalID);
                }
                else if (response.StatusCode == HttpStatusCode.OK || response.StatusCode == HttpStatusCode.NoContent)
                {
                    return true;
                }
                else
                {
                    throw new Exception($"UpdatePaymentApplication request failed with status {response.StatusCode}: {response.StatusDescription}");
                }
            }
            catch (Exception ex)
            {
                logger.Debug($"Failed to update payment application with ID = {paymentInvoice.PaymentInvoiceID} and for invoice with portal ID = {invoicePortalID}.", ex);
                return false;
            }
        }

        public bool DeletePaymentApplication(int paymentApplicationPortalID, int invoicePortalID)
        {
            try
            {
                DeletePaymentApplicationDTO deletePaymentApplication = new DeletePaymentApplicationDTO { PaymentID = paymentApplicationPortalID, InvoiceID = invoicePortalID };
                IRestResponse response = restClientService.SendRequestWithAPIAuthorization($"{billingURLPrefix}/deletepaymentapplication", Method.DELETE, deletePaymentApplication);

                // As in DeleteInvoice, a 404 is accepted as success.
                if (
                    response.StatusCode == HttpStatusCode.OK || 
                    response.StatusCode == HttpStatusCode.NoContent || 
                    response.StatusCode == HttpStatusCode.NotFound
                )
                {
                    return true;
                }
                else
                {
                    throw new Exception($"DeletePaymentApplication request failed with status {response.StatusCode}: {response.StatusDescription}");
                }
            }
            catch (Exception ex)
            {
                logger.Debug($"Failed to delete payment application with portal ID = {paymentApplicationPortalID} and for invoice with portal ID = {invoicePortalID}.", ex);
                return false;
            }
        }

        // METHOD PRIVATE

        private bool CheckContact(Contact contact)
        {
            bool success = false;
            
            // A TaxEntityID of 0 marks a contact with no remote tax entity, so one is created; any
            // other value means it exists and is updated.
            if (contact.TaxEntityID != 0)
            {
                taxEntityService.Update(contact);
                success = true;
            }
            else
            {
                success = taxEntityService.Create(contact);
            }

            return success;
        }

        private bool CheckInvoice(Payment payment, PaymentInvoice paymentInvoice, Invoice invoice, Func<Invoice, Stream> funcInvoicePDFStream)
        {
            bool success = false;

            // A Portal2ID of 0 means the invoice was never uploaded. For an existing invoice, the
            // PDF factory is bound to this invoice as a parameterless delegate, so UpdateInvoice
            // builds the PDF only if it falls back to creating; a new invoice needs the PDF at
            // once.
            if (invoice.Portal2ID != 0)
            {
                Func<Stream> func = () => { return funcInvoicePDFStream(invoice); };
                UpdateInvoice(invoice, func);
                success = true;
            }
            else
            {
                success = CreateInvoice(invoice, funcInvoicePDFStream(invoice));
            }

            return success;
        }
    }
}
