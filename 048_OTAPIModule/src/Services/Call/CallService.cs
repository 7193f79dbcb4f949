/*
 * Reads and changes call records through a repository created in each method and disposed at its
 * end, with AutoMapper converting between Calls entities and CallModel. Listing and delta queries
 * keep only calls whose contact is current and belongs to the given company, and both use the
 * optimization profile filled in the constructor. Before an update or create, the internal contact
 * id is resolved from the model's external contact id. A missing call or contact throws
 * ArgumentException.
 */
using AutoMapper;
using LinqLayer;
using Nancy;
using OTAPI.Module.Security.Extensions;
using OTAPI.Module.Services.Contacts;
using AlneBex.DAL;
using AlneBex.DAL.Optimizations;
using AlneBex.DAL.Repositories;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Call;
using System;
using System.Collections.Generic;
using System.Linq.Expressions;
using System.Linq;
using AlneBex.Client.OData;

namespace OTAPI.Module.Services.Call
{
	public class CallService : ICallService
	{
		#region Private Variables

		/// <summary>
		/// A factory rather than an instance, so each method gets its own repository inside a using
		/// block.
		/// </summary>
		private readonly Func<ICallsRepository> _callRepositoryFactory;
		private readonly IContactService _contactService;
		private readonly IMappingEngine _mapper;
		private readonly IOptimizationProfile _optimization;

		#endregion

		#region Constructors

		public CallService(IMappingEngine mapper,
			Func<ICallsRepository> callRepositoryFactory,
			IContactService contactService, 
			IOptimizationProfile optimization)
		{
			_mapper = mapper;
			_callRepositoryFactory = callRepositoryFactory;
			_contactService = contactService;
			_optimization = optimization;

			// Registers the tblCall columns to load. The profile is passed to the list and delta
			// queries, while the single-call lookup passes null.
			optimization.Optimize<tblCall>(
				x => x.fldCallID,
				x => x.fldFor,
				x => x.fldContactID,
				x => x.fldPhoneNumber,
				x => x.fldSubject,
				x => x.fldEventTypeID,
				x => x.fldNotes,
				x => x.fldCallResults,
				x => x.fldTaskList,
				x => x.fldCallActivityValue,
				x => x.fldCallActivityUnit,
				x => x.fldCallDate,
				x => x.fldCallPopup,
				x => x.fldCallReminderValue,
				x => x.fldCallReminderUnit,
				x => x.fldBudgetHours,
				x => x.fldActualHours,
				x => x.fldPriority,
				x => x.fldCompleted,
				x => x.fldCallDateCompleted,
				x => x.fldModifiedDate,
				x => x.fldCreatedDate);
		}
		#endregion

		public IList<CallModel> GetCalls(NancyContext context)
		{
			using (var repository = _callRepositoryFactory())
			{
				// A call is included only when a contact with the same id is current and belongs
				// to the user's company. The second argument applies the request context to the
				// query before it runs.
				return _mapper.Map<IList<CallModel>>(
					repository.Get(x => x.tblCalls.Where(y => x.tblContacts.Where(z => z.fldContactID.Equals(y.fldContactID) && z.fldCurrent && z.fldCompanyID.Equals(context.CurrentUser.GetCompanyId())).Any())
						, query => query.ApplyQuery(context)
						,_optimization));
			}
		}

		public void UpdateCall(int callId, CallModel callDetails)
		{
			using (var repository = _callRepositoryFactory())
			{
				var call = GetCallFromRepository(repository, callId);

				if (call == null)
				{
					throw new ArgumentException(string.Format("Error updating call. Call with Id {0} is not found.", callId));
				}

				// The helper sets ContactId on the same model instance the caller passed in and
				// returns it.
				callDetails = IncludeContactIdForCall(callDetails);
				_mapper.Map(callDetails, call);

				// ModifiedDate is nullable, and .Value throws InvalidOperationException when it is
				// empty, before anything is saved.
				call._otApiModifedDate = callDetails.ModifiedDate.Value;

				repository.Save(call);
			}
		}

		public CallModel CreateCall(CallModel callDetails)
		{
			using (var repository = _callRepositoryFactory())
			{
				callDetails = IncludeContactIdForCall(callDetails);

				var call = repository.Create();

				_mapper.Map(callDetails, call);
				call._otApiCreatedDate = callDetails.CreatedDate;

				repository.Save();

				// Maps the entity back after saving, so the caller receives the stored record in
				// model form.
				return _mapper.Map<CallModel>(call);
			}
		}

		public void DeleteCall(int callId)
		{
			using (var repository = _callRepositoryFactory())
			{
				var call = GetCallFromRepository(repository, callId);

				if (call == null)
				{
					throw new ArgumentException(string.Format("Error deleting call. Call with Id {0} is not found.", callId));
				}

				repository.Delete(call);
			}
		}

		private CallModel IncludeContactIdForCall(CallModel call)
		{
			// If no contact matches the external id, the create or update stops before the
			// repository entity is changed.
			var contact = _contactService.GetContactByExtId(call.ContactExtId);
			if (contact == null)
			{
				throw new ArgumentException(string.Format("Error saving call. Contact with Id {0} is not found.", call.ContactExtId));
			}

			call.ContactId = contact.Id;
			
			return call;
		}

		/// <summary>
		/// Fetches at most one call by id, with no query step and no optimization. FirstOrDefault
		/// yields null when nothing matches, and callers turn that into ArgumentException.
		/// </summary>
		private Calls GetCallFromRepository(ICallsRepository callRepository, int callId)
		{
			return callRepository.Get(
				x => x.tblCalls.Where(y => y.fldCallID == callId),
				null,
				null)
				.FirstOrDefault();
		}

		/// <summary>
		/// Both bounds are inclusive, and either date may match. With a window from T1 to T2, a
		/// call created before T1 but modified exactly at T2 is returned, as is one created at T1
		/// whose modified date falls outside the window.
		/// </summary>
		public IList<Calls> GetDeltaCallsFromRepository(ICallsRepository callRepository, DateTime deltaBeginDelta, DateTime deltaEndDate, int companyId)
		{
			return callRepository.Get(
				x => x.tblCalls.Where(y => x.tblContacts.Where(z => z.fldContactID.Equals(y.fldContactID) && z.fldCurrent && z.fldCompanyID.Equals(companyId)).Any())
				.Where(y => (y.fldModifiedDate >= deltaBeginDelta && y.fldModifiedDate <= deltaEndDate) || (y.fldCreatedDate >= deltaBeginDelta && y.fldCreatedDate <= deltaEndDate)),
				null,
				_optimization);
		}
	}
}
