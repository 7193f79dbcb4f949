/*
 * Posts to /kill/{initiator} with an Initiator Guid and expects a string reply.
 */
using AlneBex.ServiceModel.Http.Requests;
using System;

namespace AlneBex.ServiceModel.Http.Requests
{
    [RequestRoute("/kill/{initiator}")]
    public class KillRequest : IPost<string>
    {
        public Guid Initiator { get; set; }
    }
}
