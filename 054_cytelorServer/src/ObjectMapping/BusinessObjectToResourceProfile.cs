/*
 * Registers AutoMapper conversions from business objects to resources: Instants become Unix
 * timestamps, Durations become minutes, and BlockoutTime maps to BlockoutResource.
 */
using System;
using AutoMapper;
using NodaTime;
using cytelor.Server.Business;
using cytelor.Server.Model;

namespace cytelor.Server.ObjectMapping
{
    public class BusinessObjectToResourceProfile : Profile
    {
        public BusinessObjectToResourceProfile()
        {
        }

        protected override void Configure()
        {
            CreateMap<Instant, Int32>().ConvertUsing(x => x.ToUnixTimestamp());
            // The cast truncates, so 90.5 minutes maps to 90.
            CreateMap<Duration, Int32>().ConvertUsing(x => (Int32)x.ToTimeSpan().TotalMinutes);

            CreateMap<BlockoutTime, BlockoutResource>();
        }
    }
}
