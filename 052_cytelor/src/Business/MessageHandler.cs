/*
 * Posts and reads portal messages attached to a portal file. Post creates a message that refers to
 * the file's id with the object type "file" and addresses it to the file's user. Get fetches
 * messages filtered on that same id and "file" pair, and maps each one to a MessageObject.
 */
using System.Collections.Generic;
using System.Linq;
using cytelor.ObjectMapping;
using cytelor.Http;
using PortalService.ServiceModel;
using NodaTime;

namespace cytelor.Business
{
    /// <summary>
    /// The mapping service fills this from each MessageResponse in Get.
    /// </summary>
    public class MessageObject
    {
        public int Id { get; set; }
        public string Message { get; set; }
        public int PostedByID { get; set; }
        public Instant CreatedAt { get; set; }
        public int SentToID { get; set; }
        public int ReferenceID { get; set; }
        public string ReferenceObject { get; set; }
        public string SentTo { get; set; }
        public string PostedBy { get; set; }
    }

    public class MessageHandler : IMessageHandler
    {
        private readonly IHttpClient http;
        private readonly IMappingService mapper;

        public MessageHandler(IHttpClient http, IMappingService mapper) 
        {
            this.http = http;
            this.mapper = mapper;
        }

        public int Post(PortalFile file, string message)
        {
            var result = http.Post( new CreateMessageRequest
            {
                message = message,
                reference_id = file.Id,
                reference_object = "file",
                sent_to_id = file.UserID
            } );

            return result.id;
        }

        public List<MessageObject> Get(PortalFile file)
        {
            // This filter has to match what Post writes. A message on another kind of object that
            // happens to share the same reference id is excluded by the "file" check.
            var result = http.Get( new GetMessagesRequest(),
                new ODataQuery<MessageResponse>()
                    .Where( x => x.reference_id == file.Id && x.reference_object == "file" )
            );
            return result.Select( x => mapper.Map<MessageObject>( x ) ).ToList();
        }
    }
}
