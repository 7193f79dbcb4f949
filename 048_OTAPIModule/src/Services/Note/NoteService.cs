/*
 * Serves note records for the API by reading, creating, updating and deleting them through a notes
 * repository. Each public read or write method builds a fresh repository from the factory and
 * disposes it when done, while the delta query uses a repository passed in by the caller. Reads
 * only return notes whose contact row is current and belongs to the requested company. Writes
 * first turn the note's external contact id into an internal contact id through the contact
 * service, then map the model onto the entity and save it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using AutoMapper;
using LinqLayer;
using Nancy;
using OTAPI.Module.Security.Extensions;
using OTAPI.Module.Services.Contacts;
using AlneBex.Client;
using AlneBex.Client.OData;
using AlneBex.DAL.Optimizations;
using AlneBex.DAL.Repositories;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Note;

namespace OTAPI.Module.Services.Note
{
	public class NoteService : INoteService
	{
		private readonly Func<INotesRepository> _noteRepositoryFactory;
		private readonly Func<IContactRepository> _contactRepositoryFactory;
		private readonly IContactService _contactService;
		private readonly IMappingEngine _mapper;
		private readonly IOptimizationProfile _optimization;

		public NoteService(IMappingEngine mapper,
			Func<INotesRepository> noteRepositoryFactory,
			Func<IContactRepository> contactRepositoryFactory,
			IContactService contactService,
			IOptimizationProfile optimization)
		{
			_mapper = mapper;
			_noteRepositoryFactory = noteRepositoryFactory;
			_contactService = contactService;
			_contactRepositoryFactory = contactRepositoryFactory;
			_optimization = optimization;

			// Registers the tblNote columns covered by the shared optimization profile, which
			// GetNotes and GetDeltaNotesFromRepository hand to the repository.
			_optimization.Optimize<tblNote>(x => x.fldNoteID, x => x.fldEmployeeID, x => x.fldContactID, x => x.fldNoteSubject, x => x.EventTypeID,
							     x => x.fldNoteMemo, x => x.ReminderOn, x => x.ActivityValue, x => x.ActivityUnit, x => x.ActivityListEmployeeID, 
							     x => x.fldNoteDate, x => x.Completed, x => x.CompletedDate, x => x.fldModifiedDate, x => x.fldCreatedDate);
		}

		public IList<NoteModel> GetNotes(NancyContext context)
		{
			using (var noteRepository = _noteRepositoryFactory())
			{
				var company = context.CurrentUser.GetCompanyId();
				return
					_mapper.Map<IList<NoteModel>>(
						noteRepository.Get(
							x =>
								x.tblNotes.Where(y => x.tblContacts.Any(z => z.fldContactID.Equals(y.fldContactID) && z.fldCurrent && z.fldCompanyID.Equals(company))),
							query => query.ApplyQuery(context), _optimization));
			}
		}

		public void UpdateNote(int noteId, NoteModel noteDetails)
		{
			using (var noteRepo = _noteRepositoryFactory())
			{
				var note = GetNoteFromRepository(noteRepo, noteId);
				if (note == null)
				{
					throw new ArgumentException($"Error updating note. Note with Id {noteId} is not found.");
				}

				// Throws ArgumentException when the external contact id matches no contact, before
				// anything is copied onto the entity.
				noteDetails = IncludeContactIdForNote(noteDetails);
				noteRepo.IsEditable();
				_mapper.Map(noteDetails, note);
				// ModifiedDate is nullable, so .Value throws InvalidOperationException when the
				// model carries no modified date.
				note._otApiModifedDate = noteDetails.ModifiedDate.Value;
				noteRepo.Save(note);
			}
		}

		public NoteModel CreateNote(NoteModel noteDetails)
		{
			using (var noteRepo = _noteRepositoryFactory())
			{
				noteDetails = IncludeContactIdForNote(noteDetails);
				noteRepo.IsEditable();
				var note = noteRepo.Create();
				_mapper.Map(noteDetails, note);
				note._otApiCreatedDate = noteDetails.CreatedDate;
				// Both stamps take CreatedDate, so a new note starts with equal created and
				// modified dates.
				note._otApiModifedDate = noteDetails.CreatedDate;
				noteRepo.Save();
				return _mapper.Map<NoteModel>(note);
			}
		}

		public void DeleteNote(int noteId)
		{
			using (var noteRepo = _noteRepositoryFactory())
			{
				var note = GetNoteFromRepository(noteRepo, noteId);
				if (note == null)
				{
					throw new ArgumentException($"Error deleting note. Note with Id {noteId} is not found.");
				}
				noteRepo.Delete(note);
			}
		}

		private NoteModel IncludeContactIdForNote(NoteModel note)
		{
			var contact = _contactService.GetContactByExtId(note.ContactExtId);
			if (contact == null)
			{
				throw new ArgumentException($"Error saving note. Contact with Id {note.ContactExtId} is not found.");
			}
			note.ContactId = contact.Id;
			return note;
		}

		private LinqLayer.Note GetNoteFromRepository(INotesRepository noteRepository, int noteId)
		{
			return
				noteRepository.Get(x => x.tblNotes.Where(y => y.fldNoteID == noteId)).FirstOrDefault();
		}

		public IList<LinqLayer.Note> GetDeltaNotesFromRepository(INotesRepository noteRepository, DateTime deltaBeginDelta, DateTime deltaEndDate, int companyId)
		{
			return noteRepository.Get(x => x.tblNotes.Where(y => x.tblContacts.Any(z=>z.fldContactID.Equals(y.fldContactID) && z.fldCurrent && z.fldCompanyID.Equals(companyId)))
				.Where(y => (y.fldModifiedDate >= deltaBeginDelta && y.fldModifiedDate <= deltaEndDate)
				|| (y.fldCreatedDate >= deltaBeginDelta && y.fldCreatedDate <= deltaEndDate)),
				optimization: _optimization);
		}
	}
}
