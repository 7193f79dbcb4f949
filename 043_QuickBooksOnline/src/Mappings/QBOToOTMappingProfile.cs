/*
 * Registers AutoMapper maps between Intuit data entities (customers, accounts, items, tax codes,
 * employees, invoices, payments, company) and the program's Contact entity and DTO types. When the
 * profile is configured, Configure calls DoMappings, which runs each private mapping method in
 * turn. Most maps add ReverseMap, so DTOs can be turned back into Intuit entities, but the
 * Employee and Company maps work in one direction only. Nested Intuit objects such as phone,
 * email, web and billing-address records are flattened to plain strings, with a null check on each
 * one.
 */
using AutoMapper;
using Intuit.Ipp.Data;
using LinqLayer;
using QuickBooksOnline.DTO;
using System;

namespace QuickBooksOnline.Mappings
{
    public class QBOToOTMappingProfile : Profile
    {
        /// <summary>
        /// The base configuration runs first, and then this profile's maps are added to it.
        /// </summary>
        protected override void Configure()
        {
            base.Configure();
            DoMappings();
        }
        public void DoMappings()
        {
            ContactMapping();
            AccountMapping();
            WorkCodeMapping();
            TaxCodeMapping();
            EmployeeMapping();
            InvoiceMapping();
            PaymentMapping();
            CompanyMapping();
        }


        /// <summary>
        /// Members without an explicit ForMember on these maps are filled by AutoMapper's matching
        /// of property names.
        /// </summary>
        private void ContactMapping()
        {
            // Every missing nested object becomes string.Empty rather than null on Contact. For
            // example, a customer with no BillAddr gets empty AddressLine1 through ZipCode. The
            // Intuit Id and SyncToken are carried over as QBOCustomerId and QBOSyncToken.
            CreateMap<Customer, Contact>()
                .ForMember(x => x.FirstName, opt => opt.ResolveUsing(y => { return y.GivenName; }))
                .ForMember(x => x.ContactMiddleInitial, opt => opt.ResolveUsing(y => { return y.MiddleName; }))
                .ForMember(x => x.LastName, opt => opt.ResolveUsing(y => { return y.FamilyName; }))
                .ForMember(x => x.PrintAs, opt => opt.ResolveUsing(y => { return y.DisplayName; }))
                .ForMember(x => x.PrintAs, opt => opt.ResolveUsing(y => y.PrintOnCheckName))
                .ForMember(x => x.Current, opt => opt.ResolveUsing(y => y.Active))
                .ForMember(x => x.MainPhone, opt => opt.ResolveUsing(y => y.PrimaryPhone != null ? y.PrimaryPhone.FreeFormNumber : string.Empty))
                .ForMember(x => x.ExtraPhone1, opt => opt.ResolveUsing(y => y.AlternatePhone != null ? y.AlternatePhone.FreeFormNumber : string.Empty))
                .ForMember(x => x.MobilePhone, opt => opt.ResolveUsing(y => y.Mobile != null ? y.Mobile.FreeFormNumber : string.Empty))
                .ForMember(x => x.FaxPhone, opt => opt.ResolveUsing(y => y.Fax != null ? y.Fax.FreeFormNumber : string.Empty))
                .ForMember(x => x.EmailAddress, opt => opt.ResolveUsing(y => y.PrimaryEmailAddr != null ? y.PrimaryEmailAddr.Address : string.Empty))
                .ForMember(x => x.WebAddress, opt => opt.ResolveUsing(y => y.WebAddr != null ? y.WebAddr.URI : string.Empty))
                .ForMember(x => x.TaxRegionDescription, opt => opt.ResolveUsing(y => y.DefaultTaxCodeRef != null ? y.DefaultTaxCodeRef.name : string.Empty))
                .ForMember(x => x.AddressLine1, opt => opt.ResolveUsing(y => y.BillAddr != null ? y.BillAddr.Line1 : string.Empty))
                .ForMember(x => x.AddressLine2, opt => opt.ResolveUsing(y => y.BillAddr != null ? y.BillAddr.Line2 : string.Empty))
                .ForMember(x => x.AddressLine3, opt => opt.ResolveUsing(y => y.BillAddr != null ? y.BillAddr.Line3 : string.Empty))
                .ForMember(x => x.City, opt => opt.ResolveUsing(y => y.BillAddr != null ? y.BillAddr.City : string.Empty))
                .ForMember(x => x.StateName, opt => opt.ResolveUsing(y => y.BillAddr != null ? y.BillAddr.CountrySubDivisionCode : string.Empty))
                .ForMember(x => x.Country, opt => opt.ResolveUsing(y => y.BillAddr != null ? y.BillAddr.Country : string.Empty))
                .ForMember(x => x.ZipCode, opt => opt.ResolveUsing(y => y.BillAddr != null ? y.BillAddr.PostalCode : string.Empty))
                .ForMember(x => x.QBOCustomerId, opt => opt.ResolveUsing(y => y.Id))
                .ForMember(x => x.QBOSyncToken, opt => opt.ResolveUsing(y => y.SyncToken))
                .ReverseMap();

            // Only the name fields need explicit rules, because GivenName and FamilyName differ
            // from FirstName and LastName. All other members are matched by name.
            CreateMap<Customer, ContactDTO>()
                .ForMember(x => x.FirstName, opt => opt.MapFrom(y => y.GivenName))
                .ForMember(x => x.LastName, opt => opt.MapFrom(y => y.FamilyName))
                .ReverseMap();

            // Every member is matched by name, with no custom rules.
            CreateMap<PhysicalAddress, AddressDTO>()
                 .ReverseMap();

            CreateMap<Customer, FullContactDTO>()
                .ForMember(x => x.PrimaryPhone, opt => opt.ResolveUsing(y =>
                {
                    return y.PrimaryPhone == null ? null : y.PrimaryPhone.FreeFormNumber;
                }))
                .ForMember(x => x.AlternatePhone, opt => opt.ResolveUsing(y =>  
                { 
                    return y.AlternatePhone == null? null : y.AlternatePhone.FreeFormNumber ;  
                })) 
                .ForMember(x => x.Mobile, opt => opt.ResolveUsing(y => 
                { 
                    return y.Mobile == null ? null : y.Mobile.FreeFormNumber ;  
                })) 
                .ForMember(x => x.Fax, opt => opt.ResolveUsing(y => 
                { 
                    return y.Fax == null ? null : y.Fax.FreeFormNumber ;  
                }))
                .ForMember(x => x.PrimaryEmailAddr, opt => opt.ResolveUsing(y =>
                {
                    return y.PrimaryEmailAddr == null ? null : y.PrimaryEmailAddr.Address;
                }))
                .ForMember(x => x.WebAddr, opt => opt.ResolveUsing(y =>
                {
                    return y.WebAddr == null ? null : y.WebAddr.URI;
                }))
                .ForMember(x => x.Balance, opt => opt.MapFrom(y => Convert.ToDouble(y.Balance)))
                .ReverseMap();
        }

        private void AccountMapping()
        {
            // Every member is matched by name, in both directions.
            CreateMap<Account, DTO.AccountDTO>().ReverseMap();
        }
        private void CompanyMapping()
        {
            // There is no ReverseMap, so a CompanyDTO cannot be mapped back to a Company through
            // this profile.
            CreateMap<Company, CompanyDTO>()
                .ForMember(x => x.CompanyName, opt => opt.MapFrom(y => y.CompanyName));

        }
        private void WorkCodeMapping()
        {
            // UnitPrice is converted to double, and the other item members are matched by name.
            CreateMap<Item, DTO.ItemDTO>()
                .ForMember(x => x.UnitPrice, opt => opt.MapFrom(y => Convert.ToDouble(y.UnitPrice)))
                .ReverseMap();

            // The Intuit reference type uses lower-case name and type members, so these are mapped
            // explicitly onto Name and Type.
            CreateMap<ReferenceType, DTO.QBOReferenceTypeDTO>()
                .ForMember(x => x.Name, opt => opt.MapFrom(y => y.name))
                .ForMember(x => x.Value, opt => opt.MapFrom(y => y.Value))
                .ForMember(x => x.Type, opt => opt.MapFrom(y => y.type))
                .ReverseMap();
        }
        private void TaxCodeMapping()
        {
            CreateMap<TaxCode, DTO.TaxCodeDTO>()
                .ReverseMap();
        }
        private void EmployeeMapping()
        {
            // This map is one-way only. A missing phone, mobile or email record becomes
            // string.Empty.
            CreateMap<Intuit.Ipp.Data.Employee, DTO.EmployeeDTO>()
                   .ForMember(x => x.PrimaryPhone, opt => opt.MapFrom(y => y.PrimaryPhone != null ?  y.PrimaryPhone.FreeFormNumber: string.Empty))
                   .ForMember(x => x.Mobile, opt => opt.MapFrom(y => y.Mobile != null? y.Mobile.FreeFormNumber : string.Empty))
                   .ForMember(x => x.PrimaryEmailAddr, opt => opt.MapFrom(y => y.PrimaryEmailAddr != null ? y.PrimaryEmailAddr.Address : string.Empty));


        }
        private void InvoiceMapping()
        {
            // The invoice, line and linked-transaction maps use name matching only, and each one
            // is reversible.
            CreateMap<Intuit.Ipp.Data.Invoice, DTO.InvoiceDTO>()
              .ReverseMap();

            CreateMap<Line, DTO.InvoiceLineItemDTO>()
                .ReverseMap();

            CreateMap<LinkedTxn, DTO.LinkedTxnDTO>()
                .ReverseMap();
        }

        private void PaymentMapping()
        {
            // Payment methods and payments are mapped purely by matching names, in both
            // directions.
            CreateMap<PaymentMethod, DTO.PaymentMethodDTO>()
                .ReverseMap();

            CreateMap<Intuit.Ipp.Data.Payment, DTO.PaymentDTO>()
                .ReverseMap();
        }
    }
}
