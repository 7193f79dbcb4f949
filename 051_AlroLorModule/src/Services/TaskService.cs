/*
 * Reads, creates, updates and deletes three kinds of task records (calls, to-dos and project
 * assignments) through repositories from injected factories, and converts between stored entities
 * and models with an AutoMapper mapping engine. Every method asks its factory for a new repository
 * and disposes it in a using block, so no repository outlives one operation. The read methods take
 * a Func predicate, so filtering runs in memory over what the repository returns. The create
 * methods save a new entity and then re-read it through the matching single-item getter. Every
 * failure is logged at debug level and thrown again to the caller.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using AutoMapper;
using Common.Logging;
using LinqLayer;
using AlneBex.DAL.Repositories;
using AlroLor.Module.Models;
using AlneBex.DAL;
using AlneBex.DAL.Optimizations;

namespace AlroLor.Module.Services
{
    public class TaskService : ITaskService
    {
        /// <summary>
        /// Named after the runtime type, so a subclass would log under its own name.
        /// </summary>
        private readonly ILog _logger;
        private readonly IMappingEngine _mapper;

        /// <summary>
        /// The factories are invoked, not stored repositories, so each method gets its own
        /// repository instance and disposes it when done.
        /// </summary>
        private readonly Func<ICallsRepository> _callFactory;
        private readonly Func<IToDosRepository> _todoFactory;
        private readonly Func<IProjectAssignmentRepository> _projectAssignmentFactory;

        public TaskService(ILoggerFactoryAdapter loggerFactory, IMappingEngine mapper, 
            Func<ICallsRepository> callFactory,
            Func<IToDosRepository> todoFactory,
            Func<IProjectAssignmentRepository> projectAssignmentFactory)
        {
            _logger = loggerFactory.GetLogger(GetType());
            _mapper = mapper;
            _callFactory = callFactory;
            _todoFactory = todoFactory;
            _projectAssignmentFactory = projectAssignmentFactory;
        }

        /// <summary>
        /// The empty list is only a placeholder. On success it is replaced by the mapped result. On
        /// failure the exception is rethrown, so callers never receive it. With no match, an empty
        /// list of entities is mapped.
        /// </summary>
        public List<CallModel> GetCalls(Func<Calls, bool> predicate)
        {
            List<CallModel> OTCalls = new List<CallModel>();

            try
            {
                using (ICallsRepository callRepository = _callFactory())
                {
                    // The predicate is tested against the Calls entity, not the model, e.g. x =>
                    // x.ContactID == 7. Because it is a Func, every row from the table selector is
                    // enumerated before filtering.
                    OTCalls = _mapper.Map<List<CallModel>>(callRepository.Get(db => db.tblCalls, null).Where(predicate).ToList());
                }
            }
            catch (Exception ex)
            {
                _logger.Debug("[Task Service] Failed to get OT calls. Logging Exception.", ex);
                throw ex;
            }

            return OTCalls;
        }

        /// <summary>
        /// With no match, FirstOrDefault hands null to the mapper, so the result follows the
        /// mapper's null handling rather than the new CallModel set above.
        /// </summary>
        public CallModel GetCall(Func<Calls, bool> predicate)
        {
            CallModel OTCall = new CallModel();

            try
            {
                using (ICallsRepository callRepository = _callFactory())
                {
                    OTCall = _mapper.Map<CallModel>(callRepository.Get(db => db.tblCalls, null).Where(predicate).FirstOrDefault());
                }
            }
            catch (Exception ex)
            {
                _logger.Debug("[Task Service] Failed to get OT call. Logging Exception.", ex);
                throw ex;
            }

            return OTCall;
        }

        public List<ToDoModel> GetToDos(Func<ToDo, bool> predicate)
        {
            List<ToDoModel> OTToDos = new List<ToDoModel>();

            try
            {
                using (IToDosRepository todoRepository = _todoFactory())
                {
                    OTToDos = _mapper.Map<List<ToDoModel>>(todoRepository.Get(db => db.tblToDos, null).Where(predicate).ToList());
                }
            }
            catch (Exception ex)
            {
                _logger.Debug("[Task Service] Failed to get OT todos. Logging Exception.", ex);
                throw ex;
            }

            return OTToDos;
        }

        /// <summary>
        /// If several to-dos satisfy the predicate, only the first one enumerated is mapped; the
        /// order is whatever the repository yields.
        /// </summary>
        public ToDoModel GetToDo(Func<ToDo, bool> predicate)
        {
            ToDoModel OTToDo = new ToDoModel();

            try
            {
                using (IToDosRepository todoRepository = _todoFactory())
                {
                    OTToDo = _mapper.Map<ToDoModel>(todoRepository.Get(db => db.tblToDos, null).Where(predicate).FirstOrDefault());
                }
            }
            catch (Exception ex)
            {
                _logger.Debug("[Task Service] Failed to get OT todo. Logging Exception.", ex);
                throw ex;
            }

            return OTToDo;
        }

        /// <summary>
        /// Project assignments are read through the tblProjectStatus selector. The update and
        /// delete methods below match them on fldStatusID.
        /// </summary>
        public List<ProjectAssignmentModel> GetProjectAssignments(Func<ProjectAssignment, bool> predicate)
        {
            List<ProjectAssignmentModel> OTAssignments = new List<ProjectAssignmentModel>();

            try
            {
                using (IProjectAssignmentRepository projectAssigmentRepository = _projectAssignmentFactory())
                {
                    OTAssignments = _mapper.Map<List<ProjectAssignmentModel>>(projectAssigmentRepository.Get(db => db.tblProjectStatus, null).Where(predicate).ToList());
                }
            }
            catch (Exception ex)
            {
                _logger.Debug("[Task Service] Failed to get OT assignments. Logging Exception.", ex);
                throw ex;
            }

            return OTAssignments;
        }

        /// <summary>
        /// Same pattern as GetCall. A predicate that matches nothing sends null into the mapper.
        /// </summary>
        public ProjectAssignmentModel GetProjectAssignment(Func<ProjectAssignment, bool> predicate)
        {
            ProjectAssignmentModel OTAssignment = new ProjectAssignmentModel();

            try
            {
                using (IProjectAssignmentRepository projectAssigmentRepository = _projectAssignmentFactory())
                {
                    OTAssignment = _mapper.Map<ProjectAssignmentModel>(projectAssigmentRepository.Get(db => db.tblProjectStatus, null).Where(predicate).FirstOrDefault());
                }
            }
            catch (Exception ex)
            {
                _logger.Debug("[Task Service] Failed to get OT project assignment. Logging Exception.", ex);
                throw ex;
            }

            return OTAssignment;
        }

        /// <summary>
        /// Builds the entity from the repository's Create, fills in contact, creator and creation
        /// time, saves it, and returns the model read back by id. A null employee fails with a
        /// NullReferenceException, which is logged and rethrown like any other failure.
        /// </summary>
        public CallModel CreateCall(int contactID, EmployeeModel employee)
        {
            CallModel OTCall = new CallModel();

            try
            {
                using (ICallsRepository callRepository = _callFactory())
                {
                    Calls newOTCall = callRepository.Create();

                    newOTCall.ContactID = contactID;
                    newOTCall.CreatedBy = employee.EmployeeID;
                    // The creation time is local time from DateTime.Now and is set on the
                    // underlying CallTable record, not on the Calls wrapper.
                    newOTCall.CallTable.fldCreatedDate = DateTime.Now;
                    callRepository.Save(newOTCall);

                    // CallID is read only after Save, and both this log line and the re-read below
                    // depend on the value it holds at that point.
                    _logger.Trace(string.Format("[Task Service] Created new call with id = {0}", newOTCall.CallID));

                    // GetCall opens a second repository from the factory while this one is still
                    // open. The returned model therefore comes from a fresh read, not from
                    // newOTCall.
                    OTCall = GetCall(x => x.CallID == newOTCall.CallID);
                }
            }
            catch (Exception ex)
            {
                _logger.Debug("[Task Service] Failed to create OT call. Logging Exception.", ex);
                throw ex;
            }

            return OTCall;
        }

        public ToDoModel CreateToDo(int contactID, EmployeeModel employee)
        {
            ToDoModel OTToDo = new ToDoModel();

            try
            {
                using (IToDosRepository todoRepository = _todoFactory())
                {
                    ToDo newOTToDo = todoRepository.Create();

                    newOTToDo.ContactID = contactID;
                    newOTToDo.CreatedBy = employee.EmployeeID;
                    newOTToDo.ToDoTable.fldCreatedDate = DateTime.Now;
                    todoRepository.Save(newOTToDo);

                    _logger.Trace(string.Format("[Task Service] Created new todo with id = {0}", newOTToDo.ToDoID));

                    OTToDo = GetToDo(x => x.ToDoID == newOTToDo.ToDoID);
                }
            }
            catch (Exception ex)
            {
                _logger.Debug("[Task Service] Failed to create OT todo. Logging Exception.", ex);
                throw ex;
            }

            return OTToDo;
        }

        /// <summary>
        /// The id is taken from the model's OTLinkID before the try block, so a failure in
        /// GetOTIDFromLinkID is not logged here and reaches the caller directly.
        /// </summary>
        public void UpdateCall(EWSTaskModel ewsTaskDetails)
        {
            int callID = OMXUtility.GetOTIDFromLinkID(ewsTaskDetails.OTLinkID);

            try
            {
                using (ICallsRepository callRepository = _callFactory())
                {
                    // Unlike the read methods, the id filter sits inside the selector passed to
                    // Get, and FirstOrDefault takes the single match or null.
                    Calls callDetails = callRepository.Get(db => db.tblCalls.Where(x => x.fldCallID == callID)).FirstOrDefault();

                    // A missing call becomes an ArgumentException. The catch below logs it with
                    // the id and rethrows it.
                    if (callDetails == null) throw new ArgumentException(string.Format("[Task Service] Error updating call. Call with id {0} is not found.", callID));

                    // Maps the EWS task onto the existing entity in place, so fields the mapping
                    // leaves alone keep their stored values before Save.
                    _mapper.Map(ewsTaskDetails, callDetails);
                    callRepository.Save(callDetails);
                    _logger.Trace(string.Format("[Task Service] Updated call with id = {0}", callID));
                }
            }
            catch (Exception ex)
            {
                _logger.Debug(string.Format("[Task Service] Failed to update call with ID: {0}. Logging Exception.", callID), ex);
                throw ex;
            }
        }

        /// <summary>
        /// Same flow as UpdateCall, but the lookup goes through tblToDos by fldToDoID.
        /// </summary>
        public void UpdateToDo(EWSTaskModel ewsTaskDetails)
        {
            int todoID = OMXUtility.GetOTIDFromLinkID(ewsTaskDetails.OTLinkID);

            try
            {
                using (IToDosRepository todoRepository = _todoFactory())
                {
                    ToDo todoDetails = todoRepository.Get(db => db.tblToDos.Where(x => x.fldToDoID == todoID)).FirstOrDefault();

                    if (todoDetails == null) throw new ArgumentException(string.Format("[Task Service] Error updating todo. ToDo with id {0} is not found.", todoID));

                    _mapper.Map(ewsTaskDetails, todoDetails);
                    todoRepository.Save(todoDetails);
                    // The checklist items are saved in a separate call after the to-do. An
                    // exception here arrives after the to-do save has already been issued.
                    todoDetails.CheckListItems.Save();
                    _logger.Trace(string.Format("[Task Service] Updated todo with id = {0}", todoID));
                }
            }
            catch (Exception ex)
            {
                _logger.Debug(string.Format("[Task Service] Failed to update todo with ID: {0}. Logging Exception.", todoID), ex);
                throw ex;
            }
        }

        /// <summary>
        /// The assignment id is derived from OTLinkID and matched against fldStatusID in
        /// tblProjectStatus.
        /// </summary>
        public void UpdateProjectAssignment(EWSTaskModel ewsTaskDetails)
        {
            int assignmentID = OMXUtility.GetOTIDFromLinkID(ewsTaskDetails.OTLinkID);

            try
            {
                using (IProjectAssignmentRepository projectAssigmentRepository = _projectAssignmentFactory())
                {
                    ProjectAssignment assignmentDetails = projectAssigmentRepository.Get(db => db.tblProjectStatus.Where(x => x.fldStatusID == assignmentID)).FirstOrDefault();

                    if (assignmentDetails == null)
                        throw new ArgumentException(string.Format("[Task Service] Error updating project assignment. Assignment with id {0} is not found.", assignmentID));

                    _mapper.Map(ewsTaskDetails, assignmentDetails);
                    projectAssigmentRepository.Save(assignmentDetails);
                    // As with to-dos, the checklist is saved through its own manager after the
                    // assignment entity, in a second step.
                    assignmentDetails.AssignmentCheckListManager.Save();
                    _logger.Trace(string.Format("[Task Service] Updated assignment with id = {0}", assignmentID));
                }
            }
            catch (Exception ex)
            {
                _logger.Debug(string.Format("[Task Service] Failed to update assignment with ID: {0}. Logging Exception.", assignmentID), ex);
                throw ex;
            }
        }

        /// <summary>
        /// Loads the call by fldCallID and deletes it. Deleting an id that is already gone, such as
        /// calling this twice with 42, throws an ArgumentException the second time.
        /// </summary>
        public void DeleteCall(int callID)
        {
            try
            {
                using (ICallsRepository callRepository = _callFactory())
                {
                    Calls callDetails = callRepository.Get(db => db.tblCalls.Where(x => x.fldCallID == callID)).FirstOrDefault();

                    if (callDetails == null) throw new ArgumentException(string.Format("[Task Service] Error deleting call. Call with id {0} is not found.", callID));

                    callRepository.Delete(callDetails);
                    _logger.Trace(string.Format("[Task Service] Deleted call with id = {0}", callID));
                }
            }
            catch (Exception ex)
            {
                _logger.Debug(string.Format("[Task Service] Failed to delete call with ID: {0}. Logging Exception.", callID), ex);
                throw ex;
            }
        }

        /// <summary>
        /// Same pattern for to-dos. A missing id raises an ArgumentException, which is logged and
        /// rethrown.
        /// </summary>
        public void DeleteToDo(int todoID)
        {
            try
            {
                using (IToDosRepository todoRepository = _todoFactory())
                {
                    ToDo todoDetails = todoRepository.Get(db => db.tblToDos.Where(x => x.fldToDoID == todoID)).FirstOrDefault();

                    if (todoDetails == null) throw new ArgumentException(string.Format("[Task Service] Error deleting ToDo. ToDo with id {0} is not found.", todoID));

                    todoRepository.Delete(todoDetails);
                    _logger.Trace(string.Format("[Task Service] Deleted todo with id = {0}", todoID));
                }
            }
            catch (Exception ex)
            {
                _logger.Debug(string.Format("[Task Service] Failed to delete todo with ID: {0}. Logging Exception.", todoID), ex);
                throw ex;
            }
        }

        /// <summary>
        /// Finds the assignment through tblProjectStatus by fldStatusID. Nothing here removes its
        /// checklist, so any handling of it is left to the repository's Delete.
        /// </summary>
        public void DeleteProjectAssignment(int assignmentID)
        {
            try
            {
                using (IProjectAssignmentRepository projectAssigmentRepository = _projectAssignmentFactory())
                {
                    ProjectAssignment assignmentDetails = projectAssigmentRepository.Get(db => db.tblProjectStatus.Where(x => x.fldStatusID == assignmentID)).FirstOrDefault();

                    if (assignmentDetails == null)
                        throw new ArgumentException(string.Format("[Task Service] Error deleting project assignment. Assignment with id {0} is not found.", assignmentID));

                    projectAssigmentRepository.Delete(assignmentDetails);
                    _logger.Trace(string.Format("[Task Service] Deleted assignment with id = {0}", assignmentID));
                }
            }
            catch (Exception ex)
            {
                _logger.Debug(string.Format("[Task Service] Failed to delete assignment with ID: {0}. Logging Exception.", assignmentID), ex);
                throw ex;
            }
        }
    }
}
