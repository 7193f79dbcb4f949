using AutoMapper;
using Common.Logging;
using LinqLayer;
using OTAPI.Module.Security.Extensions;
using OTAPI.Module.Services.Contacts;
using AlneBex.DAL.Optimizations;
using AlneBex.DAL.Repositories;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.ToDo;
using Nancy;
using AlneBex.Client.OData;
using Ninject;
using System;
using System.Collections.Generic;
using System.Linq;


 namespace OTAPI.Module.Services.ToDo
{
	public class ToDoService : IToDoService
	{
		/// <summary>
		/// Called once per operation, so each operation gets its own repository and no repository
		/// state carries over between calls.
		/// </summary>
		private readonly Func<IToDosRepository> _todoRepositoryFactory;
		private readonly IContactService _contactService;
		private readonly IMappingEngine _mapper;
		private readonly IOptimizationProfile _optimization;

		public ToDoService(IMappingEngine mapper, Func<IToDosRepository> todoRepositoryFactory, IContactService contactService, IOptimizationProfile optimization) 
		{ 
			_mapper = mapper;
			_todoRepositoryFactory = todoRepositoryFactory;
			_contactService = contactService;
			_optimization = optimization;

			// Lists the tblToDo columns for the profile; the same profile instance is handed to
			// repo.Get in GetToDos and GetDeltaToDosFromRepository.
			_optimization.Optimize<tblToDo>(
				x => x.fldToDoID,
				x => x.fldToDoEmployeeID,
				x => x.fldToDoContactID,
				x => x.fldPhoneNumber,
				x => x.fldToDoSubject,
				x => x.fldEventTypeID,
				x => x.fldToDoNotes,
				x => x.fldToDoResults,
				x => x.fldToDoReminderOn,
				x => x.fldActivityValue,
				x => x.fldActivityUnit,
				x => x.fldBudgetHours,
				x => x.fldActualHours,
				x => x.fldToDoPriority,
				x => x.fldToDoCompleted,
				x => x.fldToDoDateCompleted,
				x => x.fldModifiedDate,
				x => x.fldCreatedDate
			);
		}

		public IList<ToDoModel> GetToDos(NancyContext context)
		{
			using (var repo = _todoRepositoryFactory()) {
				// A to-do is kept only if a current contact of the caller's company has its
				// contact id; the request's query options are applied after that filter and before
				// mapping.
				return _mapper.Map<IList<ToDoModel>>(repo.Get(
					x =>
						from y in x.tblToDos
						where x.tblContacts.Any(
							z => z.fldContactID == y.fldToDoContactID 
								&& z.fldCurrent == true 
								&& z.fldCompanyID == context.CurrentUser.GetCompanyId()
						)
						select y,
					query => query.ApplyQuery(context),
					_optimization));	
			}
		}

		public void UpdateToDo(int todoId, ToDoModel todoDetails)
		{
			using (var todoRepository = _todoRepositoryFactory())
			{
				//Get the existing ToDo
				var existingToDo = GetToDoFromRepository(todoRepository, todoId);

				// The helper uses FirstOrDefault, so an unknown id gives null, and that becomes an
				// ArgumentException instead of a save.
				if (existingToDo == null)
				{
					throw new ArgumentException(string.Format("Error updating ToDo. ToDo with Id {0} is not found.", todoId));
				}

                // Resolving the contact before mapping means the entity receives the internal
                // contact id; this throws if the external id matches no contact.
                todoDetails = IncludeContactIdForToDo(todoDetails);

                //Update the ToDo details
                _mapper.Map<ToDoModel, LinqLayer.ToDo>(todoDetails, existingToDo);

				//Assign ModifiedDate to LastModified field
				existingToDo._otApiModifedDate = todoDetails.ModifiedDate.Value;
				
				//Save the changes
				todoRepository.Save(existingToDo);
			}
		}

		public ToDoModel CreateToDo(ToDoModel todoDetails)
		{
			using (var todoRepository = _todoRepositoryFactory())
			{
                todoDetails = IncludeContactIdForToDo(todoDetails);

                //Create new ToDo
                var newToDo = todoRepository.Create();

				_mapper.Map<ToDoModel, LinqLayer.ToDo>(todoDetails, newToDo);

				//Assign OT-API created date to CreatedDate field
				newToDo._otApiCreatedDate = todoDetails.CreatedDate;
				
				// Unlike the update path, Save is called here with no entity argument.
				todoRepository.Save();

				// Mapped after Save, so the returned model is built from the entity as it stands
				// once saved.
				return _mapper.Map<ToDoModel>(newToDo);
			}
		}

		public void DeleteToDo(int todoId)
		{
			using (var todoRepository = _todoRepositoryFactory())
			{
				//Get existing ToDo
				var todo = GetToDoFromRepository(todoRepository, todoId);

				if (todo == null)
				{
					throw new ArgumentException(string.Format("Error deleting ToDo. ToDo with Id {0} is not found.", todoId));
				}
				
				// Deleting is the last step; no separate save call follows it here.
				todoRepository.Delete(todo);
			}
		}
        /// <summary>
        /// include ContactID based on ContactExtId into Modified/Created ToDo
        /// </summary>
        /// <param name="todo">ToDoModel</param>
        /// <returns>Modified ToDoModel include the ContactId</returns>
        private ToDoModel IncludeContactIdForToDo(ToDoModel todo)
        {
            var contact = _contactService.GetContactByExtId(todo.ContactExtId);
            if (contact == null)
            {
                throw new ArgumentException(string.Format("Error saving to do. Contact with Id {0} is not found.", todo.ContactExtId));
            }

            // Any ContactId the caller supplied is overwritten, and the same model instance is
            // changed and returned.
            todo.ContactId = contact.Id;
            return todo;
        }
		
		private LinqLayer.ToDo GetToDoFromRepository(IToDosRepository todoRepository, int todoId)
		{
			return todoRepository.Get(
				x => x.tblToDos.Where(y => y.fldToDoID == todoId)
				).FirstOrDefault();
		}

		/// <summary>
		/// A to-do is returned when a current contact of the given company owns it and either its
		/// modified or created date falls inside the inclusive window, so one created earlier but
		/// modified inside the window still counts; null is passed where GetToDos applies request
		/// query options.
		/// </summary>
		public IList<LinqLayer.ToDo> GetDeltaToDosFromRepository(IToDosRepository todoRepository, DateTime deltaBeginDelta, DateTime deltaEndDate, int companyId)
		{
			return todoRepository.Get(
				x => x.tblToDos.Where(y => x.tblContacts.Any(
					z => z.fldContactID == y.fldToDoContactID 
						&& z.fldCurrent == true 
						&& z.fldCompanyID == companyId
				)
				&& (
					(y.fldModifiedDate >= deltaBeginDelta && y.fldModifiedDate <= deltaEndDate) || 
					(y.fldCreatedDate >= deltaBeginDelta && y.fldCreatedDate <= deltaEndDate)
				)),
                null,
                _optimization);
		}
	}
}
