using System;
using System.Collections.Generic;
using System.Linq;
using Common.Logging;
using Microsoft.Exchange.WebServices.Data;
using AlroLor.Module.Models;
using AlroLor.Module.Services;
using LinqLayer;

namespace AlroLor.Module.Exchange_Web_Service
{
    public class ExchangeEmailModule : IExchangeEmailModule
    {
        /// <summary>Every address of a main contact, an alternate or a dependant, with the main contact it belongs to.</summary>
        private const string ContactEmailsSQL = @"
                select c.fldEmailAddress, c.fldContactID, c.fldCompanyID from tblContacts c where c.fldCurrent = 1 and nullif( c.fldEmailAddress, '' ) is not null
                union all
                select a.fldEmailAddress, c.fldContactID, c.fldCompanyID from tblAltContacts a inner join tblContacts c on c.fldContactID = a.fldContactID where c.fldCurrent = 1 and nullif( a.fldEmailAddress, '' ) is not null
                union all
                select f.fldEmail, c.fldContactID, c.fldCompanyID from tblFamilyInfo f inner join tblContacts c on c.fldContactID = f.fldContactID where c.fldCurrent = 1 and nullif( f.fldEmail, '' ) is not null";

        private readonly ILog _logger;
        private readonly IDocumentService _documentService;
        private readonly IEWSService _ewsService;

        public ExchangeEmailModule(ILoggerFactoryAdapter loggerFactory, IDocumentService documentService, IEWSService ewsService)
        {
            _logger = loggerFactory.GetLogger(GetType());
            _documentService = documentService;
            _ewsService = ewsService;
        }

        public bool IsDMSAccessible(EmployeeModel employee)
        {
            string errorMessage = string.Empty;
            bool accessible = _documentService.CheckDMSAccess(employee, ref errorMessage);
            if (!accessible)
                _logger.Trace($"[OMX] [Email Module] The document store cannot be reached: {errorMessage}");
            return accessible;
        }

        public Dictionary<int, List<Document>> GetOTDocuments() => _documentService.GetOTDocuments();

        /// <summary>The mail of the chosen inbox and sent folders received since the last import.</summary>
        public List<EWSEmailModel> GetEWSEmails(ExchangeService service, EmployeeModel employee)
        {
            var since = new SearchFilter.IsGreaterThanOrEqualTo(ItemSchema.DateTimeReceived, employee.ExchangeSyncMailFromDate);
            return _ewsService.GetEWSEmails(service, employee.ExchangeInboxFoldersToSync ?? new List<string>(), employee.ExchangeSentFoldersToSync ?? new List<string>(), since);
        }

        /// <summary>Address (lower case) to main contact, for the contacts the employee may see.</summary>
        public Dictionary<string, int> GetContactsWithEmails(EmployeeModel employee)
        {
            var contacts = new Dictionary<string, int>();
            using (var table = Utility.DTable(ContactEmailsSQL))
            {
                foreach (System.Data.DataRow row in table.Rows)
                {
                    if (!OMXUtility.IsEmpolyeeAdmin(employee) && (int)row[2].Unbox() != employee.CompanyID)
                        continue;
                    string address = ((string)row[0]).Trim().ToLowerInvariant();
                    if (!contacts.ContainsKey(address))
                        contacts.Add(address, (int)row[1].Unbox());
                }
            }
            return contacts;
        }

        public List<int> BuildWhiteList(EmployeeModel employee) => OMXUtility.GetContactFilter(employee, false);

        public List<int> BuildBlackList(EmployeeModel employee) => OMXUtility.GetContactFilter(employee, true);

        /// <summary>The company's "(Unspecified)" contact, or 0 when there is none to file unknown mail under.</summary>
        public int GetUnspecifiedID(int companyID)
        {
            try
            {
                return OMXUtility.FindUnspecifiedID(companyID);
            }
            catch (Exception ex)
            {
                _logger.Debug("[OMX] [Email Module] No (Unspecified) contact.", ex);
                return 0;
            }
        }

        /// <summary>
        /// Files each mail under the contact whose address it was sent from (inbox) or to (sent mail): only contacts of
        /// the white list when there is one, never those of the black list, unknown addresses under (Unspecified) when
        /// the employee wants that, unread mail only when the employee wants it, and each mail once per contact.
        /// </summary>
        public void ImportMailSinceLastSync(ExchangeService service, EmployeeModel employee, Dictionary<int, List<Document>> otDocuments, List<EWSEmailModel> ewsEmails,
            Dictionary<string, int> contactEmails, List<int> whiteList, List<int> blackList, int unspecifiedID)
        {
            var imported = new HashSet<string>();
            foreach (var mail in ewsEmails)
            {
                try
                {
                    if (!mail.Outgoing && !mail.IsRead && !employee.ExchangeImportUnreadEmails)
                        continue;

                    int contactID;
                    if (!contactEmails.TryGetValue((mail.Email ?? string.Empty).Trim().ToLowerInvariant(), out contactID))
                    {
                        if (!employee.ExchangeImportUnknownToUnspecified || unspecifiedID == 0)
                            continue;
                        contactID = unspecifiedID;
                    }
                    else if ((whiteList.Count > 0 && !whiteList.Contains(contactID)) || blackList.Contains(contactID))
                        continue;

                    if (otDocuments.TryGetValue(contactID, out var documents) && documents.Any(d => d.Note == mail.Subject && d.Year == mail.DateTimeSent.Year))
                        continue;

                    if (_documentService.CreateNewOTDocument(contactID, mail, Guid.NewGuid().ToString("N"), employee, false, otDocuments))
                        imported.Add(mail.UniqueID);
                }
                catch (Exception ex)
                {
                    _logger.Debug($"[OMX] [Email Module] Failed to import the mail with subject {mail.Subject}.", ex);
                }
            }

            if (employee.ExchangeDeleteAfterMailImport)
                foreach (var uniqueID in imported)
                    _ewsService.DeleteEWSEmail(service, uniqueID);
        }
    }
}
