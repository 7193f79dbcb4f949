/*
 * Declares invoice and payment operations. Invoices are created or updated with their PDF as a
 * stream or a stream factory, and deleted by tax entity and portal ID. New payment applications
 * come back as PortalPayment lists, either overall or for given invoice portal IDs.
 */
using AutoMapper;
using LinqLayer;
using static LinqLayer.PortalPaymentUtility;
using Ninject;
using PortalServiceModel.ViewModels;
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;
using System.Net.Http;
using RestSharp;
using Newtonsoft.Json;
using NLog;

namespace Portal2.Services
{
    public interface IBillingService
    {
        bool CreateInvoice(Invoice invoice, Stream pdfStream);
        bool UpdateInvoiceAndPDF(Invoice invoice, Stream pdfStream);
        bool UpdateInvoice(Invoice invoice, Func<Stream> funcInvoicePDFStream);
        bool DeleteInvoice(int taxEntityID, int invoicePortalID);
        List<PortalPayment> GetNewPaymentApplications();
        List<PortalPayment> GetNewPaymentApplicationsByInvoice(List<int> invoicePortalIDs);
        /// <summary>
        /// Matches IManager.UploadPayment parameter for parameter.
        /// </summary>
        bool UploadPayment(Payment payment, Func<Invoice, Stream> funcInvoicePDFStream, Action<Contact> funcRefreshContact, Action<Invoice> funcRefreshInvoice);
        bool UploadPaymentApplication(PaymentInvoice paymentInvoice, int invoicePortalID);
        bool DeletePaymentApplication(int paymentApplicationPortalID, int invoicePortalID);
    }
}
