/*
 * Synchronous contract for looking up and creating QuickBooks Online credit memos.
 */
using Intuit.Ipp.Data;

namespace QuickBooksOnline.Services
{
    public interface ICreditMemoService
    {
        CreditMemo GetCreditMemo(CreditMemo creditMemo);
        CreditMemo CreateCreditMemo(CreditMemo creditMemo);
    }
}
