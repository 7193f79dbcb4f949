/*
 * Turns data-layer records (firm, contact, document, category, invoice, payment link and payment
 * info) into the create and update DTOs sent to the portal service, and maps portal payment
 * applications back into PortalPayment objects. All maps are registered together in Configure, and
 * AutoMapper applies them later whenever a matching pair is mapped. Most entries only rename
 * fields or pull values from related objects. Three kinds of work go further: phone fields are
 * reduced to digits and plus signs, the firm address is built from its parts after member mapping,
 * and the payment map looks up its invoice while mapping.
 */
using AutoMapper;
using LinqLayer;
using PortalServiceModel.ViewModels;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using APXPaymentInfo = LinqLayer.APXPaymentInfo;

namespace Portal2.Mappings
{
    public class CoreMappings : Profile
    {
        /// <summary>
        /// AutoMapper calls this once when the profile is loaded. Destination members not named in
        /// a ForMember call are filled by matching names, and Ignore leaves a member at its
        /// default.
        /// </summary>
        protected override void Configure()
        {
            //In Portal Terms this is an Accounting Firm
            CreateMap<MyCompany, CreateFirmDTO>()
                .ForMember(dest => dest.AccountNumber, opt => opt.Ignore())
                .ForMember(dest => dest.FirmName, opt => opt.MapFrom(src => src.MyCompany1.CompanyName))
                .ForMember(dest => dest.Address, opt => opt.Ignore())
                .ForMember(dest => dest.Email, opt => opt.Ignore())
                .ForMember(dest => dest.Phone, opt => opt.MapFrom(src => src.MyCompany1.VoicePhone1))
                .ForMember(dest => dest.SubDomain, opt => opt.MapFrom(src => src.MyCompany2.Portal2SubDomain))
                .ForMember(dest => dest.APXUrl, opt => opt.MapFrom(src => src.MyCompany2.APXURL))
                .AfterMap((src, dest) => {
                    // Runs after member mapping, so it fills the Address that was ignored above.
                    // Each non-empty part before Zip gets a ", " suffix. For example, AddressLine1
                    // "1 Main St", City "Springfield" and Zip "12345" give "1 Main St,
                    // Springfield, 12345". With Zip empty the result ends in ", ". MyCompany1 must
                    // be loaded for this to work.
                    dest.Address = string.Format("{0}{1}{2}{3}{4}{5}",
                        !(string.IsNullOrEmpty(src.MyCompany1.AddressLine1)) ? string.Format("{0}, ", src.MyCompany1.AddressLine1) : string.Empty,
                        !(string.IsNullOrEmpty(src.MyCompany1.AddressLine2)) ? string.Format("{0}, ", src.MyCompany1.AddressLine2) : string.Empty,
                        !(string.IsNullOrEmpty(src.MyCompany1.AddressLine3)) ? string.Format("{0}, ", src.MyCompany1.AddressLine3) : string.Empty,
                        !(string.IsNullOrEmpty(src.MyCompany1.City)) ? string.Format("{0}, ", src.MyCompany1.City) : string.Empty,
                        !(string.IsNullOrEmpty(src.MyCompany1.State)) ? string.Format("{0}, ", src.MyCompany1.State) : string.Empty,
                        !(string.IsNullOrEmpty(src.MyCompany1.Zip)) ? src.MyCompany1.Zip : string.Empty);
                });
            //In Portal Terms this is a Client
            CreateMap<Contact, CreateTaxEntityDTO>()
                .ForMember(dest => dest.FileAs, opt => opt.MapFrom(src => src.CompanyName))
                .ForMember(dest => dest.PrintAs, opt => opt.MapFrom(src => src.PrintAs))
                .ForMember(dest => dest.Firm_AccountNumber, opt => opt.Ignore())
                .ForMember(dest => dest.APXPayerID, opt => opt.MapFrom(src => src.APXPayerID))
                .ForMember(dest => dest.ContactAccountNumber, opt => opt.MapFrom(src => src.AccountNumber))
                .ForMember(dest => dest.State, opt => opt.MapFrom(src => src.StateName))
                .ForMember(dest => dest.Email, opt => opt.MapFrom(src => src.EmailAddress))
                .ForMember(dest => dest.Website, opt => opt.MapFrom(src => src.WebAddress))
                .ForMember(dest => dest.Facebook, opt => opt.MapFrom(src => src.FacebookPage))
                .ForMember(dest => dest.LinkedIn, opt => opt.MapFrom(src => src.LinkedInPage))
                .ForMember(dest => dest.Twitter, opt => opt.MapFrom(src => src.TwitterPage))
                .ForMember(dest => dest.WorkPhone, opt => opt.MapFrom(src => Regex.Replace(src.WorkPhone ?? "", @"[^0-9+]", "")))
                .ForMember(dest => dest.HomePhone, opt => opt.MapFrom(src => Regex.Replace(src.HomePhone ?? "", @"[^0-9+]", "")))
                .ForMember(dest => dest.Fax, opt => opt.MapFrom(src => Regex.Replace(src.FaxPhone ?? "", @"[^0-9+]", "")))
                .ForMember(dest => dest.MobilePhone, opt => opt.MapFrom(src => Regex.Replace(src.MobilePhone ?? "", @"[^0-9+]", "")))
                .ForMember(dest => dest.AltPhone, opt => opt.MapFrom(src => Regex.Replace(src.ExtraPhone1 ?? "", @"[^0-9+]", "")))
                .ForMember(dest => dest.InternationalPhone, opt => opt.MapFrom(src => Regex.Replace(src.IntPhone ?? "", @"[^0-9+]", "")))
                .ForMember(dest => dest.APXSurchargeClient, opt => opt.MapFrom(src => src.ContactTable.APXSurchargeClient));
            // Same as the create map except that ID comes from TaxEntityID and Firm_AccountNumber
            // is left to name matching. In both maps each phone value is null-coalesced to "" and
            // every character other than a digit or "+" is removed. So "(555) 123-4567" becomes
            // "5551234567" and "+1 555.123" becomes "+1555123". A "+" is kept wherever it appears,
            // not only at the start.
            CreateMap<Contact, UpdateTaxEntityDTO>()
                .ForMember(dest => dest.ID, opt => opt.MapFrom(src=> src.TaxEntityID))
                .ForMember(dest => dest.FileAs, opt => opt.MapFrom(src => src.CompanyName))
                .ForMember(dest => dest.PrintAs, opt => opt.MapFrom(src => src.PrintAs))
                .ForMember(dest => dest.APXPayerID, opt => opt.MapFrom(src => src.APXPayerID))
                .ForMember(dest => dest.ContactAccountNumber, opt => opt.MapFrom(src => src.AccountNumber))
                .ForMember(dest => dest.State, opt => opt.MapFrom(src => src.StateName))
                .ForMember(dest => dest.Email, opt => opt.MapFrom(src => src.EmailAddress))
                .ForMember(dest => dest.Website, opt => opt.MapFrom(src => src.WebAddress))
                .ForMember(dest => dest.Facebook, opt => opt.MapFrom(src => src.FacebookPage))
                .ForMember(dest => dest.LinkedIn, opt => opt.MapFrom(src => src.LinkedInPage))
                .ForMember(dest => dest.Twitter, opt => opt.MapFrom(src => src.TwitterPage))
                //We sanitized the phone numbers throughout the system to make sure only numbers and a leading + are passed
                //To be passed to the APX Phone Parser  
                .ForMember(dest => dest.WorkPhone, opt => opt.MapFrom(src => Regex.Replace(src.WorkPhone ?? "", @"[^0-9+]", "")))
                .ForMember(dest => dest.HomePhone, opt => opt.MapFrom(src => Regex.Replace(src.HomePhone ?? "", @"[^0-9+]", "")))
                .ForMember(dest => dest.Fax, opt => opt.MapFrom(src => Regex.Replace(src.FaxPhone ?? "", @"[^0-9+]", "")))
                .ForMember(dest => dest.MobilePhone, opt => opt.MapFrom(src => Regex.Replace(src.MobilePhone ?? "", @"[^0-9+]", "")))
                .ForMember(dest => dest.AltPhone, opt => opt.MapFrom(src => Regex.Replace(src.ExtraPhone1 ?? "", @"[^0-9+]", "")))
                .ForMember(dest => dest.InternationalPhone, opt => opt.MapFrom(src => Regex.Replace(src.IntPhone ?? "", @"[^0-9+]", "")))
                .ForMember(dest => dest.APXSurchargeClient, opt => opt.MapFrom(src => src.ContactTable.APXSurchargeClient));
                
            //Portal2 Mappings for Documents, Invoices, and Payments
            CreateMap<Document, CreateDocumentDTO>()
                .ForMember(dest => dest.FileName, opt => opt.MapFrom(src => src.FileName))
                .ForMember(dest => dest.MediaType, opt => opt.MapFrom(src => src.FileExtension))
                .ForMember(dest => dest.DocumentCategory_ID, opt => opt.MapFrom(src => src.FileTypeID));
            // Matches the create document map but also carries ID from Portal2ID. MediaType is
            // filled from the file extension, not from a content type.
            CreateMap<Document, UpdateDocumentDTO>()
                .ForMember(dest => dest.ID, opt => opt.MapFrom(src => src.Portal2ID))
                .ForMember(dest => dest.FileName, opt => opt.MapFrom(src => src.FileName))
                .ForMember(dest => dest.MediaType, opt => opt.MapFrom(src => src.FileExtension))
                .ForMember(dest => dest.DocumentCategory_ID, opt => opt.MapFrom(src => src.FileTypeID));

            //Document Categories are doc types. APX Portal is the within the DIV Table
            CreateMap<DocCategory, CreateDocumentCategoryDTO>()
                .ForMember(dest => dest.ID, opt => opt.MapFrom(src => src.PortalID))
                .ForMember(dest => dest.Description, opt => opt.MapFrom(src => src.Description));
            // Identical to the create category map. Both take ID from PortalID, so the local
            // record must already hold its portal ID for the DTO to point at the right category.
            CreateMap<DocCategory, DocumentCategoryDTO>()
                .ForMember(dest => dest.ID, opt => opt.MapFrom(src => src.PortalID))
                .ForMember(dest => dest.Description, opt => opt.MapFrom(src => src.Description));
            

            // TaxEntity_ID is read through ContactObject, so the invoice's contact must be loaded
            // before mapping. Convert.ToInt64 turns InvoiceNumber into a long, and a value it
            // cannot convert makes the mapping throw.
            CreateMap<Invoice, CreateInvoiceDTO>()
                .ForMember(dest => dest.TaxEntity_ID, opt => opt.MapFrom(src => src.ContactObject.TaxEntityID))
                //Portal Balance does not subtract APX payments and PaymentApplications until the object is refreshed
                .ForMember(dest => dest.Balance, opt => opt.MapFrom(src => src.Balance))
                .ForMember(dest => dest.InvoiceDate, opt => opt.MapFrom(src => src.InvoiceDate))
                .ForMember(dest => dest.InvoiceNumber, opt => opt.MapFrom(src => Convert.ToInt64(src.InvoiceNumber)))
                .ForMember(dest => dest.InvoiceTotal, opt => opt.MapFrom(src => src.Invoice_Total))
                .ForMember(dest => dest.PayNowURL, opt => opt.MapFrom(src => src.APXPayNowLink))
                .ForMember(dest => dest.PayNowExpirationDate, opt => opt.MapFrom(src => src.PayNowExpiryDate));

            // Update counterpart of the create invoice map, with ID from Portal2ID. The contact's
            // ID goes to TaxEntityID here, while the create DTO uses TaxEntity_ID.
            CreateMap<Invoice, UpdateInvoiceDTO>()
                .ForMember(dest => dest.ID, opt => opt.MapFrom(src => src.Portal2ID))
                .ForMember(dest => dest.TaxEntityID, opt => opt.MapFrom(src => src.ContactObject.TaxEntityID))
                .ForMember(dest => dest.Balance, opt => opt.MapFrom(src => src.Balance))
                .ForMember(dest => dest.InvoiceDate, opt => opt.MapFrom(src => src.InvoiceDate))
                .ForMember(dest => dest.InvoiceNumber, opt => opt.MapFrom(src => Convert.ToInt64(src.InvoiceNumber)))
                .ForMember(dest => dest.InvoiceTotal, opt => opt.MapFrom(src => src.Invoice_Total))
                .ForMember(dest => dest.PayNowURL, opt => opt.MapFrom(src => src.APXPayNowLink))
                .ForMember(dest => dest.PayNowExpirationDate, opt => opt.MapFrom(src => src.PayNowExpiryDate))
                ;

            // Only amount and date are renamed. Any invoice or payment identifiers on the DTO are
            // filled by matching names or not at all.
            CreateMap<PaymentInvoice, CreatePaymentApplicationDTO>()
                .ForMember(dest => dest.PaymentAmount, opt => opt.MapFrom(src => src.PIAmount))
                .ForMember(dest => dest.AppliedDate, opt => opt.MapFrom(src => src.PIDate))
                ;

            // Same as the create application map plus ID from Portal2ID.
            CreateMap<PaymentInvoice, UpdatePaymentApplicationDTO>()
                .ForMember(dest => dest.ID, opt => opt.MapFrom(src => src.Portal2ID))
                .ForMember(dest => dest.PaymentAmount, opt => opt.MapFrom(src => src.PIAmount))
                .ForMember(dest => dest.AppliedDate, opt => opt.MapFrom(src => src.PIDate));

            // Runs in the opposite direction from the maps above, from a portal DTO into the local
            // payment type. Source is always the constant "APX" and IsPortal2Payment is always
            // true, whatever the DTO holds.
            CreateMap<PaymentApplicationDTO, PortalPaymentUtility.PortalPayment>()
                .ForMember(dest => dest.Id, opt => opt.MapFrom(src => src.ID))
                .ForMember(dest => dest.InvoiceId, opt => opt.MapFrom(src => src.InvoiceID))
                .ForMember(dest => dest.Amount, opt => opt.MapFrom(src => src.PaymentAmount))
                .ForMember(dest => dest.Info, opt => opt.MapFrom(src => src.APXPaymentInfo))
                .ForMember(dest => dest.CreatedAt, opt => opt.MapFrom(src => src.AppliedDate))
                .ForMember(dest => dest.Source, opt => opt.UseValue("APX"))
                .ForMember(dest => dest.IsPortal2Payment, opt => opt.UseValue(true))
                .AfterMap((src, dest) => {
                    // Each payment mapped this way makes its own call to GetInvoiceFromPortalID
                    // with the DTO's InvoiceID, so mapping a list makes one lookup per item.
                    var invoice = PortalPaymentUtility.GetInvoiceFromPortalID(true, src.InvoiceID);
                    // When no invoice is found, this block does not set UserId and Applications,
                    // so they keep whatever the member mapping left.
                    if(invoice != null) {
                        // The user is taken from the invoice's contact, so the invoice's
                        // ContactObject must be present.
                        dest.UserId = invoice.ContactObject.TaxEntityID;
                        // Builds one application that mirrors the payment itself: the same ID, the
                        // same invoice and the whole amount, with PaymentId fixed at 0. For
                        // example, a PaymentAmount of 125.5 on invoice 42 gives a single
                        // application of 125.5m against invoice 42.
                        var application = new PortalPaymentUtility.PaymentInvoiceResponse
                        {
                            Id = src.ID,
                            PaymentId = 0,
                            InvoiceId = src.InvoiceID,
                            Amount = (decimal)src.PaymentAmount
                        };
                        // Assigns a new one-item list and replaces any Applications value set
                        // earlier in the mapping.
                        dest.Applications = new List<PortalPaymentUtility.PaymentInvoiceResponse> { application }; 
                    }
                }
                );

            // Has no member rules, so every destination member is filled by name from the source.
            // The APXPaymentInfo alias at the top makes the source LinqLayer's type.
            CreateMap<APXPaymentInfo, CreateAPXPaymentMethodDTO>();
        }
    }
}
