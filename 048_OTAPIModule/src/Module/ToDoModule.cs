using System;
using Nancy;
using Nancy.ModelBinding;
using OTAPI.Module.Services.ToDo;
using AlneBex.ServiceModel.Http.Requests.OTAPI.ToDo;

namespace OTAPI.Module.Module
{
    public class ToDoModule : NancyModule
    {
        private readonly IToDoService _todoService;
        // Module for retrieving the list of "todos" assigned to the authenticated user
        public ToDoModule(IToDoService todoService) : base("otapi/todos")
        {
            _todoService = todoService;
            #region GET /otapi/todos

            Get["/"] = args =>
            {
                try
                {
                    return _todoService.GetToDos(this.Context);
                }
                catch (Exception ex)
                {
                    return new Response { StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message };
                }
            };

            #endregion

            #region PUT /otapi/todos/{todoid}

            Put["/{todoid}"] = args =>
            {
                try
                {
                    var request = this.Bind<UpdateToDoDetailsRequest>();
                    _todoService.UpdateToDo(request.ToDoId, request.ToDo);
                    return HttpStatusCode.OK;
                }
                catch (Exception ex)
                {
                    return new Response { StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message };
                }
            };

            #endregion

            #region POST /otapi/todos

            Post["/"] = args =>
            {
                try
                {
                    var request = this.Bind<CreateToDoDetailsRequest>();
                    // Whatever CreateToDo returns becomes the response body.
                    return _todoService.CreateToDo(request.ToDo);
                }
                catch (Exception ex)
                {
                    return new Response { StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message };
                }
            };

            #endregion

            #region DELETE /otapi/todos/{todoid}

            Delete["/{todoid}"] = args =>
            {
                try
                {
                    // A segment that does not convert to int throws inside the try and ends as
                    // 400; "7" deletes to-do 7 and answers 204 with no body.
                    _todoService.DeleteToDo((int)args.todoid);
                    return HttpStatusCode.NoContent;
                }
                catch (Exception ex)
                {
                    return new Response { StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message };
                }
            };

            #endregion
        }
    }
}
