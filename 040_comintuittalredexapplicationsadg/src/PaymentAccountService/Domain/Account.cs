/*
 * Data shapes for the payment account service: bank accounts, companies with their names, roles
 * and incoming accounts, payments account lists and the payments account sent on creation. Classes
 * marked ExcludeNull have null properties dropped by JsonHelper.Serialize. List properties create
 * an empty list on first read, so callers can add items without a null check and reading one never
 * gives null.
 */
using System.Collections.Generic;
using System.Web.Script.Serialization;

namespace com.intuit.talredex.applications.adg.RESTGateway.PaymentAccountService.Domain
{
    [ExcludeNull]
    public class Account
    {
        public string name { get; set; }
        public string routingNumber { get; set; }
        public string accountNumber { get; set; }
        /// <summary>
        /// Null by default; with ExcludeNull it is left out of the JSON until set.
        /// </summary>
        public Address address { get; set; }
    }

    [ExcludeNull]
    public class AccountCollection
    {
        private List<Account> _bankAccounts;

        public string status { get; set; }
        public List<Account> bankAccounts
        {
            get
            {
                // Because the getter creates the list, the null-skipping serializer always writes
                // bankAccounts, as an empty array when nothing was added.
                if (_bankAccounts == null)
                {
                    _bankAccounts = new List<Account>();
                }
                return _bankAccounts;
            }
            set
            {
                _bankAccounts = value;
            }
        }
    }

    [ExcludeNull]
    public class Company
    {
        private List<string> _names;
        private List<Role> _roles;

        public string realmId { get; set; }
        public List<string> names
        {
            get
            {
                if (_names == null)
                {
                    _names = new List<string>();
                }
                return _names;
            }
            set { _names = value; }
        }
        /// <summary>
        /// Nests a whole AccountCollection, with its status and bank accounts.
        /// </summary>
        public AccountCollection moneyIn { get; set; }
        public List<Role> roles
        {
            get
            {
                if (_roles == null)
                {
                    _roles = new List<Role>();
                }
                return _roles;
            }
            set { _roles = value; }
        }
    }

    [ExcludeNull]
    public class CompanyCollection
    {
        private List<Company> _companies;
        public List<Company> companies
        {
            get
            {
                if (_companies == null)
                {
                    _companies = new List<Company>();
                }
                return _companies;
            }
            set { _companies = value; }
        }
    }

    /// <summary>
    /// No ExcludeNull here; the PaymentsAccount list holds the QuickBookPaymentAccount items that
    /// PASGateway reads with a GET on the accounts path.
    /// </summary>
    public class QBPaymentsAccountCollection
    {
        private List<QuickBookPaymentAccount> accounts;
       
        public List<QuickBookPaymentAccount> PaymentsAccount
        {
            get
            {
                if (accounts == null)
                {
                    accounts = new List<QuickBookPaymentAccount>();
                }
                return accounts;
            }
            set { accounts = value; }
        }
       
    }
    
    /// <summary>
    /// Body sent and read back when creating a payments account; it has no ExcludeNull, so
    /// JsonHelper.Serialize on it does not register the null-skipping converter, though its nested
    /// types carry the attribute.
    /// </summary>
    public class PaymentsAccount
    {
         public string caseStatus { get; set; }
         public string realmId { get; set; }
         public BusinessInfo BusinessInfo { get; set; }
         /// <summary>
         /// These lists are plain auto-properties and stay null until assigned.
         /// </summary>
         public List<BusinessOwner> BusinessOwner { get; set; }
         public List<Account> BankAccount { get; set; }
         public AccountPreferences AccountPreferences { get; set; }
         public OrderDetails OrderDetails { get; set; }

    }
}
