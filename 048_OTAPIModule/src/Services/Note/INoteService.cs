/*
 * Declares note operations keyed by integer id: list for a request context, create, update and
 * delete. It also declares LinqLayer.Note rows through an INotesRepository for a time window and
 * company id.
 */
using System.Collections.Generic;
using AlneBex.DAL.Repositories;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Note;
using Nancy;
using System;

namespace OTAPI.Module.Services.Note
{
  public interface INoteService
  {
    IList<NoteModel> GetNotes(NancyContext context);

    void UpdateNote(int noteId, NoteModel NoteDetails);

    NoteModel CreateNote(NoteModel NoteDetails);

    void DeleteNote(int noteId);

    IList<LinqLayer.Note> GetDeltaNotesFromRepository(INotesRepository noteRepository, DateTime deltaBeginDelta, DateTime deltaEndDate, int companyId);
  }
}
