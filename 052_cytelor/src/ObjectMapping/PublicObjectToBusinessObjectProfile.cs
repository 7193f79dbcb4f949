/*
 * Registers the reverse AutoMapper maps, from portal types back to business objects. DateTime
 * values become NodaTime Instants through ToInstant. Files, payments and payment invoice responses
 * map member by member by name.
 */
using AutoMapper;
using NodaTime;
using cytelor.Business;
using LinqLayer;

namespace cytelor.ObjectMapping {
    public class PublicObjectToBusinessObjectProfile : Profile {
        protected override void Configure() {
            base.CreateMap<System.DateTime, Instant>().ConvertUsing(x => x.ToInstant());
            base.CreateMap<PortalFile, FileObject>();
            base.CreateMap<PortalPayment, PaymentObject>();
            base.CreateMap<LinqLayer.PortalPaymentUtility.PortalPayment, PaymentObject>();
            base.CreateMap<LinqLayer.PortalPaymentUtility.PaymentInvoiceResponse, PortalService.ServiceModel.PaymentInvoiceResponse>();
        }
    }
}
