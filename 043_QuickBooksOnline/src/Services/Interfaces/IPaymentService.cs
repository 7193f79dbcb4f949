/*
 * Synchronous contract for reading payments between two dates and creating a payment;
 * PaymentController wraps the read in a task.
 */
using Intuit.Ipp.Data;
using System;
using System.Collections.Generic;

namespace QuickBooksOnline.Services.Interfaces
{
    public interface IPaymentService
    {
        List<Payment> GetAllPayments(DateTime dateFrom, DateTime dateTo);
        Payment Create(Payment payment);
    }
}
