/*
 * Keeps local contacts in step with a remote portal's users and projects, turning contacts into
 * request objects with the mapping service and sending them through the HTTP client. Updates try a
 * PUT first and fall back to creating the user on a 404. Creation builds a welcome email from a
 * template and embeds it in the create request. A 409 for an existing client adopts that portal
 * user and can regroup its projects under a new parent. Portal IDs learned along the way are
 * written onto the passed contact, and they persist only where a unit of work around that contact
 * saves them, as GetOrAdd(int) does.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using LinqLayer;
using cytelor.Data;
using cytelor.Http;
using cytelor.ObjectMapping;
using PortalService.ServiceModel;

namespace cytelor.Business
{
    /// <summary>
    /// Each database access opens its own unit of work through db rather than sharing one across
    /// calls.
    /// </summary>
    public class ContactHandler : IContactHandler
    {
        private readonly IHttpClient http;
        private readonly IMappingService mapper;
        private readonly IHttpUtility util;
        private readonly IDbService db;

        public ContactHandler(
            IHttpClient http,
            IMappingService mapper,
            IHttpUtility util,
            IDbService db)
        {
            this.http = http;
            this.mapper = mapper;
            this.util = util;
            this.db = db;
        }

        /// <summary>
        /// Typically called from the web when resyncing a staff
        /// when we know for certain the Portal does not have them.
        /// </summary>
        public void AddAgain(IContact contact)
        {
            // Skips the PUT that UpdateOrAdd tries first and goes straight to Add, so an existing
            // portal user is handled by Add's 409 path.
            Add(contact);
        }

        public void UpdateOrAdd(IContact contact, bool setMainContact)
        {
            try
            {
                var request = mapper.Map<UpdateUserRequest>(contact);
                // The overwrite flag carries setMainContact to the portal unchanged.
                request.overwrite = setMainContact;
                http.Put(request);
            }
            catch (HttpException ex)
            {
                // Only a 404 from the PUT leads to creating the user. Any other HTTP status, and
                // any exception thrown by Add, reaches the caller.
                if (ex.StatusCode == HttpStatusCode.NotFound)
                {
                    try
                    {
                        Add(contact);
                    }
                    catch
                    {
                        throw;
                    }
                }
                else
                    throw;
            }
        }

        public void Delete(IContact contact)
        {
            // Deletes by PortalUserID, then zeroes both portal IDs so that GetOrAdd later treats
            // the contact as unsynced. If the DELETE throws, the IDs are left as they were.
            http.Delete(new DeleteUserRequest { id = contact.PortalUserID });
            contact.PortalUserID = 0;
            contact.PortalID = 0;
        }

        public UserObject GetOrAdd(IContact contact)
        {
            UserObject pUser = null;

            // A PortalUserID of zero or below skips the GET. If nothing maps back, Add creates the
            // user and writes the new ID onto the contact. For example, PortalUserID 0 leads
            // straight to Add.
            if (contact.PortalUserID > 0)
                pUser = mapper.Map<UserObject>(http.Get(new GetUserRequest { id = contact.PortalUserID }));

            if (pUser == null)
                pUser = Add(contact);

            return pUser;
        }

        public UserObject GetOrAdd(int contactID)
        {
            // The contact is loaded inside this unit of work, so the PortalUserID that Add may set
            // is persisted by SaveChanges before the work and contact are disposed.
            using (var holder = db.BeginWork())
            using (var contact = holder.GetContact(contactID))
            {
                // An unknown contact ID throws before any portal call is made.
                if (contact == null)
                    throw new InvalidOperationException($"Contact [ID={contactID}] does not exist.");

                var user = GetOrAdd(contact);
                holder.SaveChanges();
                return user;
            }
        }

        public int CheckEmailExists(string email)
        {
            var e = email.ToLower();
            var users = http.Get(new GetUsersRequest(), new ODataQuery<UserResponse>().Where(x => x.email == e))
                .Select(x => mapper.Map<UserObject>(x)).ToList();

            // When several users match, the Id of the first one returned is used.
            if (users.Count > 0)
                return users.First().Id;

            // "0" is the return value that indicates the Portal user does not exist.
            return 0;
        }

        public void ChangeEmail(IContact contact, string newEmail)
        {
            // Only id and email are set, and the other fields keep their defaults.
            var request = new UpdateUserRequest();
            request.id = contact.PortalUserID;
            request.email = newEmail;
            http.Put(request);
            // The ChangeEmail notification is queued only after the PUT returns. If the PUT
            // throws, no email is built.
            var input = new TemplateData();
            input.Add("contact_id", contact.ContactID);
            using (var emailWork = db.BeginWork())
            {
                var emailData =
                    emailWork.GetEmailData(contact.ContactID, "contact_id", TemplateTypes.ChangeEmail, input);
                EmailHandler.AddToEmailQueue(emailData);
            }
        }

        [Obsolete("This will no longer be used due to OTP-3739")]
        public void ChangePassword(IContact contact, string newPassword)
        {
            // Sets the new password on the portal, then queues a PortalChangePassword email whose
            // template data holds the contact_id and the password itself.
            var request = new UpdateUserCredentialsRequest();

            request.id = contact.PortalUserID;
            request.password = newPassword;

            http.Put(request);

            var input = new TemplateData();
            input.Add("contact_id", contact.ContactID);
            input.Add("password", newPassword);

            var emailData = db.BeginWork().GetEmailData(
                contact.ContactID,
                "contact_id",
                TemplateTypes.PortalChangePassword,
                input);

            EmailHandler.AddToEmailQueue(emailData);
        }

        public UserObject Get(IContact contact)
        {
            UserObject user = null;

            // Any exception in the user lookup makes Get return null. A lookup that matches
            // nothing also yields null.
            try
            {
                user = http.Get(new GetUsersRequest(), new ODataQuery<UserResponse>().Where(x => x.id == contact.PortalUserID))
                    .Select(x => mapper.Map<UserObject>(x))
                    .FirstOrDefault();

                // When a PortalID is set, checks that the project still exists. If the GET returns
                // null, the contact is reloaded, a new project is created for it, and the new
                // PortalID is saved and copied back onto the passed contact.
                if (contact.PortalID != 0)
                {
                    try
                    {
                        var testForChildProject = http.Get(new GetProjectRequest() {id = contact.PortalID});
                        if (testForChildProject == null)
                        {
                            using (var workHolder = db.BeginWork())
                            {
                                var result = workHolder.GetContact(contact.ContactID);
                                AddAsProject(result);
                                contact.PortalID = result.PortalID;
                                workHolder.SaveChanges();
                            }
                        }
                    }
                    catch
                    {
                        //no record found
                    }
                }

            }
            catch (Exception)
            {
                return null;
            }

            return user;
        }

        public IList<IContact> FindContacts(IDbContext db, int portalUserID)
        {
            // Uses the caller's context rather than opening a unit of work, and returns only
            // current contacts whose contact information points at the given portal user.
            return db.GetContacts(d =>
                from x in d.tblContacts
                join y in d.ContactInformations on x.fldContactID equals y.ContactID
                where y.PortalUserID == portalUserID && x.fldCurrent
                select x
            );
        }

        private UserObject Add(IContact contact)
        {
            try
            {
                // The NewClient template is rendered locally, and its recipients, sender, subject
                // and both bodies travel inside the create request instead of going through
                // EmailHandler's queue.
                var templateData = new TemplateData();
                templateData.Add("password", "@PortalPassword");
                using (var emailWork = db.BeginWork())
                {
                    var emailData =
                        emailWork
                            .GetEmailData(contact.ContactID, "contact_id", TemplateTypes.NewClient, templateData);
                    var s = new TemplateData(emailData.Data.ToDictionary());
                    var clientWelcome = TemplateGeneratorManager.CreateEmail(emailData.ID, emailData.ID_TYPE,
                        emailData.TemplateType, s, true);
                    var request = mapper.Map<CreateUserRequestV2>(contact);
                    request.NewClientEmailTo = clientWelcome.EmailTo;
                    request.NewClientEmailFrom = clientWelcome.EmailFrom;
                    request.NewClientEmailFromDisplayAs = clientWelcome.EmailFromDisplay;
                    request.NewClientEmailSubject = clientWelcome.Subject;
                    request.NewClientEmailHTMLBody = clientWelcome.HTMLBody;
                    request.NewClientEmailTextBody = clientWelcome.TextBody;
                    var response = http.Post<CreateUserResponse>(request);

                    // The new portal user ID is set on the contact here, and saving it is left to
                    // the caller's unit of work.
                    contact.PortalUserID = response.user.id;
                    return mapper.Map<UserObject>(response.user);
                }
            }
            catch (HttpException ex)
            {
                // A 409 means the email already belongs to a portal user, and the decoded response
                // body names that user.
                if (ex.StatusCode == HttpStatusCode.Conflict)
                {
                    var confResponse = util.JsonDecode<UserConflictResponse>(ex.Response);
                    // For a client, the existing portal user is adopted. If any local contact
                    // already links to that user ID, its projects are reorganised and this contact
                    // gets its own project.
                    if (confResponse.user.role == "client")
                    {
                        var user = mapper.Map<UserObject>(confResponse.user);
                        contact.PortalUserID = user.Id;

                        using (var work = db.BeginWork())
                        {
                            bool multipleContacts = work.GetCount<tblContact>(d => from x in d.tblContacts
                                                                                   join y in d.ContactInformations on x.fldContactID equals y.ContactID
                                                                                   where y.PortalUserID == user.Id
                                                                                   select x) > 0;
                            if (multipleContacts)
                            {
                                SetupForMultiInstance(user);

                                // associate the contact to their newly created project.
                                AddAsProject(contact);

                            }
                        }

                        return user;
                    }
                    else
                    {
                        // A staff role stops with an explanatory exception. Any other role falls
                        // through to the checks below.
                        if (confResponse.user.role == "staff")
                        {
                            throw new Exception(
                                "This client is also synced as a staff on the portal. \n Please sync the client or staff with a different email.");
                        }
                    }
                }

                // For a 500, the decoded body carries a user and a message. The user's ID is
                // recorded on the contact before the message is thrown as a plain Exception.
                if (ex.StatusCode == HttpStatusCode.InternalServerError)
                {
                    var internalServerErrorResponse = util.JsonDecode<NewClientEmailFailedResponse>(ex.Response);
                    var user = mapper.Map<UserObject>(internalServerErrorResponse.user);
                    contact.PortalUserID = user.Id;
                    throw new Exception(internalServerErrorResponse.message);
                }

                // Other statuses, and a 409 with a role other than client or staff, are rethrown
                // unchanged.
                throw;
            }
        }

        private ProjectObject AddAsProject(IContact contact)
        {
            // The project is named after the contact's company and owned by its portal user, so
            // PortalUserID must already be set. The returned id becomes the contact's PortalID.
            var request = new CreateProjectRequest();
            request.name = contact.CompanyName;
            request.user_id = contact.PortalUserID;
            var project = http.Post<ProjectResponse>(request);
            contact.PortalID = project.id;
            return mapper.Map<ProjectObject>(project);
        }

        private void SetupForMultiInstance(UserObject user)
        {
            // Fetches only the user's root projects, those with root_id 0.
            var projects = http.Get(new GetProjectsRequest(),
                new ODataQuery<ProjectResponse>().Where(x => x.root_id == 0 && x.user_id == user.Id));

            using (var workHolder = db.BeginWork())
            {
                var allPortalProjects = projects.Select(x => x.name).ToArray();
                var allPortalProjectIDs = projects.Select(x => x.id).ToArray();
                // Counts local contacts whose company name matches a project name or whose
                // PortalID matches a project id, and the count is 0 when there are no projects.
                // The query is built in chunks of 2000 rows joined by Union. For example, with
                // 4500 contacts chunks is 2, so the loop runs for i = 0, 1 and 2 and covers rows
                // 0–1999, 2000–3999 and 4000–4499.
                var allLocalContacts = projects.Count == 0
                    ? 0
                    : workHolder.GetCount<tblContact>(d =>
                        {
                            const int chunkSize = 2000;
                            var chunks = d.tblContacts.Count() / chunkSize;

                            var accumulator = Queryable.AsQueryable(Enumerable.Empty<tblContact>());

                            for (var i = 0; i <= chunks; ++i)
                            {
                                accumulator = accumulator.Union(d.tblContacts.Skip(i * chunkSize).Take(chunkSize).Join(
                                    d.ContactInformations, x => x.fldContactID, y => y.ContactID,
                                    (x, y) => new {x, y}).Where(h => allPortalProjects.Contains(h.x.fldCompanyName) ||
                                                                     allPortalProjectIDs.Contains(
                                                                         h.y.PortalID ?? -1)).Select(h => h.x));
                            }

                            return accumulator;
                        }
                    );

                //no local contacts and project.
                if (allLocalContacts == 0)
                {
                    //change the first project to be the parent and the rows to it's Child.
                    var firstContact = workHolder.GetContacts(d =>
                            from x in d.tblContacts
                            join y in d.ContactInformations on x.fldContactID equals y.ContactID
                            where y.PortalUserID == user.Id && x.fldCurrent
                            select x)
                        .First();

                    var contactCount = workHolder.GetContacts(d =>
                            from x in d.tblContacts
                            join y in d.ContactInformations on x.fldContactID equals y.ContactID
                            where y.PortalUserID == user.Id && x.fldCurrent
                            select x)
                        .Count();

                    // Runs only when fewer than two current contacts link to the user. It creates
                    // a parent project for the first contact, saves that contact's new PortalID,
                    // and then patches each root project to sit under the parent. For example, one
                    // linked contact with three root projects gives one new parent and three PATCH
                    // calls.
                    if (contactCount < 2)
                    {
                        var parent = AddAsProject(firstContact);
                        workHolder.SaveChanges();

                        foreach (var project in projects)
                        {
                            http.Patch(new UpdateProjectRequest()
                            {
                                id = project.id,
                                parent_id = parent.Id,
                            });
                        }
                    }


                }
            }
        }
    }
}
