/*
 * Posts a new NoteModel, held in Note, to otapi/notes and expects it back.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Note;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Note
{
    [RequestRoute("otapi/notes")]
    public class CreateNoteDetailsRequest: IPost<NoteModel>
    {
        public NoteModel Note { get; set; }
    }
}
