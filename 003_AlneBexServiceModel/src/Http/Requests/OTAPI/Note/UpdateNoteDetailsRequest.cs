/*
 * Puts an updated NoteModel to otapi/notes/{noteid}; NoteId has that placeholder's name apart from
 * case.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Note;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Note
{
    [RequestRoute("otapi/notes/{noteid}")]
    public class UpdateNoteDetailsRequest : IPut<NoteModel>
    {
        public int NoteId { get; set; }
        public NoteModel Note { get; set; }
    }
}
