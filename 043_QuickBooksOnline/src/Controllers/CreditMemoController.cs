/*
 * Builds an Intuit CreditMemo from a LinqLayer.Invoice, appends a late-fee line when the invoice
 * has a finance charge, and sends it to the credit memo service synchronously. The late-fee line's
 * item comes from the company's account settings, stored as JSON and read again on each call.
 * Every failure is returned inside a QBSyncResult and never thrown.
 */
using AutoMapper;
using Intuit.Ipp.Data;
using Intuit.Ipp.Exception;
using LinqLayer;
using Newtonsoft.Json;
using QuickBooksOnline.DTO;
using QuickBooksOnline.DTO.Invoice_Related;
using QuickBooksOnline.Helpers;
using QuickBooksOnline.Services;
using QuickBooksOnline.Services.Implementations;
using QuickBooksOnline.Services.Interfaces;
using System;
using System.Collections.Generic;
using System.Linq;

namespace QuickBooksOnline.Controllers
{
    public class CreditMemoController
    {
        readonly ICreditMemoService _creditMemoService;
        public CreditMemoController()
        {
            _creditMemoService = new CreditMemoService();
        }

        public QBSyncResult CreateCreditMemo(LinqLayer.Invoice memo, List<PaymentInvoice> paymentInvoiceList)
        {
            try
            {
                CreditMemo qboCreditMemo = Mapper.Map<CreditMemo>(memo);
                var lines = new List<Line>();
                lines.AddRange(qboCreditMemo.Line);

                // Math.Abs lets a negative charge count too: a FinanceChargeAmount of -12.50 adds
                // a line of 12.50, since the line amount is also made positive.
                if (Math.Abs(memo.FinanceChargeAmount) > 0)
                {
                    var lateFeeLine = new Line() { Description = memo.LateChargeDescription, DetailType = LineDetailTypeEnum.SalesItemLineDetail, DetailTypeSpecified = true, Amount = Math.Abs((decimal)memo.FinanceChargeAmount), AmountSpecified = true, AnyIntuitObject = CreateLateFeeItem() };
                    lines.Add(lateFeeLine);
                }

                qboCreditMemo.Line = lines.ToArray();
                CreditMemo result = _creditMemoService.CreateCreditMemo(qboCreditMemo);

                return new QBSyncResult(result.Id, result.SyncToken);
            }
            catch (IdsException ex)
            {
                return new QBSyncResult(new Exception(QuickBooksOnline.Helpers.Utility.PrepareExceptions("Exception when creating a credit memo : ", ex)));
            }
            catch (Exception ex)
            {
                return new QBSyncResult(ex);
            }
        }

        #region Private
        SalesItemLineDetail CreateLateFeeItem()
        {
            // The settings JSON is fetched and deserialized on every late-fee line, so a changed
            // default late-fee item takes effect on the next credit memo.
            AccountSettingsDTO settings = JsonConvert.DeserializeObject<AccountSettingsDTO>(MyCompany.Get(-1).MyCompany2.QBOAccountSettings);
            // The pair's Key becomes the ItemRef name and its Value the ItemRef Value.
            return CreateSalesItemLineDetail(settings.DefaultLateFeeItem.Key, settings.DefaultLateFeeItem.Value);
        }

        SalesItemLineDetail CreateSalesItemLineDetail(string name, string value)
        {
            var discountLine = new SalesItemLineDetail();
            discountLine.ItemRef = new ReferenceType() { name = name, Value = value };
            return discountLine;
        }
        #endregion
    }
}
