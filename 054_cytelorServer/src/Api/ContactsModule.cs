/*
 * Serves the contact endpoints for listing, fetching by id, searching by passphrase, creating and
 * updating. Each handler opens a unit of work with util.BeginWork(Context), checks the caller's
 * role or access to the contact, and then reads or writes through work.Db, mapping entities to
 * resources with the mapping service. An update is not written to the contact row itself. It goes
 * into a per-contact update queue item, and GetContact returns that item in preference to the
 * stored contact. After an update is saved, the contact is refreshed over the network service and
 * a notification is pushed.
 */
namespace cytelor.Server.Api
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Net;
    using Nancy;
    using Nancy.ModelBinding;
    using HttpStatusCode = Nancy.HttpStatusCode;
    using cytelor.Data;
    using Nancy.Security;
    using cytelor.Server.Infrastructure;
    using cytelor.Server.Model;
    using cytelor.Server.Network;
    using cytelor.Server.Validation;

    using Ninject;
    using linq = LinqLayer;
    using Data;
    using System.Data;
    using cytelor.Server.Messaging;

    /// <summary>
    /// Provides contacts mapping service for WebPortal back-office administration area.
    /// </summary>
    public class ContactsModule : NancyModule
    {
        private readonly INancyUtility util;
        private readonly cytelor.ObjectMapping.IMappingService mapper;
        private readonly IFullContactValidator validator;
        private readonly IModelHandler model;
        private readonly INetworkService net;
        private readonly INotificationHandler notification;
        private readonly IDbService dbService;
        private readonly IDbContext dbCtx;

        /// <summary>
        /// v2.0 spec-compliant module for clients
        /// </summary>
        /// <param name="util"></param>
        /// <param name="mapper"></param>
        /// <param name="validator"></param>
        public ContactsModule(
            INancyUtility util,
            cytelor.ObjectMapping.IMappingService mapper,
            IFullContactValidator validator,
            INetworkService net,
            INotificationHandler notification,
            IDbService dbService,
            IDbContext dbCtx)
        {
            this.util = util;
            this.mapper = mapper;
            this.validator = validator;
            // The model handler comes from util for this module and is used only in UpdateContact
            // for binding and validation.
            this.model = util.GetModelHandler(this);
            this.net = net;
            this.notification = notification;
            this.dbService = dbService;
            this.dbCtx = dbCtx;

            // The {id:int} constraint means a non-integer id does not match these routes. POST
            // calls SaveContact with its default id of 0.
            Get["/contacts"] = _ => GetContacts();
            Get["/contacts/{id:int}"] = c => GetContact(c.id);
            Get["/contacts/phrase/{pass}"] = c => GetContactByPhrase(c.pass);

            Put["/contacts/{id:int}"] = c => UpdateContact(c.id);

            Post["/contacts"] = _ => SaveContact();
        }

        #region MapAPI v2.0

        public object GetContacts()
        {
            using (var work = util.BeginWork(Context))
            {
                if (work.IsAuthorizedStaff)
                {
                    // Staff get every contact, ordered by company name, projected to the light
                    // resource before work.Query.Apply runs.
                    var contacts = work.Db.Query(x => x.tblContacts).OrderBy(x => x.fldCompanyName);
                    return work.Query.Apply(contacts.Project<LinqLayer.tblContact, LightContactResource>(mapper));
                }
                else if (work.IsAuthorizedClient)
                {
                    // The client's contact IDs are materialized into a list so the database query
                    // can filter by membership in it.
                    var contactsList = work.Contacts.Select(x => x.ContactID).ToList();
                    var clientContacts = work.Db.Query(
                        db => db.tblContacts.Where(
                            c => contactsList.Contains(c.fldContactID)));
                    return work.Query.Apply(clientContacts.Project<LinqLayer.tblContact, LightContactResource>(mapper));
                }

                // A caller who is neither authorized staff nor an authorized client gets 403.
                return HttpStatusCode.Forbidden;
            }
        }

        public object GetContact(int id)
        {
            using (var work = util.BeginWork(Context))
            {
                if (!work.HasAccessToContact(id))
                    return HttpStatusCode.Forbidden;

                // A pending queued update takes precedence, so the caller sees their submitted
                // changes instead of the stored record.
                var queued = work.Db.GetContactUpdateQueue(id);
                if (queued != null)
                    return mapper.Map<FullContactResource>(queued);

                return mapper.Map<FullContactResource>(work.Db.GetContact(id));
            }
        }

        public object GetContactByPhrase(string passphrase)
        {
            using (var work = util.BeginWork(Context))
            {
                // Only a non-null employee is required here, not the staff or client checks used
                // elsewhere.
                if (work.Employee == null)
                    return HttpStatusCode.Forbidden;

                // Matches the email exactly, or the SSN or FEIN with dashes removed, so a stored
                // value of 12-3456789 matches the passphrase 123456789. This uses its own
                // ContactManager rather than work.Db.
                List<LightContactResource> model = new linq.ContactManager().LoadQuery(d => d.tblContacts)
                    .Where(w => w.EmailAddress == passphrase ||
                        w.SocialSecurityNum.Replace("-", "") == passphrase ||
                        w.FEIN.Replace("-", "") == passphrase)
                    .Select(d => mapper.Map<LightContactResource>(d)).ToList();

                // An empty result returns 404 instead of an empty list.
                return model.Count > 0 ? (object)model : HttpStatusCode.NotFound;
            }
        }

        /// <summary>
        /// Save contact work
        /// </summary>
        /// <param name="id">ID of contact</param>
        public object SaveContact(int id = 0)
        {
            using (var work = util.BeginWork(Context))
            {
                if (!work.IsAuthorizedStaff)
                    return HttpStatusCode.Forbidden;

                // The JSON body is mapped straight onto a new contact entity created by work.Db,
                // and SaveChanges persists it.
                var model = this.Request.Body.ReadAsJson<CreateContactResource>();
                var dbContact = work.Db.CreateNewContact();
                mapper.Map(model, dbContact);
                
                work.Db.SaveChanges();

                return HttpStatusCode.NoContent;
            }
        }
        
        public object UpdateContact(int id)
        {
            using (var work = util.BeginWork(Context))
            {
                if (!work.HasAccessToContact(id))
                    return HttpStatusCode.Forbidden;

                // Binding failures and validation failures both fall through to model.BadRequest
                // at the end.
                var validated = model.BindAndValidate(validator);
                if (validated.IsValid)
                {
                    // The body id must equal the route id, so PUT /contacts/5 with a body id of 7
                    // returns 400.
                    if (validated.Model.id != id)
                        return HttpStatusCode.BadRequest;

                    var contact = work.Db.GetContact(id);
                    if (contact == null)
                        return HttpStatusCode.NotFound; // ok

                    // An existing queued item is reused when there is one, so repeated updates
                    // overwrite the same pending entry.
                    var update = work.Db.GetContactUpdateQueue(id) ?? work.Db.CreateNewContactUpdateItem();
                    mapper.Map(validated.Model, update);
                    // ContactID is set after mapping, so the contact being updated is fixed by the
                    // stored contact rather than by anything in the body.
                    update.ContactID = contact.ContactID;

                    if (validated.Model.state != null)
                    {
                        var st = work.Db.GetStateByName(validated.Model.state);
                        // An unknown state name stores 0. A null state leaves whatever the mapper
                        // set.
                        update.State = st != null ? st.StateID : 0;
                    }

                    work.Db.SaveChanges();

                    // The refresh runs after SaveChanges, so it follows the persisted update.
                    net.Global.RefreshContact(contact.ContactID);

                    NotificationInfo notice = new NotificationInfo
                    {
                        aimiTitle = "Client Updated",
                        aimiMessage = string.Format("{0} has updated their information.", contact.CompanyName),
                        aimiUrl = ""
                    };
                    // The notification is keyed by the route id, and its message names the stored
                    // company name.
                    notification.Push("Portal.ClientInformationUpdated", notice, id);

                    return HttpStatusCode.NoContent;
                }

                return model.BadRequest(validated);
            }
        }
        #endregion
    }
}
