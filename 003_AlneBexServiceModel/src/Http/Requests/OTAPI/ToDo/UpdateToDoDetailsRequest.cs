using AlneBex.ServiceModel.Relay.Models.OTAPIModels.ToDo;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.ToDo
{
    [RequestRoute("otapi/todos/{todoid}")]
    public class UpdateToDoDetailsRequest : IPut<ToDoModel>
    {
        public int ToDoId { get; set; }
        public ToDoModel ToDo { get; set; }
    }
}
