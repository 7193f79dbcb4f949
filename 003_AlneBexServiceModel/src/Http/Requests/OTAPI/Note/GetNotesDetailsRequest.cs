/*
 * Gets every note from /otapi/notes as a list of NoteModel and takes no input.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Note;
using System.Collections.Generic;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Note
{
    [RequestRoute("/otapi/notes")]
    public class GetNotesDetailsRequest : IGet<List<NoteModel>>
    {

    }
}
