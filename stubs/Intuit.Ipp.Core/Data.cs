// Stand-in for the Intuit QuickBooks Online SDK's entity classes (Intuit.Ipp.Data), with the members that
// 043 QuickBooksOnline reads and writes. They travel as JSON ({"Customer": {...}}): a value whose
// <Name>Specified flag is false is left out, as is a null one, so a sparse update carries only what was set.
using System;
using Newtonsoft.Json;

namespace Intuit.Ipp.Data
{
    public interface IEntity
    {
        string Id { get; set; }
        string SyncToken { get; set; }
    }

    public abstract class IntuitEntity : IEntity
    {
        public string Id { get; set; }
        public string SyncToken { get; set; }
        public bool sparse { get; set; }
        [JsonIgnore] public bool sparseSpecified { get; set; }
    }

    public class ReferenceType
    {
        public string name { get; set; }
        public string Value { get; set; }
        public string type { get; set; }
    }

    public class TelephoneNumber
    {
        public string FreeFormNumber { get; set; }
        public string Extension { get; set; }
    }

    public class EmailAddress
    {
        public string Address { get; set; }
    }

    public class WebSiteAddress
    {
        public string URI { get; set; }
    }

    public class PhysicalAddress
    {
        public string Id { get; set; }
        public string Line1 { get; set; }
        public string Line2 { get; set; }
        public string Line3 { get; set; }
        public string Line4 { get; set; }
        public string Line5 { get; set; }
        public string City { get; set; }
        public string Country { get; set; }
        public string CountryCode { get; set; }
        public string CountrySubDivisionCode { get; set; }
        public string PostalCode { get; set; }
        public string PostalCodeSuffix { get; set; }
        public string Note { get; set; }
        public string Tag { get; set; }
        public string Lat { get; set; }
        public string Long { get; set; }
    }

    /// <summary>Fields shared by customers and employees.</summary>
    public abstract class NameBase : IntuitEntity
    {
        public string Title { get; set; }
        public string GivenName { get; set; }
        public string MiddleName { get; set; }
        public string FamilyName { get; set; }
        public string DisplayName { get; set; }
        public string PrintOnCheckName { get; set; }
        public bool Active { get; set; }
        [JsonIgnore] public bool ActiveSpecified { get; set; }
        public TelephoneNumber PrimaryPhone { get; set; }
        public TelephoneNumber Mobile { get; set; }
        public TelephoneNumber Fax { get; set; }
        public EmailAddress PrimaryEmailAddr { get; set; }
    }

    public class Customer : NameBase
    {
        public string CompanyName { get; set; }
        public TelephoneNumber AlternatePhone { get; set; }
        public WebSiteAddress WebAddr { get; set; }
        public ReferenceType DefaultTaxCodeRef { get; set; }
        public PhysicalAddress BillAddr { get; set; }
        public bool Job { get; set; }
        public bool BillWithParent { get; set; }
        /// <summary>Open balance, kept by the service.</summary>
        public decimal Balance { get; set; }
    }

    public class Employee : NameBase
    {
        public string EmployeeNumber { get; set; }
        public string SSN { get; set; }
        public PhysicalAddress PrimaryAddr { get; set; }
        public DateTime HiredDate { get; set; }
        [JsonIgnore] public bool HiredDateSpecified { get; set; }
    }

    public enum ItemTypeEnum { Assembly, Category, FixedAsset, Group, Inventory, NonInventory, OtherCharge, Payment, Service, Subtotal, Discount, Tax, TaxGroup }

    public class Item : IntuitEntity
    {
        public string Name { get; set; }
        public string FullyQualifiedName { get; set; }
        public string Sku { get; set; }
        public bool Active { get; set; }
        [JsonIgnore] public bool ActiveSpecified { get; set; }
        public bool Taxable { get; set; }
        public decimal UnitPrice { get; set; }
        public ItemTypeEnum Type { get; set; }
        [JsonIgnore] public bool TypeSpecified { get; set; }
        public ReferenceType IncomeAccountRef { get; set; }
        public ReferenceType ExpenseAccountRef { get; set; }
    }

    public enum AccountTypeEnum { Bank, AccountsReceivable, OtherCurrentAsset, FixedAsset, OtherAsset, AccountsPayable, CreditCard, OtherCurrentLiability, LongTermLiability, Equity, Income, CostofGoodsSold, Expense, OtherIncome, OtherExpense, NonPosting }

    public class Account : IntuitEntity
    {
        public string Name { get; set; }
        public bool Active { get; set; }
        [JsonIgnore] public bool ActiveSpecified { get; set; }
        public AccountTypeEnum AccountType { get; set; }
        [JsonIgnore] public bool AccountTypeSpecified { get; set; }
    }

    public class TaxCode : IntuitEntity
    {
        public string Name { get; set; }
        public string Description { get; set; }
        public bool Active { get; set; }
        public bool Taxable { get; set; }
    }

    public class Company : IntuitEntity
    {
        public string CompanyName { get; set; }
    }

    public class PaymentMethod : IntuitEntity
    {
        public string Name { get; set; }
        public bool Active { get; set; }
        [JsonIgnore] public bool ActiveSpecified { get; set; }
        /// <summary>CREDIT_CARD or NON_CREDIT_CARD.</summary>
        public string Type { get; set; }
    }

    public enum LineDetailTypeEnum { SalesItemLineDetail, ItemBasedExpenseLineDetail, DiscountLineDetail, SubTotalLineDetail, PaymentLineDetail }

    public class SalesItemLineDetail
    {
        public ReferenceType ItemRef { get; set; }
        public ReferenceType TaxCodeRef { get; set; }
        public decimal Qty { get; set; }
        [JsonIgnore] public bool QtySpecified { get; set; }
    }

    public class ItemLineDetail
    {
        public ReferenceType ItemRef { get; set; }
        public decimal Qty { get; set; }
        [JsonIgnore] public bool QtySpecified { get; set; }
    }

    public class DiscountLineDetail
    {
        public bool PercentBased { get; set; }
        [JsonIgnore] public bool PercentBasedSpecified { get; set; }
    }

    public class LinkedTxn
    {
        public string TxnId { get; set; }
        public string TxnType { get; set; }
    }

    public class Line
    {
        public string Id { get; set; }
        public string Description { get; set; }
        public decimal Amount { get; set; }
        [JsonIgnore] public bool AmountSpecified { get; set; }
        public LineDetailTypeEnum DetailType { get; set; }
        [JsonIgnore] public bool DetailTypeSpecified { get; set; }
        public LinkedTxn[] LinkedTxn { get; set; }

        /// <summary>The line's detail; on the wire it goes under the name of its type.</summary>
        [JsonIgnore] public object AnyIntuitObject { get; set; }

        [JsonProperty] private SalesItemLineDetail SalesItemLineDetail { get { return AnyIntuitObject as SalesItemLineDetail; } set { AnyIntuitObject = value; } }
        [JsonProperty] private ItemLineDetail ItemLineDetail { get { return AnyIntuitObject as ItemLineDetail; } set { AnyIntuitObject = value; } }
        [JsonProperty] private DiscountLineDetail DiscountLineDetail { get { return AnyIntuitObject as DiscountLineDetail; } set { AnyIntuitObject = value; } }
    }

    public abstract class Transaction : IntuitEntity
    {
        public DateTime TxnDate { get; set; }
        [JsonIgnore] public bool TxnDateSpecified { get; set; }
        public Line[] Line { get; set; }
        public decimal TotalAmt { get; set; }
        [JsonIgnore] public bool TotalAmtSpecified { get; set; }
    }

    public abstract class SalesTransaction : Transaction
    {
        public string DocNumber { get; set; }
        public ReferenceType CustomerRef { get; set; }
        public PhysicalAddress BillAddr { get; set; }
        public EmailAddress BillEmail { get; set; }
        public string PrintStatus { get; set; }
        public ReferenceType DepositToAccountRef { get; set; }
        public bool FinanceCharge { get; set; }
        /// <summary>Open amount, kept by the service.</summary>
        public decimal Balance { get; set; }
    }

    public class Invoice : SalesTransaction
    {
    }

    public class CreditMemo : SalesTransaction
    {
    }

    public class Payment : Transaction
    {
        public ReferenceType CustomerRef { get; set; }
        public ReferenceType ARAccountRef { get; set; }
        public ReferenceType DepositToAccountRef { get; set; }
        public ReferenceType PaymentMethodRef { get; set; }
        public string PaymentRefNum { get; set; }
    }
}
