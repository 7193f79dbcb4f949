/*
 * Registers AutoMapper maps from business objects to portal-facing types. NodaTime Instants become
 * DateTime values through ToLocalTime. Files, payments and payment invoice responses map member by
 * member by name.
 */
using AutoMapper;
using NodaTime;
using cytelor.Business;
using static LinqLayer.PortalPaymentUtility;
using System;

namespace cytelor.ObjectMapping {
    public class BusinessObjectToPublicObjectProfile : Profile {
        protected override void Configure() {
            base.CreateMap<Instant, DateTime>().ConvertUsing(x => x.ToLocalTime());
            base.CreateMap<FileObject, PortalFile>();
            base.CreateMap<PaymentObject, PortalPayment>();
            base.CreateMap<PaymentObject, LinqLayer.PortalPaymentUtility.PortalPayment>();
            base.CreateMap<PortalService.ServiceModel.PaymentInvoiceResponse, LinqLayer.PortalPaymentUtility.PaymentInvoiceResponse>();
            // PostedAt is filled from the message's CreatedAt rather than from a member with the
            // same name.
            base.CreateMap<MessageObject, PortalMessage>().ForMember(x => x.PostedAt, x => x.MapFrom(y => y.CreatedAt));
        }
    }
}
