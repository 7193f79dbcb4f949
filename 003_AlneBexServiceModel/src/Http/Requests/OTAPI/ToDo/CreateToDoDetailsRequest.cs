using AlneBex.ServiceModel.Relay.Models.OTAPIModels.ToDo;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.ToDo
{
    /// <summary>
    /// Creates a to-do from the body and returns the saved one.
    /// </summary>
    [RequestRoute("otapi/todos")]
    public class CreateToDoDetailsRequest : IPost<ToDoModel>
    {
        public ToDoModel ToDo { get; set; }
    }
}
