/*
 * Deletes one note; NoteId has the same name as the {noteid} placeholder apart from case, and a
 * NoteModel is expected back.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Note;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Note
{
    [RequestRoute("otapi/notes/{noteid}")]
    public class DeleteNoteDetailsRequest : IDelete<AlneBex.ServiceModel.Relay.Models.OTAPIModels.Note.NoteModel>
    {
        public int NoteId { get; set; }
    }
}
