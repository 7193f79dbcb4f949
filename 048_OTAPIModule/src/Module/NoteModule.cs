/*
 * Maps CRUD routes under otapi/notes onto the note service: GET lists by request context, PUT and
 * POST bind a request body, and DELETE takes the id from the route. Every handler catches all
 * exceptions and answers 400 with the message as reason phrase, so nothing reaches the pipeline's
 * error hook. The handlers share only the injected service.
 */
using System;
using Nancy;
using Nancy.ModelBinding;
using OTAPI.Module.Services.Note;
using AlneBex.ServiceModel.Http.Requests.OTAPI.Note;

namespace OTAPI.Module.Module
{
    // Module for retrieving the list of "notes" assigned to the authenticated user
    public class NoteModule : NancyModule
    {
        private readonly INoteService _noteService;

        public NoteModule(INoteService noteService) : base("otapi/notes")
        {
            _noteService = noteService;
           
            #region GET /otapi/notes

            Get["/"] = args =>
            {
                try
                {
                    // This uses the constructor parameter captured by the lambda, which is the
                    // same instance stored in _noteService.
                    return noteService.GetNotes(this.Context);
                }
                catch (Exception ex)
                {
                    return new Response { StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message };
                }
            };

            #endregion

            #region PUT /otapi/notes/{noteid}

            Put["/{noteid}"] = args =>
            {
                try
                {
                    var request = this.Bind<UpdateNoteDetailsRequest>();
                    // The id comes from the bound request's NoteId; the {noteid} route value is
                    // not read here.
                    _noteService.UpdateNote(request.NoteId, request.Note);
                    return HttpStatusCode.OK;
                }
                catch (Exception ex)
                {
                    return new Response { StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message };
                }
            };

            #endregion

            #region POST /otapi/notes

            Post["/"] = args =>
            {
                try
                {
                    var request = this.Bind<CreateNoteDetailsRequest>();
                    // The service's result for the new note is returned as the response body.
                    return _noteService.CreateNote(request.Note);
                }
                catch (Exception ex)
                {
                    return new Response {StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message};
                }
            };

            #endregion

            #region DELETE /otapi/notes/{noteid}

            Delete["/{noteid}"] = args =>
            {
                try
                {
                    // A segment that does not convert to int throws inside the try and ends as
                    // 400; a success answers 204 with no body.
                    _noteService.DeleteNote((int)args.noteid);
                    return HttpStatusCode.NoContent;
                }
                catch (Exception ex)
                {
                    return new Response {StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message};
                }
            };

            #endregion
        }
    }
}
