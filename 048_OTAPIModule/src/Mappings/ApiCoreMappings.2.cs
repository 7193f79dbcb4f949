/*
 * Registers AutoMapper conversions between API messages, platform service requests and responses,
 * and database entities. Employee login messages and string, int and Guid values go through custom
 * converters from the service model. Database rows map to response objects whose phone and address
 * members are tuples built from several flat columns. Calls responses and submit-contact requests
 * map both ways, as does the alternate-contact map.
 */
using api = AlneBex.ServiceModel;
using service = AlneBex.ServiceModel.Platform;
using Db = LinqLayer;
using System;
using AutoMapper;

namespace OTAPI.Module.Mappings
{
    public class ApiCoreMappings : Profile
    {

        /// <summary>
        /// Every map is declared in the constructor, which AutoMapper runs when the profile is
        /// added to a configuration.
        /// </summary>
        public ApiCoreMappings()
        {
            // ConvertUsing hands the whole conversion to the given converter instance, so no
            // member-level rules apply to these two pairs.
            CreateMap<api.Platform.Messages.Employee.EmployeeLoginRequest, service.Employee.Requests.EmployeeAuthenticationRequest>().ConvertUsing(new api.Mappings.Employee.EmployeeAuthenticationFromApi());
            CreateMap<service.Employee.Responses.EmployeeAuthenticationResponse, api.Platform.Messages.Employee.EmployeeLoginResponse>().ConvertUsing(new api.Mappings.Employee.EmployeeAuthenticationToApi());

            // These type converters apply wherever a mapped member needs a string to int, string
            // to Guid or Guid to string conversion in the same configuration.
            CreateMap<string, int>().ConvertUsing(new api.Mappings.StringToInt());
            CreateMap<string, Guid>().ConvertUsing(new api.Mappings.String2Guid());
            CreateMap<Guid, string>().ConvertUsing(new api.Mappings.Guid2String());

            // Each phone member is a tuple of phone type, number and extension. Employees have no
            // extension column here, so the third item is null. YourInfo packs the id, email,
            // password, token key and company id into one five-item tuple.
            CreateMap<Db.Employee, service.Employee.Responses.EmployeeResponse>()
                .ForMember(dest => dest.BussinessPhone, opt => opt.MapFrom(y => new Tuple<api.Enums.PhoneType, string, string>(api.Enums.PhoneType.WorkPhone, y.WorkPhone, null)))
                .ForMember(dest => dest.MobilePhone, opt => opt.MapFrom(y => new Tuple<api.Enums.PhoneType, string, string>(api.Enums.PhoneType.MobilePhone, y.MobilePhone, null)))
                .ForMember(dest => dest.FaxNo, opt => opt.MapFrom(y => new Tuple<api.Enums.PhoneType, string, string>(api.Enums.PhoneType.FaxPhone, y.WorkPhone, null)))
                .ForMember(dest => dest.YourInfo, opt => opt.MapFrom(y => new Tuple<int, string, string, Guid, int>(y.EmployeeID, y.EmailAddress, y.Password, y.TokenKey, y.CompanyID)));

            CreateMap<Db.Calls, service.Calls.Responses.CallsResponse>()
                .ForMember(dest => dest.PhoneNumber, opt => opt.MapFrom(y => new Tuple<api.Enums.PhoneType, string, string>(api.Enums.PhoneType.FaxPhone, y.PhoneNumber, null)));

            // ReverseMap also registers SubmitContact to CallsResponse, matching members by name.
            CreateMap<service.Calls.Responses.CallsResponse, service.Calls.Requests.SubmitContact>()
                .ReverseMap();

            // Address is a seven-item tuple made of three address lines, city, state abbreviation,
            // zip and country. Business phone carries the work extension as its third item.
            CreateMap<Db.AltContact, service.Contacts.Responses.AltContactResponse>()
                .ForMember(dest => dest.Address, opt => opt.MapFrom(y => new Tuple<string, string, string, string, string, string, string>(y.AddressLine1, y.AddressLine2, y.AddressLine3, y.City, y.StateAbbr, y.Zip, y.Country)))
                .ForMember(dest => dest.BusinessPhone, opt => opt.MapFrom(y => new Tuple<api.Enums.PhoneType, string, string>(api.Enums.PhoneType.WorkPhone, y.WorkPhone, y.WorkExt)))
                .ForMember(dest => dest.PersonalPhone, opt => opt.MapFrom(y => new Tuple<api.Enums.PhoneType, string, string>(api.Enums.PhoneType.HomePhone, y.HomePhone, null)))
                .ForMember(dest => dest.MobilePhone, opt => opt.MapFrom(y => new Tuple<api.Enums.PhoneType, string, string>(api.Enums.PhoneType.MobilePhone, y.Mobile, null)))
                .ReverseMap();

            // This uses the same tuple layout as the alternate-contact map, but it reads the
            // ZipCode, WorkPhoneExt and MobileNumber columns, and no reverse map is declared.
            CreateMap<Db.ContactDependant, service.Contacts.Responses.ContactDependantResponse>()
                .ForMember(dest => dest.Address, opt => opt.MapFrom(y => new Tuple<string, string, string, string, string, string, string>(y.AddressLine1, y.AddressLine2, y.AddressLine3, y.City, y.StateAbbr, y.ZipCode, y.Country)))
                .ForMember(dest => dest.BusinessPhone, opt => opt.MapFrom(y => new Tuple<api.Enums.PhoneType, string, string>(api.Enums.PhoneType.WorkPhone, y.WorkPhone, y.WorkPhoneExt)))
                .ForMember(dest => dest.PersonalPhone, opt => opt.MapFrom(y => new Tuple<api.Enums.PhoneType, string, string>(api.Enums.PhoneType.HomePhone, y.HomePhone, null)))
                .ForMember(dest => dest.MobilePhone, opt => opt.MapFrom(y => new Tuple<api.Enums.PhoneType, string, string>(api.Enums.PhoneType.MobilePhone, y.MobileNumber, null)));

            // Only Address is configured here, with StateName as the fifth tuple item. All other
            // members map by name.
            CreateMap<Db.Contact, service.Contacts.Responses.ContactResponse>()
                .ForMember(dest => dest.Address, opt => opt.MapFrom(y => new Tuple<string, string, string, string, string, string, string>(y.AddressLine1, y.AddressLine2, y.AddressLine3, y.City, y.StateName, y.ZipCode, y.Country)));
        }
    }
}
