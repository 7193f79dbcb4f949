/*
 * Default accounts and items for QuickBooks sync, each as a key/value pair, plus two service
 * accounts as QBOReferenceTypeDTO. CreditMemoController deserializes it from the company's JSON
 * settings and uses DefaultLateFeeItem's Key as the item name and its Value as the item reference
 * value.
 */
using System.Collections.Generic;

namespace QuickBooksOnline.DTO
{
    public class AccountSettingsDTO
    {
        public KeyValuePair<string, string> AccountPayable { get; set; }
        public KeyValuePair<string, string> AccountReceivable { get; set; }
        public KeyValuePair<string, string> DepositAccount { get; set; }
        public KeyValuePair<string, string> PayrollAccount { get; set; }
        public KeyValuePair<string, string> DefaultSummaryLineItem { get; set; }
        public KeyValuePair<string, string> DefaultExpenseItem { get; set; }
        public KeyValuePair<string, string> DefaultMileageItem { get; set; }
        public KeyValuePair<string, string> DefaultDiscountItem { get; set; }
        public KeyValuePair<string, string> DefaultLateFeeItem { get; set; }
        public KeyValuePair<string, string> DefaultNonTaxableItem { get; set; }
        /// <summary>
        /// Income and expense accounts of the items made from work codes.
        /// </summary>
        public QBOReferenceTypeDTO DefaultServiceIncomeAccount { get; set; }
        public QBOReferenceTypeDTO DefaultServiceExpenseAccount { get; set; }
    }
}
