/*
 * Registers AutoMapper maps that turn local LinqLayer records (contacts, employees, work codes,
 * invoice line items, invoices, payments and payment types) into Intuit IPP data objects.
 * Configure calls DoMappings, which registers each group of maps in turn. The invoice and credit
 * memo maps fill their Line lists through the InvoiceLineItem to Line map registered in the same
 * method. Several resolvers read the company's QBOAccountSettings JSON through MyCompany.get_Cache
 * and deserialize it into AccountSettingsDTO to pick default accounts, items and tax codes. Many
 * text fields pass through Utility.GetSubString with a per-field numeric limit.
 */
using System;
using System.Linq;
using System.Linq.Expressions;
using AutoMapper;
using Intuit.Ipp.Data;
using LinqLayer;
using Newtonsoft.Json.Linq;
using QuickBooksOnline.DTO;
using QuickBooksOnline.DTO.Invoice_Related;
using QuickBooksOnline.Helpers;
using Utility = QuickBooksOnline.Helpers.Utility;

namespace QuickBooksOnline.Mappings
{
    public class OTToQBOMappingProfile : Profile
    {
        /// <summary>
        /// AutoMapper calls this override when the profile is loaded; the base implementation runs
        /// first, and only then are this profile's own maps registered.
        /// </summary>
        protected override void Configure()
        {
            base.Configure();
            DoMappings();
        }

        private void DoMappings ()
        {
            ContactMapping();
            EmployeeMapping();
            WorkCodeMapping();
            InvoiceMapping();
            PaymentMapping();
        }

        private void ContactMapping ()
        {
            // Members not named below are left to AutoMapper's name matching between Contact and
            // Customer.
            CreateMap<LinqLayer.Contact, Intuit.Ipp.Data.Customer>()
            .ForMember(x => x.Title, opt => opt.ResolveUsing( y => Utility.GetSubString(y.Title, 15)))
            .ForMember(x => x.GivenName, opt => opt.ResolveUsing(y => Utility.GetSubString(y.FirstName, 25)))
            .ForMember(x => x.MiddleName, opt => opt.ResolveUsing(y => Utility.GetSubString(y.ContactMiddleInitial, 5)))
            .ForMember(x => x.FamilyName, opt => opt.ResolveUsing(y => Utility.GetSubString(y.LastName, 25)))
            .ForMember(x => x.DisplayName, opt => opt.ResolveUsing(y => Utility.GetSubString(y.PrintAs, 100)))
            .ForMember(x => x.CompanyName, opt => opt.ResolveUsing(y => Utility.GetSubString(y.CompanyName, 50)))
            .ForMember(x => x.PrintOnCheckName, opt => opt.ResolveUsing(y => Utility.GetSubString(y.PrintAs, 110)))
            .ForMember(x => x.Active, opt => opt.MapFrom(y => y.Current))
            .ForMember(x => x.PrimaryPhone, opt => opt.MapFrom(y => new TelephoneNumber
            {
                FreeFormNumber = Utility.GetSubString(y.MainPhone, 20)
            }))
            .ForMember(x => x.AlternatePhone, opt => opt.MapFrom(y => new TelephoneNumber
            {
                FreeFormNumber = Utility.GetSubString(y.ExtraPhone1, 20)
            }))
            .ForMember(x => x.Mobile, opt => opt.MapFrom(y => new TelephoneNumber
            {
                FreeFormNumber = Utility.GetSubString(y.MobilePhone, 20)
            }))
            .ForMember(x => x.Fax, opt => opt.MapFrom(y => new TelephoneNumber
            {
                FreeFormNumber = Utility.GetSubString(y.FaxPhone, 20)
            }))
            .ForMember(x => x.PrimaryEmailAddr, opt => opt.MapFrom(y => new EmailAddress
            {
                Address = Utility.GetSubString(y.EmailAddress, 100)
            }))
            .ForMember(x => x.WebAddr, opt => opt.MapFrom(y => new WebSiteAddress
            {
                URI = Utility.GetSubString(y.WebAddress, 1000)
            }))
            .ForMember(x => x.DefaultTaxCodeRef, opt => opt.MapFrom(y => new ReferenceType { name = y.TaxRegionDescription }))
            .ForMember(x => x.BillAddr, opt => opt.MapFrom(y => new PhysicalAddress {
                Line1 = y.AddressLine1,
                Line2 = y.AddressLine2,
                Line3 = y.AddressLine3,
                City = y.City,
                CountrySubDivisionCode = y.StateName,
                Country = y.Country,
                PostalCode = y.ZipCode
            }))
            .ForMember(x => x.Job, opt => opt.MapFrom(y => false))
            .ForMember(x => x.BillWithParent, opt => opt.MapFrom(y => y.BillingContactID > 0))
            .ForMember(x => x.Id, opt => opt.ResolveUsing(y => String.IsNullOrEmpty(y.QBOCustomerId) ? null : y.QBOCustomerId))
            .ForMember(x => x.SyncToken, opt => opt.ResolveUsing(y => String.IsNullOrEmpty(y.QBOSyncToken) ? null : y.QBOSyncToken));
        }

        private void EmployeeMapping()
        {
            // Id and SyncToken use the same empty-to-null rule as the contact map, here written as
            // MapFrom with the test inverted.
            CreateMap<LinqLayer.Employee, Intuit.Ipp.Data.Employee>()
            .ForMember(x => x.Id, opt => opt.MapFrom(y => !String.IsNullOrEmpty(y.QBOId) ? y.QBOId : null))
            .ForMember(x => x.SyncToken, opt => opt.MapFrom(y => !String.IsNullOrEmpty(y.QBOSyncToken) ? y.QBOSyncToken : null))
            .ForMember(x => x.GivenName, opt => opt.MapFrom(y => Utility.GetSubString(y.FirstName, 25)))
            .ForMember(x => x.MiddleName, opt => opt.MapFrom(y => Utility.GetSubString(y.MiddleInitial, 25)))
            .ForMember(x => x.FamilyName, opt => opt.MapFrom(y => Utility.GetSubString(y.LastName, 25)))
            .ForMember(x => x.DisplayName, opt => opt.MapFrom(y => Utility.GetSubString(y.FullName, 100)))
            .ForMember(x => x.PrintOnCheckName, opt => opt.MapFrom(y => Utility.GetSubString(y.FullName, 25)))
            .ForMember(x => x.Active, opt => opt.MapFrom(y => y.Current))
            .ForMember(x => x.PrimaryPhone, opt => opt.MapFrom(y => new TelephoneNumber
            {
                FreeFormNumber = Utility.GetSubString(y.WorkPhone, 20),
                Extension = Utility.GetSubString(y.PhoneExt.ToString(), 20)
            }))
            .ForMember(x => x.Mobile, opt => opt.MapFrom(y => new TelephoneNumber
            {
                FreeFormNumber = Utility.GetSubString(y.MobilePhone, 20)
            }))
            .ForMember(x => x.Fax, opt => opt.MapFrom(y => new TelephoneNumber
            {
                FreeFormNumber = Utility.GetSubString(y.Fax, 20)
            }))
            .ForMember(x => x.PrimaryEmailAddr, opt => opt.MapFrom(y => new EmailAddress
            {
                Address = Utility.GetSubString(y.EmailAddress, 100)
            }))
            .ForMember(x => x.EmployeeNumber, opt => opt.MapFrom(y => Utility.GetSubString(y.EmployeeID.ToString(), 100)))
            .ForMember(x => x.SSN, opt => opt.MapFrom(y => Utility.GetSubString(y.SocialSecurityNum, 100)))
            .ForMember(x => x.PrimaryAddr, opt => opt.MapFrom(y => new PhysicalAddress
            {
                Line1 = Utility.GetSubString(y.AddressLine1, 500),
                Line2 = Utility.GetSubString(y.AddressLine2, 2000),
                City = Utility.GetSubString(y.City, 255),
                CountrySubDivisionCode = Utility.GetSubString(y.State, 255),
                PostalCode = Utility.GetSubString(y.Zip, 30)
            }))
            .ForMember(x => x.HiredDate, opt => opt.MapFrom(y => y.EmployeeHireDate))
            .ForMember(x => x.HiredDateSpecified, opt => opt.MapFrom(y => y.EmployeeHireDate.HasValue));
        }

        /// <summary>
        /// A work code becomes a service Item whose name and full name both come from
        /// CombinedDescription; Numeric fills Sku.
        /// </summary>
        private void WorkCodeMapping ()
        {
            CreateMap<WorkCode, Item>()
            .ForMember(x => x.Name, opt => opt.MapFrom(y => y.CombinedDescription))
            .ForMember(x => x.FullyQualifiedName, opt => opt.MapFrom(y => y.CombinedDescription))
            .ForMember(x => x.Sku, opt => opt.MapFrom(y => y.Numeric))
            .ForMember(x => x.Taxable, opt => opt.MapFrom(y => y.IsTaxable))
            .ForMember(x => x.Type, opt => opt.MapFrom(y => ItemTypeEnum.Service))
            .ForMember(x => x.TypeSpecified, opt => opt.MapFrom(y => true))
            .ForMember(x => x.IncomeAccountRef, opt => opt.ResolveUsing(y =>
            {
                // Each account resolver reads the company's stored settings JSON and parses it on
                // its own, so the income and expense lookups each deserialize the same text once
                // per mapped work code.
                var settings = MyCompany.get_Cache(y.CompanyID).MyCompany2.QBOAccountSettings;
                var accounts = Newtonsoft.Json.JsonConvert.DeserializeObject<AccountSettingsDTO>(settings);

                // The returned object is the income account reference held in the settings, not
                // one built from the work code.
                return accounts.DefaultServiceIncomeAccount;
            }))
            .ForMember(x => x.ExpenseAccountRef, opt => opt.ResolveUsing(y =>
            {
                var settings = MyCompany.get_Cache(y.CompanyID).MyCompany2.QBOAccountSettings;
                var accounts = Newtonsoft.Json.JsonConvert.DeserializeObject<AccountSettingsDTO>(settings);

                // The expense account comes from the same settings object, using its default
                // service expense entry.
                return accounts.DefaultServiceExpenseAccount;
            }));
        }

        private void InvoiceMapping ()
        {
            // QtySpecified is false for a quantity of 0 or less, and the matching Specified flag
            // is what tells the XML serializer to include Qty.
            CreateMap<InvoiceLineItemWorkCodeDetailDTO, ItemLineDetail>()
            .ForMember(x => x.Qty, opt => opt.MapFrom(y => Convert.ToDecimal(y.Qty)))
            .ForMember(x => x.QtySpecified, opt => opt.MapFrom(y => y.Qty > 0));

            // Each InvoiceLineItem becomes a sales item line. This map is used for the Line lists
            // of both the invoice and the credit memo maps.
            CreateMap<InvoiceLineItem, Intuit.Ipp.Data.Line>()
            .ForMember(x => x.Description, opt => opt.MapFrom(y => ExtensionMethods.IsRTF(y.Description) ? ExtensionMethods.FromRTF(y.Description) : y.Description))
            .ForMember(x => x.Amount, opt => opt.MapFrom(y => Math.Abs(Convert.ToDecimal(y.Amount))))
            .ForMember(x => x.AmountSpecified, opt => opt.MapFrom(y => true))
            .ForMember(x => x.DetailType, opt => opt.MapFrom(y => LineDetailTypeEnum.SalesItemLineDetail))
            .ForMember(x => x.DetailTypeSpecified, opt => opt.MapFrom(y => true))
            .ForMember(x => x.AnyIntuitObject, opt => opt.ResolveUsing(y => {
                // The company record is found through the contact on the line's parent invoice, so
                // both InvoiceObject and its ContactObject must be loaded before the line is
                // mapped.
                var company = LinqLayer.MyCompany.get_Cache(y.InvoiceObject.ContactObject.CompanyID);
                SalesItemLineDetail det = new SalesItemLineDetail();
                det.ItemRef = new ReferenceType();
                // A line tied to a work code refers to that work code's stored QBOId. A line
                // without one falls back to the company's DefaultSummaryLineItem, whose Key holds
                // the name and whose Value holds the id.
                if (y.WorkCodeObject != null)
                {
                    det.ItemRef.name = y.WorkCodeObject.Description;
                    det.ItemRef.Value = y.WorkCodeObject.QBOId;
                }
                else
                {
                    var accountSettings = Newtonsoft.Json.JsonConvert.DeserializeObject<AccountSettingsDTO>(company.MyCompany2.QBOAccountSettings);
                    // When the settings deserialize to null, the ItemRef object stays in place but
                    // has no name or value.
                    if (accountSettings != null)
                    {
                        det.ItemRef.name = accountSettings.DefaultSummaryLineItem.Key;
                        det.ItemRef.Value = accountSettings.DefaultSummaryLineItem.Value;
                    }
                }

                // Tax codes are set only for companies flagged as Canada edition; for others
                // TaxCodeRef is left unset.
                if (company.MyCompany2.QBOCanadaEdition)
                {
                    // Only the first linked time card decides taxability for the whole line;
                    // a line with no time cards takes the non-taxable code.
                    if (y.AssociatedTimeCards.FirstOrDefault()?.IsTaxable == true)
                    {
                        // Reading TaxRegionID.Value requires the contact to have a tax region; the
                        // line then gets the QBOId of the first entry the region manager yields.
                        var region = new TaxRegionManager(y.InvoiceObject.ContactObject.TaxRegionID.Value);
                        det.TaxCodeRef = new ReferenceType { Value = region.FirstOrDefault().QBOId };
                    }
                    else
                    {
                        // The settings JSON is parsed again here, separately from the item
                        // fallback above, and supplies the default non-taxable code.
                        var accountSettings = Newtonsoft.Json.JsonConvert.DeserializeObject<AccountSettingsDTO>(company.MyCompany2.QBOAccountSettings);
                        if (accountSettings != null)
                            det.TaxCodeRef = new ReferenceType { Value = accountSettings.DefaultNonTaxableItem.Value };

                    }
                }

                // Quantity is converted to decimal here as well as in the ItemLineDetail map; as
                // there, QtySpecified stays false unless the quantity is above 0.
                det.Qty = Convert.ToDecimal(y.Quantity);
                det.QtySpecified = y.Quantity > 0;

                return det;
            }));

            // Invoice and credit memo mappings are kept the same apart from BillEmail, which only
            // the invoice sets.
            CreateMap<LinqLayer.Invoice, Intuit.Ipp.Data.Invoice>()
            .ForMember(x => x.CustomerRef, opt => opt.MapFrom(y => y.ContactObject != null ? new QBOReferenceTypeDTO(y.ContactObject.CompanyName, y.ContactObject.QBOCustomerId) : null))
            .ForMember(x => x.Id, opt => opt.MapFrom(y => String.IsNullOrEmpty(y.QBOId) ? null : y.QBOId))
            .ForMember(x => x.SyncToken, opt => opt.MapFrom(y => String.IsNullOrEmpty(y.QBOSyncToken) ? null : y.QBOSyncToken))
            .ForMember(x => x.DocNumber, opt => opt.MapFrom(y => y.InvoiceNumber))
            .ForMember(x => x.TxnDate, opt => opt.MapFrom(y => y.InvoiceDate))
            .ForMember(x => x.Line, opt => opt.MapFrom(y => y.InvoiceLineItems))
            .ForMember(x => x.BillAddr, opt => opt.ResolveUsing(y =>
            {
                // An invoice without a loaded contact gets no billing address; otherwise the
                // contact's address fields are copied into an AddressDTO.
                if(y.ContactObject == null) return null;
                return new AddressDTO()
                {
                    Line1 = y.ContactObject.AddressLine1,
                    Line2 = y.ContactObject.AddressLine2,
                    Line3 = y.ContactObject.AddressLine3,
                    City = y.ContactObject.City,
                    CountrySubDivisionCode = y.ContactObject.StateName,
                    Country = y.ContactObject.Country,
                    PostalCode = y.ContactObject.ZipCode
                };
            }))
            .ForMember(x => x.BillEmail, opt => opt.ResolveUsing(y =>
            {
                // A missing contact or an email that is empty or only whitespace leaves BillEmail
                // null, so no email object is sent.
                var email = y.ContactObject?.EmailAddress;
                if (String.IsNullOrWhiteSpace(email)) return null;
                return new EmailAddress {  Address = Utility.GetSubString(y.ContactObject.EmailAddress, 100) };
            }))
            .ForMember(x => x.PrintStatus, opt => opt.MapFrom(y => InvoicePrintStatus.NeedToPrint.ToString()))
            .ForMember(x => x.DepositToAccountRef, opt => opt.ResolveUsing(y => {
                // The AccountReceivable entry of the company settings becomes the invoice's
                // DepositToAccountRef; a missing contact or settings that deserialize to null give
                // null.
                if (y.ContactObject == null) return null;
                var settings = MyCompany.get_Cache(y.ContactObject.CompanyID).MyCompany2.QBOAccountSettings;
                var accounts = Newtonsoft.Json.JsonConvert.DeserializeObject<AccountSettingsDTO>(settings);

                if(y.ContactObject != null && accounts != null)
                    return new QBOReferenceTypeDTO(accounts.AccountReceivable.Key, accounts.AccountReceivable.Value);

                return null;
            }))
            .ForMember(x => x.TxnDate, opt => opt.MapFrom(y => y.InvoiceDate))
            .ForMember(x => x.TxnDateSpecified, opt => opt.MapFrom(y => true))
            .ForMember(x => x.FinanceCharge, opt => opt.MapFrom(y => y.FinanceChargeAmount > 0));

            // The credit memo reuses the invoice fields one for one, including the same line
            // mapping and the receivable account lookup.
            CreateMap<LinqLayer.Invoice, CreditMemo>()
            .ForMember(x => x.CustomerRef, opt => opt.MapFrom(y => y.ContactObject != null ? new QBOReferenceTypeDTO(y.ContactObject.CompanyName, y.ContactObject.QBOCustomerId) : null))
            .ForMember(x => x.Id, opt => opt.MapFrom(y => String.IsNullOrEmpty(y.QBOId) ? null : y.QBOId))
            .ForMember(x => x.SyncToken, opt => opt.MapFrom(y => String.IsNullOrEmpty(y.QBOSyncToken) ? null : y.QBOSyncToken))
            .ForMember(x => x.DocNumber, opt => opt.MapFrom(y => y.InvoiceNumber))
            .ForMember(x => x.TxnDate, opt => opt.MapFrom(y => y.InvoiceDate))
            .ForMember(x => x.TxnDateSpecified, opt => opt.MapFrom(y => true))
            .ForMember(x => x.Line, opt => opt.MapFrom(y => y.InvoiceLineItems))
            .ForMember(x => x.BillAddr, opt => opt.ResolveUsing(y =>
            {
                // Same address rule as the invoice: no contact gives no address.
                if (y.ContactObject == null) return null;
                return new AddressDTO()
                {
                    Line1 = y.ContactObject.AddressLine1,
                    Line2 = y.ContactObject.AddressLine2,
                    Line3 = y.ContactObject.AddressLine3,
                    City = y.ContactObject.City,
                    CountrySubDivisionCode = y.ContactObject.StateName,
                    Country = y.ContactObject.Country,
                    PostalCode = y.ContactObject.ZipCode
                };
            }))
            .ForMember(x => x.PrintStatus, opt => opt.MapFrom(y => InvoicePrintStatus.NeedToPrint.ToString()))
            .ForMember(x => x.DepositToAccountRef, opt => opt.ResolveUsing(y => {
                // Same receivable account lookup as the invoice, keyed on the contact's CompanyID.
                if (y.ContactObject == null) return null;
                var settings = MyCompany.get_Cache(y.ContactObject.CompanyID).MyCompany2.QBOAccountSettings;
                var accounts = Newtonsoft.Json.JsonConvert.DeserializeObject<AccountSettingsDTO>(settings);

                if (y.ContactObject != null && accounts != null)
                    return new QBOReferenceTypeDTO(accounts.AccountReceivable.Key, accounts.AccountReceivable.Value);

                return null;
            }))
            .ForMember(x => x.FinanceCharge, opt => opt.MapFrom(y => y.FinanceChargeAmount > 0));
        }

        private void PaymentMapping ()
        {
            // The payment resolvers each look up the company through ContactCompanyID and
            // deserialize its settings on their own, as in the other maps.
            CreateMap<LinqLayer.Payment, Intuit.Ipp.Data.Payment>()
            .ForMember(x => x.PaymentMethodRef, opt => opt.ResolveUsing(y => {
                // A payment method is sent only when all three hold: the type ID is positive, the
                // type record is loaded, and it has a QBOId. Failing any one of them leaves
                // PaymentMethodRef null.
                if(y.PaymentTypeID > 0 && y.PaymentTypeObject != null && !String.IsNullOrEmpty(y.PaymentTypeObject.QBOId))
                {
                    return new ReferenceType
                    {
                        name = y.PaymentTypeObject.PaymentTypeDesc,
                        Value = y.PaymentTypeObject.QBOId
                    };
                }

                return null;
            }))
            .ForMember(x => x.DepositToAccountRef, opt => opt.ResolveUsing(y => {
                var settings = MyCompany.get_Cache(y.ContactCompanyID).MyCompany2.QBOAccountSettings;
                var accounts = Newtonsoft.Json.JsonConvert.DeserializeObject<AccountSettingsDTO>(settings);

                // If the settings deserialize to null, the null-conditional makes the test see
                // null, so no deposit account is set. A deposit account with an empty Value is
                // skipped the same way.
                if(!String.IsNullOrEmpty(accounts?.DepositAccount.Value))
                {
                    return new ReferenceType
                    {
                        name = accounts.DepositAccount.Key,
                        Value = accounts.DepositAccount.Value
                    };
                }

                return null;
            }))
            .ForMember(x => x.ARAccountRef, opt => opt.ResolveUsing(y => {
                var settings = MyCompany.get_Cache(y.ContactCompanyID).MyCompany2.QBOAccountSettings;
                var accounts = Newtonsoft.Json.JsonConvert.DeserializeObject<AccountSettingsDTO>(settings);

                // The receivable account follows the same rule as the deposit account, using the
                // AccountReceivable entry.
                if (!String.IsNullOrEmpty(accounts?.AccountReceivable.Value))
                {
                    return new ReferenceType
                    {
                        name = accounts.AccountReceivable.Key,
                        Value = accounts.AccountReceivable.Value
                    };
                }

                return null;
            }))
            .ForMember(x => x.CustomerRef, opt => opt.ResolveUsing(y => {
                // CustomerRef needs both a positive ContactID and a loaded contact, and uses the
                // contact's CompanyName and QBOCustomerId.
                if(y.ContactID > 0 && y.ContactObject != null)
                {
                    return new ReferenceType
                    {
                        name = y.ContactObject.CompanyName,
                        Value = y.ContactObject.QBOCustomerId
                    };
                }

                return null;
            }))
            .ForMember(x => x.TxnDate, opt => opt.MapFrom(y => y.PaymentDate))
            .ForMember(x => x.TxnDateSpecified, opt => opt.MapFrom(y => true))
            .ForMember(x => x.PaymentRefNum, opt => opt.MapFrom(y => y.CheckCreditCardNumber))
            .ForMember(x => x.TotalAmt, opt => opt.MapFrom(y => Convert.ToDecimal(y.Amount)))
            .ForMember(x => x.TotalAmtSpecified, opt => opt.MapFrom(y => true));

            // A payment type becomes a payment method named from PaymentTypeDesc. Reading
            // fldPaymentCreditCard.Value requires that flag to have a value; true gives
            // "CREDIT_CARD" and false gives "NON_CREDIT_CARD".
            CreateMap<PaymentType, PaymentMethod>()
            .ForMember(x => x.Name, opt => opt.MapFrom(y => y.PaymentTypeDesc))
            .ForMember(x => x.Type, opt => opt.MapFrom(y => y.PaymentTypeTable.fldPaymentCreditCard.Value ? "CREDIT_CARD" : "NON_CREDIT_CARD"));
        }
    }
}
