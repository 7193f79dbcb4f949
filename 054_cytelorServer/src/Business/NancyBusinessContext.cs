/*
 * Builds the per-request business context from a Nancy request, and each piece is created lazily
 * on first read. The staff employee or the client's contacts come from the Application-Role and
 * Application-User headers, claims come from the Application-Auth-Token header, and a database
 * unit of work is opened through the db service. Initialize must run once with the NancyContext
 * before any header-dependent member is read, because every lazy factory reads the stored context.
 * The employee and contact lookups both go through Db, so reading either one opens the unit of
 * work, and Dispose closes it only if it was opened. HasAccessToContact combines staff scope,
 * check-in claims and the client's own contacts.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Nancy;
using cytelor.Business;
using cytelor.Data;
using cytelor.Server.Infrastructure;
using cytelor.Server.Security;

namespace cytelor.Server.Business
{
    public class NancyBusinessContext : INancyBusinessContext, IBusinessContext, IDisposable
    {
        private readonly IEmployeeHandler employeeHandler;
        private readonly IDbService db;
        private readonly INancyODataQueryHandler queryHandler;
        private readonly IContactHandler contactHandler;
        private readonly ISecurityTokenHandler security;

        /// <summary>
        /// Each Lazy uses the default thread-safe mode, so its factory runs at most once per
        /// context and later reads reuse the result.
        /// </summary>
        private readonly Lazy<IDbContext> dbContext;
        private readonly Lazy<IEmployee> employee;
        private readonly Lazy<IList<IContact>> contacts;
        private readonly Lazy<IDictionary<string, object>> claims;

        /// <summary>
        /// Null until Initialize and set back to null by Dispose, so header-based members only work
        /// between those two calls.
        /// </summary>
        private NancyContext context;

        public NancyBusinessContext(IEmployeeHandler employeeHandler, IDbService db, INancyODataQueryHandler queryHandler, IContactHandler contactHandler, ISecurityTokenHandler security)
        {
            this.employeeHandler = employeeHandler;
            this.db = db;
            this.queryHandler = queryHandler;
            this.contactHandler = contactHandler;
            this.security = security;

            employee = new Lazy<IEmployee>(GetEmployee);
            dbContext = new Lazy<IDbContext>(db.BeginWork);
            contacts = new Lazy<IList<IContact>>(GetContacts);
            claims = new Lazy<IDictionary<string, object>>(GetClaims);
        }

        public IDbContext Db
        {
            get { return dbContext.Value; }
        }

        public IEmployee Employee
        {
            get { return employee.Value; }
        }

        public IList<IContact> Contacts
        {
            get { return contacts.Value; }
        }

        public string Scope
        {
            // First value of the Application-Scope header, or null when no value is present.
            get { return context.Request.Headers["Application-Scope"].FirstOrDefault(); }
        }

        public bool IsAuthorizedStaff
        {
            // Staff need the "*" scope as well. A staff employee with scope "checkin" is not
            // authorized staff, but may still reach one contact through HasAccessToContact.
            get { return Employee != null && Scope == "*"; }
        }

        public bool IsAuthorizedClient
        {
            // GetContacts returns an empty array rather than null for non-client roles, so this is
            // simply false for them.
            get { return Contacts.Count > 0; }
        }

        public IDictionary<string, object> Claims
        {
            get { return claims.Value; }
        }

        public IQueryHandler Query
        {
            get { return queryHandler; }
        }

        public void Initialize(NancyContext context)
        {
            // A second Initialize would swap the request under values that may already be cached
            // from the first one.
            if (this.context != null)
                throw new InvalidOperationException("This context has already been initialized.");

            this.context = context;

            // The query handler is bound to the same request.
            queryHandler.Initialize(context);
        }

        public void Dispose()
        {
            context = null;

            // Checking IsValueCreated avoids opening a unit of work only to dispose it.
            if (dbContext.IsValueCreated)
                dbContext.Value.Dispose();
        }

        /// <summary>
        /// Checks run in order: staff with "*" scope, then a check-in staff token whose contact_id
        /// claim matches, then the client's own contacts. For example, scope "checkin" with claim
        /// contact_id 42 grants access to 42 only.
        /// </summary>
        public bool HasAccessToContact(int contactID)
        {
            if (IsAuthorizedStaff)
                return true;

            if (Employee != null && Scope == "checkin")
            {
                if (Claims.ContainsKey("contact_id") && contactID.Equals(Convert.ToInt32(Claims["contact_id"])))
                    return true;
            }

            if (Contacts.Any(x => x.ContactID == contactID))
                return true;

            return false;
        }

        private IEmployee GetEmployee()
        {
            // Only the "staff" role yields an employee, and a missing or non-numeric
            // Application-User header yields null.
            if (context.Request.Headers["Application-Role"].FirstOrDefault() == "staff")
            {
                Int32 staffID;
                if (Int32.TryParse(context.Request.Headers["Application-User"].FirstOrDefault(), out staffID))
                    return employeeHandler.FindEmployee(Db, staffID);
            }

            return null;
        }

        private IList<IContact> GetContacts()
        {
            // Only the "client" role gets a lookup; a non-numeric user id falls through to the
            // empty array.
            if (context.Request.Headers["Application-Role"].FirstOrDefault() == "client")
            {
                Int32 contactID;
                if (Int32.TryParse(context.Request.Headers["Application-User"].FirstOrDefault(), out contactID))
                   return contactHandler.FindContacts(Db, contactID);
            }

            return new IContact[0];
        }

        private IDictionary<string, object> GetClaims()
        {
            // Without the token header the claims are an empty dictionary; otherwise they are
            // whatever ValidateToken returns.
            var header = context.Request.Headers["Application-Auth-Token"].FirstOrDefault();
            if (header != null)
                return security.ValidateToken(header);

            return new Dictionary<string, object>();
        }
    }
}
