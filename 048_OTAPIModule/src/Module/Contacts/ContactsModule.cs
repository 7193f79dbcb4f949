/*
 * Serves contacts under otapi/contacts: a contact list, two lookup lists for titles and images,
 * and update and create routes. Unlike the sibling modules it reads PUT and POST bodies by hand,
 * turning the raw stream into a string and parsing it with Json.NET, and it converts the contact
 * list through AutoMapper before returning it. Both injected dependencies are stored before the
 * route lambdas that use them are registered. Any exception inside a handler becomes a 400
 * carrying the exception message.
 */
using System;
using System.Collections.Generic;
using AutoMapper;
using Nancy;
using Nancy.Extensions;
using Nancy.IO;
using Newtonsoft.Json;
using OTAPI.Module.Services.Contacts;
using AlneBex.ServiceModel.Http.Requests.OTAPI.Contacts;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;

namespace OTAPI.Module.Module.Contacts
{
    public class ContactsModule : NancyModule
    {
        private readonly IMappingEngine _mapper;
        private readonly IContactService _contactsService;
        public ContactsModule(IMappingEngine mapper, IContactService contactsService)
            : base("otapi/contacts")
        {
            _mapper = mapper;
            _contactsService = contactsService;
            #region Get
            Get["/"] = args =>
            {
                try
                {
                    // Map<IList<ContactModel>> converts the service result into ContactModel
                    // items; if AutoMapper has no mapping for the source type it throws, and that
                    // too comes back as a 400.
                    return _mapper.Map<IList<ContactModel>>(_contactsService.GetContacts(Context));
                }
                catch (System.Exception ex)
                {
                    return new Response
                    {
                        StatusCode = HttpStatusCode.BadRequest,
                        ReasonPhrase = ex.Message,
                    };
                }
            };
            #endregion
            #region Titles
            Get["/titles"] = args =>
            {
                try
                {
                    // Titles, like images below, are returned exactly as the service gives them,
                    // with no mapping step.
                    return _contactsService.GetContactTitles(Context);
                }
                catch (System.Exception ex)
                {
                    return new Response
                    {
                        StatusCode = HttpStatusCode.BadRequest,
                        ReasonPhrase = ex.Message,
                    };
                }
            };
            #endregion
            #region Images
            Get["/images"] = args =>
            {
                try
                {
                    return _contactsService.GetContactImages(Context);
                }
                catch (System.Exception ex)
                {
                    return new Response
                    {
                        StatusCode = HttpStatusCode.BadRequest,
                        ReasonPhrase = ex.Message,
                    };
                }
            };
            #endregion
            #region Put
            Put["/{contactextid}"] = args =>
            {
                try
                {
                    // The body stream is read into a string so that Json.NET, not Nancy's model
                    // binder, decides how the JSON is deserialized.
                    string jsonRequest = RequestStream.FromStream(Request.Body).AsString();
                    // An empty body makes DeserializeObject return null, so reading
                    // request.ContactExtId on the next line throws and the client receives a 400.
                    var request = JsonConvert.DeserializeObject<UpdateContactDetailsRequest>(jsonRequest);
                    _contactsService.UpdateContact(request.ContactExtId, request.Contact);
                    return HttpStatusCode.OK;
                }
                catch (System.Exception ex)
                {
                    return new Response
                    {
                        StatusCode = HttpStatusCode.BadRequest,
                        ReasonPhrase = ex.Message,
                    };
                }
            };
            #endregion
            #region Post
            Post["/"] = args =>
            {
                try
                {
                    string jsonRequest = RequestStream.FromStream(Request.Body).AsString();
                    var request = JsonConvert.DeserializeObject<UpdateContactDetailsRequest>(jsonRequest);
                    // Creation also parses the body as UpdateContactDetailsRequest; only its
                    // Contact property is passed on, and the service's return value becomes the
                    // response body.
                    return _contactsService.CreateContact(request.Contact);
                }
                catch (System.Exception ex)
                {
                    return new Response
                    {
                        StatusCode = HttpStatusCode.BadRequest,
                        ReasonPhrase = ex.Message,
                    };
                }
            };
            #endregion
        }
    }
}
