/*
 * Builds the change set ("delta") of one entity type for the signed-in user's company between two
 * instants. GetDeltaForEntityType stores the caller's company from the Nancy context, hands a
 * fresh DeltaModel to a per-type helper that fills its Add and Edit lists, then reads the
 * deletions of the matching audit table and appends them to Delete. Each helper opens a repository
 * from its factory, asks the matching service for the changed rows, maps each row with AutoMapper,
 * and files it as Add when it was created inside the range and as Edit otherwise.
 * IsDeletionOfCompany keeps only the deletions that belong to the current company, tracing
 * contacts and projects through live tables or their own deletion entries.
 */
using System;
using System.Linq;
using LinqLayer;
using Nancy;
using AutoMapper;
using AlneBex.DAL.Repositories;
using OTAPI.Module.Services.Contacts;
using OTAPI.Module.Security.Extensions;
using AlneBex.ServiceModel.Enums;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Delta;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Employee;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Appointment;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.TimeCard;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Project;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.WorkCode;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Call;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Note;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.ToDo;
using OTAPI.Module.Services.Alternate;
using OTAPI.Module.Services.Appointment;
using OTAPI.Module.Services.Call;
using OTAPI.Module.Services.Dependent;
using OTAPI.Module.Services.Employee;
using OTAPI.Module.Services.Note;
using OTAPI.Module.Services.Project;
using OTAPI.Module.Services.TimeCard;
using OTAPI.Module.Services.ToDo;
using OTAPI.Module.Services.WorkCode;

namespace OTAPI.Module.Services.Contact
{
    /// <summary>
    /// One instance holds the repository factories, the per-entity services and the company of the
    /// request in progress, so the helpers below take no company parameter and read the _companyId
    /// field instead.
    /// </summary>
    public class DeltaService : IDeltaService
    {
        /// <summary>
        /// AutoMapper engine that turns the rows returned by the services into the API models put
        /// in the delta lists.
        /// </summary>
        private readonly IMappingEngine _mapper;
        /// <summary>
        /// A single audit log repository, held for the service's lifetime and never disposed here;
        /// it supplies the deletion entries and the lookups of earlier deletions.
        /// </summary>
        private readonly IAuditLogRepository _auditLogRepository;
        /// <summary>
        /// Factories rather than instances: each helper calls its factory to get a new repository
        /// and disposes it at the end of its using block, so nothing opened for one request stays
        /// open afterwards.
        /// </summary>
        private readonly Func<IContactRepository> _contactRepositoryFactory;
        private readonly Func<IAlternateRepository> _alternateRepositoryFactory;
        private readonly Func<IDependentRepository> _dependentRepositoryFactory;
        private readonly Func<IEmployeeRepository> _employeeRepository;
        private readonly Func<IScheduleRepository> _scheduleRepository;
        private readonly Func<ITimeCardRepository> _timeCardRepository;
        private readonly Func<IProjectRepository> _projectRepositoryFactory;
        private readonly Func<IProjectAssignmentRepository> _projectAssignmentRepositoryFactory;
        private readonly Func<IWorkCodeRepository> _workCodeRepositoryFactory;
        private readonly Func<ICallsRepository> _callRepositoryFactory;
        private readonly Func<INotesRepository> _noteRepositoryFactory;
        private readonly Func<IToDosRepository> _todoRepositoryFactory;
        /// <summary>
        /// The services hold the queries that pick changed rows and, for appointments and time
        /// cards, add extra properties to the mapped models.
        /// </summary>
        private readonly IContactService _contactService;
        private readonly IAlternateService _alternateService;
        private readonly IDependentService _dependentService;
        private readonly IEmployeeService _employeeService;
        private readonly IAppointmentService _appointmentService;
        private readonly ITimeCardService _timeCardService;
        private readonly IProjectService _projectService;
        private readonly IProjectAssignmentService _projectAssignmentService;
        private readonly IWorkCodeService _workCodeService;
        private readonly ICallService _callService;
        private readonly INoteService _noteService;
        private readonly IToDoService _todoService;
        /// <summary>
        /// Set at the start of every GetDeltaForEntityType call and read by the helpers and by
        /// IsDeletionOfCompany; its value stays in place until the next call overwrites it.
        /// </summary>
        private int _companyId;
        private int _employeeId;

        public DeltaService(IMappingEngine mapper,
            IAuditLogRepository auditLogRepository,
            Func<IContactRepository> contactRepositoryFactory,
            Func<IAlternateRepository> alternateRepositoryFactory,
            Func<IDependentRepository> dependentRepositoryFactory,
            Func<IEmployeeRepository> employeeRepositoryFactory,
            Func<IScheduleRepository> scheduleRepositoryFactory,
            Func<ITimeCardRepository> timeCardRepositoryFactory,
            Func<IProjectRepository> projectRepositoryFactory,
            Func<IProjectAssignmentRepository> projectAssigmentRepositoryFactory,
            Func<IWorkCodeRepository> workCodeRepositoryFactory,
            Func<ICallsRepository> callRepositoryFactory,
            Func<INotesRepository> noteRepositoryFactory,
            Func<IToDosRepository> todoRepositoryFactory,
            IContactService contactService,
            IAlternateService alternateService,
            IDependentService dependentService,
            IEmployeeService employeeService,
            IAppointmentService appointmentService,
            ITimeCardService timeCardService,
            IProjectService projectService,
            IProjectAssignmentService projectAssginmentService,
            IWorkCodeService workCodeService,
            ICallService callService,
            INoteService noteService,
            IToDoService todoService)
        {
            _mapper = mapper;
            _auditLogRepository = auditLogRepository;
            _contactRepositoryFactory = contactRepositoryFactory;
            _alternateRepositoryFactory = alternateRepositoryFactory;
            _dependentRepositoryFactory = dependentRepositoryFactory;
            _employeeRepository = employeeRepositoryFactory;
            _scheduleRepository = scheduleRepositoryFactory;
            _timeCardRepository = timeCardRepositoryFactory;
            _projectRepositoryFactory = projectRepositoryFactory;
            _projectAssignmentRepositoryFactory = projectAssigmentRepositoryFactory;
            _workCodeRepositoryFactory = workCodeRepositoryFactory;
            _callRepositoryFactory = callRepositoryFactory;
            _noteRepositoryFactory = noteRepositoryFactory;
            _todoRepositoryFactory = todoRepositoryFactory;
            _contactService = contactService;
            _alternateService = alternateService;
            _dependentService = dependentService;
            _appointmentService = appointmentService;
            _employeeService = employeeService;
            _appointmentService = appointmentService;
            _timeCardService = timeCardService;
            _projectService = projectService;
            _projectAssignmentService = projectAssginmentService;
            _workCodeService = workCodeService;
            _callService = callService;
            _noteService = noteService;
            _todoService = todoService;
        }

        /// <summary>
        /// Returns one DeltaModel whose Add, Edit and Delete lists describe the changes of the
        /// given entity type between beginDate and endDate. Add and Edit come from the chosen
        /// helper and Delete comes from the audit log, so a type needs one case in each switch plus
        /// an audit table name.
        /// </summary>
        public DeltaModel GetDeltaForEntityType(DeltaEntityType deltaEntityType, DateTime beginDate, DateTime endDate, NancyContext context)
        {
            var deltaData = new DeltaModel();

            var auditTable = "";

            // The company and user ids must be stored before any helper or the deletion filter
            // runs, because those read the fields and not the context.
            _companyId = context.CurrentUser.GetCompanyId();
            _employeeId = context.CurrentUser.GetUserId();

            // Picks the helper and the audit table of the requested type; the table name only
            // steers the deletion lookup further down.
            switch (deltaEntityType)
            {
                case DeltaEntityType.contact:
                    deltaData = GetDeltaForContacts(deltaData, beginDate, endDate);
                    auditTable = "tblContacts";
                    break;
                case DeltaEntityType.alternate:
                    deltaData = GetDeltaForAlternates(deltaData, beginDate, endDate);
                    auditTable = "tblAltContacts";
                    break;
                case DeltaEntityType.dependent:
                    deltaData = GetDeltaForDependents(deltaData, beginDate, endDate);
                    auditTable = "tblFamilyInfo";
                    break;
                case DeltaEntityType.employee:
                    deltaData = GetDeltaForEmployees(deltaData, beginDate, endDate);
                    auditTable = "tblEmployees";
                    break;
                case DeltaEntityType.appointment:
                    deltaData = GetDeltaForAppointments(deltaData, beginDate, endDate);
                    auditTable = "tblSchedule";
                    break;
                case DeltaEntityType.timecard:
                    deltaData = GetDeltaForTimeCards(deltaData, beginDate, endDate);
                    auditTable = "tblTimeCard";
                    break;
                case DeltaEntityType.project:
                    deltaData = GetDeltaForProjects(deltaData, beginDate, endDate);
                    auditTable = "tblProject";
                    break;
                case DeltaEntityType.assignment:
                    deltaData = GetDeltaForAssignments(deltaData, beginDate, endDate);
                    auditTable = "tblProjectStatus";
                    break;
                case DeltaEntityType.workcodes:
                    deltaData = GetDeltaForWorkCodes(deltaData, beginDate, endDate);
                    auditTable = "valTblWorkCodes";
                    break;
                case DeltaEntityType.call:
                    deltaData = GetDeltaForCalls(deltaData, beginDate, endDate);
                    auditTable = "tblCalls";
                    break;
                case DeltaEntityType.note:
                    deltaData = GetDeltaForNotes(deltaData, beginDate, endDate);
                    auditTable = "tblNotes";
                    break;
                case DeltaEntityType.todo:
                    deltaData = GetDeltaForToDos(deltaData, beginDate, endDate);
                    auditTable = "tblToDos";
                    break;
                // Contact images are built from the same contact rows as contacts and read
                // deletions from the same tblContacts table, so one deleted contact is reported by
                // both entity types.
                case DeltaEntityType.contactImages:
                    deltaData = GetDeltaForContactImages(deltaData, beginDate, endDate);
                    auditTable = "tblContacts";
                    break;
                // An enum value with no case stops the request here, before any audit query, which
                // is why the second switch needs no default.
                default:
                    throw new ArgumentException(String.Format("Error getting delta. Delta entity type {0} does not exist.", deltaEntityType));
            }

            // The audit repository takes the range as text. Both ends are formatted with the
            // invariant culture to a fixed pattern with milliseconds, so the separators do not
            // change with the server's locale: 13:05:07 and 250 ms becomes "13:05:07.250" after
            // the date part. No time zone conversion is applied to either DateTime.
            var deletedEntriesForEntityType = _auditLogRepository.GetObjectDeletedItemsByAuditDate(
                auditTable, beginDate.ToString("yyyy-MM-dd HH:mm:ss.fff", System.Globalization.CultureInfo.InvariantCulture), endDate.ToString("yyyy-MM-dd HH:mm:ss.fff", System.Globalization.CultureInfo.InvariantCulture));

            // The audit log holds the deletions of every company: only the current company's are reported.
            deletedEntriesForEntityType = deletedEntriesForEntityType.FindAll(IsDeletionOfCompany);

            // Rows with a GUID external identifier are reported by that GUID, and rows with an
            // integer key are reported by the audit entry's ItemId.
            switch (deltaEntityType)
            {
                // For contacts, the GUID is read from the deleted row's old fldExternalIdentifier
                // value. An entry without that field adds nothing, and a value that is not a GUID
                // makes the Guid constructor throw, which fails the whole request.
                case DeltaEntityType.contact:
                    deletedEntriesForEntityType.ForEach(x =>
                    {
                        x.Fields.Each(y =>
                        {
                            if (y.Field == "fldExternalIdentifier")
                            {
                                deltaData.Delete.Add(new DeltaItemGuidIdModel { ExternalIdentifier = new Guid(y.OldValue.ToString()) });
                            }
                        });
                    });
                    break;
                // Alternates follow the same GUID rule as contacts, read from the old external
                // identifier of the deleted row.
                case DeltaEntityType.alternate:
                    deletedEntriesForEntityType.ForEach(x =>
                    {
                        x.Fields.Each(y =>
                        {
                            if (y.Field == "fldExternalIdentifier")
                            {
                                deltaData.Delete.Add(new DeltaItemGuidIdModel { ExternalIdentifier = new Guid(y.OldValue.ToString()) });
                            }
                        });
                    });
                    break;
                // Dependents and contact images share one branch. For contact images the entries
                // come from tblContacts, so the GUIDs are those of deleted contacts.
                case DeltaEntityType.dependent:
                case DeltaEntityType.contactImages:
                    deletedEntriesForEntityType.ForEach(x =>
                    {
                        x.Fields.Each(y =>
                        {
                            if (y.Field == "fldExternalIdentifier")
                            {
                                deltaData.Delete.Add(new DeltaItemGuidIdModel { ExternalIdentifier = new Guid(y.OldValue.ToString()) });
                            }
                        });
                    });
                    break;
                // Employees and every case after it report only the integer ItemId of the audit
                // entry; the deleted row's field values are not read.
                case DeltaEntityType.employee:
                    deletedEntriesForEntityType.ForEach(x => { deltaData.Delete.Add(new DeltaItemIntIdModel { Id = x.ItemId }); });
                    break;
                case DeltaEntityType.appointment:
                    deletedEntriesForEntityType.ForEach(x => { deltaData.Delete.Add(new DeltaItemIntIdModel { Id = x.ItemId }); });
                    break;
                case DeltaEntityType.timecard:
                    deletedEntriesForEntityType.ForEach(x => { deltaData.Delete.Add(new DeltaItemIntIdModel { Id = x.ItemId }); });
                    break;
                case DeltaEntityType.project:
                    deletedEntriesForEntityType.ForEach(x => { deltaData.Delete.Add(new DeltaItemIntIdModel { Id = x.ItemId }); });
                    break;
                case DeltaEntityType.assignment:
                    deletedEntriesForEntityType.ForEach(x => { deltaData.Delete.Add(new DeltaItemIntIdModel { Id = x.ItemId }); });
                    break;
                case DeltaEntityType.workcodes:
                    deletedEntriesForEntityType.ForEach(x => { deltaData.Delete.Add(new DeltaItemIntIdModel { Id = x.ItemId }); });
                    break;
                case DeltaEntityType.call:
                    deletedEntriesForEntityType.ForEach(x => { deltaData.Delete.Add(new DeltaItemIntIdModel { Id = x.ItemId }); });
                    break;
                case DeltaEntityType.note:
                    deletedEntriesForEntityType.ForEach(x => { deltaData.Delete.Add(new DeltaItemIntIdModel { Id = x.ItemId }); });
                    break;
                case DeltaEntityType.todo:
                    deletedEntriesForEntityType.ForEach(x => { deltaData.Delete.Add(new DeltaItemIntIdModel { Id = x.ItemId }); });
                    break;
            }

            // Add and Edit hold the helper's mapped models and Delete holds identifiers only, each
            // of the type chosen in the second switch.
            return deltaData;
        }

        /// <summary>
        /// Whether a deleted row was the current company's: the company it names (contacts, employees), else
        /// that of its contact (an assignment's: its project's contact), which may itself be deleted (its
        /// own deletion entry names the company). A row naming neither (a work code) is every company's, as
        /// in the work code query.
        /// </summary>
        private bool IsDeletionOfCompany(AuditCore.AuditHistory.AuditEntry entry)
        {
            // Returns the old value of the first field with the given name, or null when the entry
            // has no such field. A null result is what tells the checks below that a field is
            // absent.
            string OldValue(AuditCore.AuditHistory.AuditEntry item, string field) => item.Fields.Where(y => y.Field == field).Select(y => y.OldValue).FirstOrDefault();
            // Looks up the deletion entry of one row by id across bounds that cover any audit
            // date, so a contact or project deleted before the requested range is still found. It
            // compares ItemId as text with the id string and takes the first match, and it runs
            // one extra audit query for each entry that needs it.
            AuditCore.AuditHistory.AuditEntry Deleted(string table, string id) => _auditLogRepository.GetObjectDeletedItemsByAuditDate(table, "1753-01-01 00:00:00.000", "9999-12-31 23:59:59.997").FirstOrDefault(y => y.ItemId.ToString() == id);

            // A row that stores its own company is decided by that field alone, compared as text
            // with the current company id: "12" matches company 12.
            var company = OldValue(entry, "fldCompanyID");
            if (company != null)
            {
                return company == _companyId.ToString();
            }

            // The first contact field present, tried in this order, gives the owning contact,
            // since the audited tables name their contact column differently.
            var contact = new[] { "fldContactID", "fldToDoContactID", "fldScheduleContactID", "fldTimeCardContactID", "fldProjectContactID" }.Select(y => OldValue(entry, y)).FirstOrDefault(y => y != null);
            var project = OldValue(entry, "fldProjectID");
            // A row with a project but no contact field is traced through its project. If the
            // project still exists, it is the company's when its contact is one of the company's
            // contacts.
            if (contact == null && project != null)
            {
                var projectId = int.Parse(project);
                using (var repository = _projectRepositoryFactory())
                {
                    // The query joins the project to tblContacts on fldProjectContactID and
                    // filters on _companyId, so one Any() answers whether the project belongs to
                    // this company.
                    if (repository.Get(x => x.tblProjects.Where(y => y.fldProjectID == projectId && x.tblContacts.Any(z => z.fldContactID == y.fldProjectContactID && z.fldCompanyID == _companyId)), null, null).Any())
                    {
                        return true;
                    }
                }
                // When no live project of this company matches, the project's own deletion entry
                // supplies its contact. Without that entry the owner cannot be found and the row
                // is left out.
                var deletedProject = Deleted("tblProject", project);
                contact = deletedProject == null ? null : OldValue(deletedProject, "fldProjectContactID");
                if (contact == null)
                {
                    return false;
                }
            }
            // No company, contact or project field means the row belongs to no single company, so
            // it is reported to every company, as work codes are.
            if (contact == null)
            {
                return true;
            }

            // Here contact holds the id text from either the row itself or its deleted project.
            // For example, a tblProjectStatus entry with fldProjectID "7", whose project 7 was
            // deleted with fldProjectContactID "42", arrives here with "42". A value that is not a
            // number makes int.Parse throw.
            var contactId = int.Parse(contact);
            // A contact that still exists decides ownership directly through its fldCompanyID.
            using (var repository = _contactRepositoryFactory())
            {
                if (repository.Get(x => x.tblContacts.Where(y => y.fldContactID == contactId && y.fldCompanyID == _companyId), null, null).Any())
                {
                    return true;
                }
            }
            // A contact that no longer exists is judged by the company stored in its own deletion
            // entry. If that entry is missing, the row is left out.
            var deletedContact = Deleted("tblContacts", contact);
            return deletedContact != null && OldValue(deletedContact, "fldCompanyID") == _companyId.ToString();
        }

        /// <summary>
        /// Fills Add and Edit with contacts of the current company changed in the range. For
        /// example, with a range of 08:00 to 09:00 on one day, a contact created at 08:30 goes to
        /// Add, while one created earlier but returned by the service goes to Edit. The bounds are
        /// inclusive, so a creation time equal to endDate counts as Add.
        /// </summary>
        private DeltaModel GetDeltaForContacts(DeltaModel deltaData, DateTime beginDate, DateTime endDate)
        {
            using (var repository = _contactRepositoryFactory())
            {
                _contactService.GetDeltaContactsFromRepository(repository, beginDate, endDate, _companyId).Each(contact =>
                {
                    if (contact.CreatedDate >= beginDate && contact.CreatedDate <= endDate)
                    {
                        deltaData.Add.Add(_mapper.Map<ContactModel>(contact));
                    }
                    else
                    {
                        deltaData.Edit.Add(_mapper.Map<ContactModel>(contact));
                    }
                });
                // The same DeltaModel passed in is returned, filled in place.
                return deltaData;
            }
        }

        /// <summary>
        /// Same rows and the same Add or Edit split as GetDeltaForContacts, but mapped to
        /// ContactImageModel, so only the image-oriented view of each contact is sent.
        /// </summary>
        private DeltaModel GetDeltaForContactImages(DeltaModel deltaData, DateTime beginDate, DateTime endDate)
        {
            using (var repository = _contactRepositoryFactory())
            {
                _contactService.GetDeltaContactsFromRepository(repository, beginDate, endDate, _companyId).Each(contact =>
                {
                    if (contact.CreatedDate >= beginDate && contact.CreatedDate <= endDate)
                    {
                        deltaData.Add.Add(_mapper.Map<ContactImageModel>(contact));
                    }
                    else
                    {
                        deltaData.Edit.Add(_mapper.Map<ContactImageModel>(contact));
                    }
                });
                return deltaData;
            }
        }

        /// <summary>
        /// Alternate contacts of the current company, split into Add or Edit by creation time
        /// inside the range and mapped to AltContactModel.
        /// </summary>
        private DeltaModel GetDeltaForAlternates(DeltaModel deltaData, DateTime beginDate, DateTime endDate)
        {
            using (var repository = _alternateRepositoryFactory())
            {
                _alternateService.GetDeltaAlternatesFromRepository(repository, beginDate, endDate, _companyId).Each(alternate =>
                {
                    if (alternate.CreatedDate >= beginDate && alternate.CreatedDate <= endDate)
                    {
                        deltaData.Add.Add(_mapper.Map<AltContactModel>(alternate));
                    }
                    else
                    {
                        deltaData.Edit.Add(_mapper.Map<AltContactModel>(alternate));
                    }
                });
                return deltaData;
            }
        }

        /// <summary>
        /// Dependents of the current company, split the same way and mapped to DependentModel;
        /// their deletions are reported by external GUID in the caller.
        /// </summary>
        private DeltaModel GetDeltaForDependents(DeltaModel deltaData, DateTime beginDate, DateTime endDate)
        {
            using (var repository = _dependentRepositoryFactory())
            {
                _dependentService.GetDeltaDependentsFromRepository(repository, beginDate, endDate, _companyId).Each(dependent =>
                {
                    if (dependent.CreatedDate >= beginDate && dependent.CreatedDate <= endDate)
                    {
                        deltaData.Add.Add(_mapper.Map<DependentModel>(dependent));
                    }
                    else
                    {
                        deltaData.Edit.Add(_mapper.Map<DependentModel>(dependent));
                    }
                });
                return deltaData;
            }
        }

        /// <summary>
        /// Employees of the current company, split into Add or Edit by creation time. After
        /// mapping, the credentials are cleared on every model in both lists.
        /// </summary>
        private DeltaModel GetDeltaForEmployees(DeltaModel deltaData, DateTime beginDate, DateTime endDate)
        {
            using (var repository = _employeeRepository())
            {
                // The Cast<EmployeeModel>() below requires every item in Add and Edit to be an
                // EmployeeModel. This holds when the model passed in was empty, as it is when
                // GetDeltaForEntityType creates it.
                _employeeService.GetDeltaEmployeesFromRepository(repository, beginDate, endDate, _companyId).Each(employee =>
                {
                    if (employee.CreatedDate >= beginDate && employee.CreatedDate <= endDate)
                    {
                        deltaData.Add.Add(_mapper.Map<EmployeeModel>(employee));
                    }
                    else
                    {
                        deltaData.Edit.Add(_mapper.Map<EmployeeModel>(employee));
                    }
                });
                // The stored password and the key of the current sign-in stay on the server.
                deltaData.Add.Concat(deltaData.Edit).Cast<EmployeeModel>().Each(x => { x.Credentials.EncryptedPassword = null; x.Credentials.TokenKey = Guid.Empty; });
                return deltaData;
            }
        }

        /// <summary>
        /// Appointments of the current company. Each mapped AppointmentModel goes through
        /// IncludeAdditionalPropertiesForAppointment, with null as its first argument, and the
        /// returned model is what gets stored.
        /// </summary>
        private DeltaModel GetDeltaForAppointments(DeltaModel deltaData, DateTime beginDate, DateTime endDate)
        {
            using (var repository = _scheduleRepository())
            {
                _appointmentService.GetDeltaAppointmentsFromRepository(repository, beginDate, endDate, _companyId).Each(appointment =>
                {
                    if (appointment.CreatedDate >= beginDate && appointment.CreatedDate <= endDate)
                    {
                        // Mapping must come before the extra properties are added, because the
                        // appointment service works on the API model, not on the row.
                        deltaData.Add.Add(_appointmentService.IncludeAdditionalPropertiesForAppointment(null, _mapper.Map<AppointmentModel>(appointment)));
                    }
                    else
                    {
                        deltaData.Edit.Add(_appointmentService.IncludeAdditionalPropertiesForAppointment(null, _mapper.Map<AppointmentModel>(appointment)));
                    }
                });
                return deltaData;
            }
        }

        /// <summary>
        /// Time cards of the current company. Each mapped TimeCardModel is passed through
        /// IncludeAdditionalPropertiesForTimeCard, and the returned model is stored in Add or Edit.
        /// </summary>
        private DeltaModel GetDeltaForTimeCards(DeltaModel deltaData, DateTime beginDate, DateTime endDate)
        {
            using (var repository = _timeCardRepository())
            {
                _timeCardService.GetDeltaTimeCardsFromRepository(repository, beginDate, endDate, _companyId).Each(timeCard =>
                {
                    if (timeCard.CreatedDate >= beginDate && timeCard.CreatedDate <= endDate)
                    {
                        deltaData.Add.Add(_timeCardService.IncludeAdditionalPropertiesForTimeCard(_mapper.Map<TimeCardModel>(timeCard)));
                    }
                    else
                    {
                        deltaData.Edit.Add(_timeCardService.IncludeAdditionalPropertiesForTimeCard(_mapper.Map<TimeCardModel>(timeCard)));
                    }
                });
                return deltaData;
            }
        }

        /// <summary>
        /// Projects of the current company, split by creation time and mapped to ProjectModel;
        /// their deletions are later filtered through the project's contact.
        /// </summary>
        private DeltaModel GetDeltaForProjects(DeltaModel deltaData, DateTime beginDate, DateTime endDate)
        {
            using (var repository = _projectRepositoryFactory())
            {
                _projectService.GetDeltaProjectsFromRepository(repository, beginDate, endDate, _companyId).Each(project =>
                {
                    if (project.CreatedDate >= beginDate && project.CreatedDate <= endDate)
                    {
                        deltaData.Add.Add(_mapper.Map<ProjectModel>(project));
                    }
                    else
                    {
                        deltaData.Edit.Add(_mapper.Map<ProjectModel>(project));
                    }
                });
                return deltaData;
            }
        }

        /// <summary>
        /// Project assignments of the current company. Deleted assignments without their own
        /// company or contact field are matched to the company through their project in
        /// IsDeletionOfCompany.
        /// </summary>
        private DeltaModel GetDeltaForAssignments(DeltaModel deltaData, DateTime beginDate, DateTime endDate)
        {
            using (var repository = _projectAssignmentRepositoryFactory())
            {
                _projectAssignmentService.GetDeltaAssignmentsFromRepository(repository, beginDate, endDate, _companyId).Each(assignment =>
                {
                    if (assignment.CreatedDate >= beginDate && assignment.CreatedDate <= endDate)
                    {
                        deltaData.Add.Add(_mapper.Map<ProjectAssignmentModel>(assignment));
                    }
                    else
                    {
                        deltaData.Edit.Add(_mapper.Map<ProjectAssignmentModel>(assignment));
                    }
                });
                return deltaData;
            }
        }

        /// <summary>
        /// Work codes are queried without a company id, so every company receives the same work
        /// code rows. This matches IsDeletionOfCompany, which reports a deleted row that names no
        /// company, contact or project to everyone.
        /// </summary>
        private DeltaModel GetDeltaForWorkCodes(DeltaModel deltaData, DateTime beginDate, DateTime endDate)
        {
            using (var repository = _workCodeRepositoryFactory())
            {
                _workCodeService.GetDeltaWorkCodesFromRepository(repository, beginDate, endDate).Each(workCode =>
                {
                    if (workCode.CreatedDate >= beginDate && workCode.CreatedDate <= endDate)
                    {
                        deltaData.Add.Add(_mapper.Map<WorkCodeModel>(workCode));
                    }
                    else
                    {
                        deltaData.Edit.Add(_mapper.Map<WorkCodeModel>(workCode));
                    }
                });
                return deltaData;
            }
        }

        /// <summary>
        /// Calls of the current company, split into Add or Edit by creation time and mapped to
        /// CallModel.
        /// </summary>
        private DeltaModel GetDeltaForCalls(DeltaModel deltaData, DateTime beginDate, DateTime endDate)
        {
            using (var repository = _callRepositoryFactory())
            {
                _callService.GetDeltaCallsFromRepository(repository, beginDate, endDate, _companyId).Each(call =>
                {
                    if (call.CreatedDate >= beginDate && call.CreatedDate <= endDate)
                    {
                        deltaData.Add.Add(_mapper.Map<CallModel>(call));
                    }
                    else
                    {
                        deltaData.Edit.Add(_mapper.Map<CallModel>(call));
                    }
                });
                return deltaData;
            }
        }

        /// <summary>
        /// Notes of the current company, split the same way and mapped to NoteModel.
        /// </summary>
        private DeltaModel GetDeltaForNotes(DeltaModel deltaData, DateTime beginDate, DateTime endDate)
        {
            using (var repository = _noteRepositoryFactory())
            {
                _noteService.GetDeltaNotesFromRepository(repository, beginDate, endDate, _companyId).Each(note =>
                {
                    if (note.CreatedDate >= beginDate && note.CreatedDate <= endDate)
                    {
                        deltaData.Add.Add(_mapper.Map<NoteModel>(note));
                    }
                    else
                    {
                        deltaData.Edit.Add(_mapper.Map<NoteModel>(note));
                    }
                });
                return deltaData;
            }
        }

        private DeltaModel GetDeltaForToDos(DeltaModel deltaData, DateTime beginDate, DateTime endDate)
        {
            using (var repository = _todoRepositoryFactory())
            {
                _todoService.GetDeltaToDosFromRepository(repository, beginDate, endDate, _companyId).Each(todo =>
                {
                    if (todo.CreatedDate >= beginDate && todo.CreatedDate <= endDate)
                    {
                        deltaData.Add.Add(_mapper.Map<ToDoModel>(todo));
                    }
                    else
                    {
                        deltaData.Edit.Add(_mapper.Map<ToDoModel>(todo));
                    }
                });
                return deltaData;
            }
        }
    }
}
