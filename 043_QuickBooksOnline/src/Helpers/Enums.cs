/*
 * Enumerations for QuickBooks Online account types, error codes, invoice print status and item
 * types.
 */
namespace QuickBooksOnline.Helpers
{
    /// <summary>
    /// AccountType and ItemType take implicit values from 0 in declaration order, so inserting or
    /// reordering members changes their numbers.
    /// </summary>
    public enum AccountType
    {
        Bank,
        AccountsReceivable,
        OtherCurrentAsset,
        FixedAsset,
        OtherAsset,
        AccountsPayable,
        CreditCard,
        OtherCurrentLiability,
        LongTermLiability,
        Equity,
        Income,
        CostofGoodsSold,
        Expense,
        OtherIncome,
        OtherExpense,
        NonPosting
    }

    /// <summary>
    /// Values are set explicitly so members can be compared with numeric error codes.
    /// </summary>
    public enum ErrorCodes
    {
        INVALID_CHARACTERS = 2040,
        INVALID_REFERENCE_ID = 2500,
        STALE_OBJECT = 5010,
        /// <summary>
        /// This Error will occur, if the referenced object has already been deleted
        /// </summary>
        DELETED_OBJECT = 6000
    }

    public enum InvoicePrintStatus : int
    {
        NotSet = 0,
        NeedToPrint = 1,
        PrintComplete = 2
    }

    public enum ItemType
    {
        Assembly,
        Category,
        FixedAsset,
        Group,
        Inventory,
        NonInventory,
        OtherCharge,
        Payment,
        Service,
        Subtotal,
        Discount,
        Tax,
        TaxGroup
    }
}
