/*
 * Invoice CRUD contracts under /me/invoices: a list GET and a single GET returning
 * InvoiceResponse, a GET for the invoice's stored object at /stream, a POST to create, a PATCH to
 * update, a DELETE, and a PUT that replaces the stored object. Create and update carry the same
 * five data fields as the response. The list, single-read and create contracts are the only ones
 * that declare a reply type.
 */
using PortalService.ServiceModel.Interfaces;
using System.Collections.Generic;

namespace PortalService.ServiceModel
{
    #region Requests
    [HttpContract("/me/invoices", HttpMethods.Get)]
    public class GetInvoicesRequest : IGet<List<InvoiceResponse>>
    {
    }

    [HttpContract("/me/invoices/{id}", HttpMethods.Get)]
    public class GetInvoiceRequest : IGet<InvoiceResponse>
    {
        public int id { get; set; }
    }

    [HttpContract("/me/invoices/{id}/stream", HttpMethods.Get)]
    public class GetInvoiceObjectRequest : IGet
    {
        public int id { get; set; }
    }

    /// <summary>
    /// Creates the invoice; the portal's id for it comes back in the response.
    /// </summary>
    [HttpContract("/me/invoices", HttpMethods.Post)]
    public class CreateInvoiceRequest : IPost<InvoiceResponse>
    {
        /// <summary>
        /// Invoice amounts are double here, while payment amounts use decimal.
        /// </summary>
        public double total { get; set; }
        public double balance { get; set; }
        public int number { get; set; }
        /// <summary>
        /// Stored as an int and not as a DateTime; this contract does not fix its unit.
        /// </summary>
        public int date { get; set; }
        public int user_id { get; set; }
    }

    [HttpContract("/me/invoices({id})/stream", HttpMethods.Put)]
    public class UpdateInvoiceObjectRequest : IPut
    {
        public int id { get; set; }
    }

    [HttpContract("/me/invoices/{id}", HttpMethods.Patch)]
    public class UpdateInvoiceRequest : IPatch
    {
        /// <summary>
        /// Every field is non-nullable, so any field left unset on this object reads as 0.
        /// </summary>
        public int id { get; set; }
        public double total { get; set; }
        public double balance { get; set; }
        public int number { get; set; }
        public int date { get; set; }
        public int user_id { get; set; }
    }

    [HttpContract("/me/invoices/{id}", HttpMethods.Delete)]
    public class DeleteInvoiceRequest : IDelete
    {
        public int id { get; set; }
    }
    #endregion

    #region Response
    public class InvoiceResponse
    {
        public int id { get; set; }
        public double total { get; set; }
        public double balance { get; set; }
        public int number { get; set; }
        public int date { get; set; }
        public int user_id { get; set; }
    }
    #endregion
}
