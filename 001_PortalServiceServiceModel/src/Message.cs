/*
 * Message contracts under /me/messages: list and single reads, a POST that creates a message with
 * a recipient and a reference to some object, a PATCH that sets the read flag, a DELETE, and a
 * POST to /unread that carries a full message including its sender. The response adds read state,
 * creation time, and the names of poster and recipient.
 */
using PortalService.ServiceModel.Interfaces;
using System.Collections.Generic;

namespace PortalService.ServiceModel
{
    #region Requests
    [HttpContract("/me/messages", HttpMethods.Get)]
    public class GetMessagesRequest : IGet<List<MessageResponse>>
    {
    }

    [HttpContract("/me/messages/{id}", HttpMethods.Get)]
    public class GetMessageRequest : IGet<MessageResponse>
    {
        public int id { get; set; }
    }

    [HttpContract("/me/messages", HttpMethods.Post)]
    public class CreateMessageRequest : IPost<MessageResponse>
    {
        public int sent_to_id { get; set; }
        public string message { get; set; }
        /// <summary>
        /// reference_object and reference_id together point at the item the message is about;
        /// neither is checked here.
        /// </summary>
        public string reference_object { get; set; }
        public int reference_id { get; set; }
    }

    [HttpContract("/me/messages/unread", HttpMethods.Post)]
    public class UnreadMessage : IPost
    {
        public int id { get; set; }
        public string message { get; set; }
        public int sent_to_id { get; set; }
        public int sent_from_id { get; set; }
        public string reference_object { get; set; }
        public int reference_id { get; set; }
    }

    [HttpContract("/me/messages/{id}", HttpMethods.Patch)]
    public class UpdateMessageRequest : IPatch
    {
        public int id { get; set; }
        /// <summary>
        /// Only id and read are carried, so this PATCH changes nothing else on the message.
        /// </summary>
        public bool read { get; set; }
    }

    [HttpContract("/me/messages/{id}", HttpMethods.Delete)]
    public class DeleteMessageRequest : IDelete
    {
        public int id { get; set; }
    }
    #endregion

    #region Response
    public class MessageResponse
    {
        public int id { get; set; }
        public int sent_to_id { get; set; }
        public string message { get; set; }
        public string reference_object { get; set; }
        public int reference_id { get; set; }
        public bool read { get; set; }
        /// <summary>
        /// An int timestamp, like the created_at fields in the other contracts.
        /// </summary>
        public int created_at { get; set; }
        public int posted_by_id { get; set; }
        public string posted_by { get; set; }
        public string sent_to { get; set; }
    }
    #endregion
}
