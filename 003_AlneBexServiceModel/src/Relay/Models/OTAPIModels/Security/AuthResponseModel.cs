/*
 * Carries the login or refresh result: an Id and Name, the token string, its type and its expiry.
 * ExpirationUtcDateTime is a plain DateTime whose Kind is not enforced here.
 */
using System;
using System.Security.Policy;

namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels.Security
{
    public class AuthResponseModel
    {
        public int Id { get; set; }
        public string Name { get; set; }
        public string Token { get; set; }
        public string TokenType { get; set; }
        public DateTime ExpirationUtcDateTime { get; set; }
    }
}
