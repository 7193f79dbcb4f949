using AlneBex.ServiceModel.Relay.Models.OTAPIModels.ToDo;
using System.Collections.Generic;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.ToDo
{
    /// <summary>
    /// Lists to-dos; same path as create, told apart by verb.
    /// </summary>
    [RequestRoute("/otapi/todos")]
    public class GetToDoDetailsRequest : IGet<List<ToDoModel>>
    {
      
    }
}
