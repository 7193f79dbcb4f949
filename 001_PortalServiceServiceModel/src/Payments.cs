/*
 * Payment contracts under /me: list and single reads, a list of payment-to-invoice applications,
 * create, PATCH and DELETE, a POST on payments_portal keyed only by id, and two obsolete reads.
 * PaymentResponse nests its applications as PaymentInvoiceResponse entries. Each entry links one
 * payment id to one invoice id together with an amount. Amounts here are decimal.
 */
using System.Collections.Generic;
using PortalService.ServiceModel.Interfaces;
using System;

namespace PortalService.ServiceModel
{
    #region Request
    [HttpContract("/me/paymentsinvoice", HttpMethods.Get)]
    public class GetPaymentsInvoiceRequest : IGet<List<PaymentInvoiceResponse>>
    {
    }

    [HttpContract("/me/payments", HttpMethods.Get)]
    public class GetPaymentsRequest : IGet<List<PaymentResponse>>
    {
    }

    [HttpContract("/me/payments/{id}", HttpMethods.Get)]
    public class GetPaymentRequest : IGet<PaymentResponse>
    {
        public int id { get; set; }
    }

    [HttpContract("/me/payment_conflicts", HttpMethods.Get)]
    [Obsolete("Do not use this anymore")]
    public class GetContactPaymentsConflictsRequest : IGet<List<PaymentResponse>>
    {
        /// <summary>
        /// A list on a GET contract; its route has no placeholder for it.
        /// </summary>
        public List<int> portal_ids { get; set; }
    }

    [HttpContract("/me/contactpayments/{user_id}", HttpMethods.Get)]
    [Obsolete("Do not use this anymore")]
    public class GetContactPaymentsRequest : IGet<List<PaymentResponse>>
    {
        public int user_id { get; set; }
    }

    /// <summary>
    /// Only an id is sent, and the route gives it as a path segment.
    /// </summary>
    [HttpContract("/me/payments_portal/{id}", HttpMethods.Post)]
    public class CreatePaymentPortalRequest : IPost
    {
        public int id { get; set; }
    }

    [HttpContract("/me/payments/{id}", HttpMethods.Patch)]
    public class UpdatePaymentRequest : IPatch
    {
        public int id { get; set; }
        /// <summary>
        /// Carries company_id, which neither CreatePaymentRequest nor PaymentResponse has.
        /// </summary>
        public int invoice_id { get; set; }
        public int company_id { get; set; }
        public int user_id { get; set; }
        public decimal amount { get; set; }
        public string source { get; set; }
        public string info { get; set; }
    }

    /// <summary>
    /// Creates the payment; the portal's id for it comes back in the response.
    /// </summary>
    [HttpContract("/me/payments", HttpMethods.Post)]
    public class CreatePaymentRequest : IPost<PaymentResponse>
    {
        /// <summary>
        /// A single invoice_id, while PaymentResponse can list several applications for one
        /// payment.
        /// </summary>
        public int invoice_id { get; set; }
        public int user_id { get; set; }
        public decimal amount { get; set; }
        public string source { get; set; }
        public string info { get; set; }
    }

    [HttpContract("/me/payments/{id}", HttpMethods.Delete)]
    public class DeletePaymentRequest : IDelete
    {
        public int id { get; set; }
    }
    #endregion

    #region Response
    public class PaymentInvoiceResponse
    {
        /// <summary>
        /// PascalCase members, unlike the snake_case used by the other payment shapes.
        /// </summary>
        public int Id { get; set; }
        public int PaymentId { get; set; }
        public int InvoiceId { get; set; }
        public decimal Amount { get; set; }
    }

    public class PaymentResponse
    {
        public int id { get; set; }
        public int invoice_id { get; set; }
        public int user_id { get; set; }
        public decimal amount { get; set; }
        public string source { get; set; }
        public string info { get; set; }
        public int created_at { get; set; }
        public List<PaymentInvoiceResponse> applications { get; set; }
    }
    #endregion
}
