using PortalService.ServiceModel.Interfaces;
using System.Collections.Generic;

namespace PortalService.ServiceModel
{
    #region Requests
    /// <summary>
    /// Signs in a staff user (user and password) or the server itself (api_key); account and
    /// company name the firm.
    /// </summary>
    [HttpContract("/token", HttpMethods.Post, RequiresAuthorization = false)]
    public class GetTokenRequest : IPost<TokenResponse>
    {
        public string user { get; set; }
        public string password { get; set; }
        public int account { get; set; }
        public string company { get; set; }
        public string api_key { get; set; }
    }

    [HttpContract("/me/users", HttpMethods.Get)]
    public class GetUsersRequest : IGet<List<UserResponse>>
    {
    }

    [HttpContract("/me/users/{id}", HttpMethods.Get)]
    public class GetUserRequest : IGet<UserResponse>
    {
        public int id { get; set; }
    }

    [HttpContract("/me/users", HttpMethods.Post)]
    public class CreateUserRequest : IPost<CreateUserResponse>
    {
        public int id { get; set; }
        public string email { get; set; }
        public string password { get; set; }
        public string name { get; set; }
        public string phone { get; set; }
        public string role { get; set; }
        public string country { get; set; }
        public string state { get; set; }
        public string zip { get; set; }
        public string apx_payer_id { get; set; }
    }

    /// <summary>
    /// As CreateUserRequest; the portal answers 409 with the existing user when the e-mail is taken.
    /// </summary>
    [HttpContract("/me/users/v2", HttpMethods.Post)]
    public class CreateUserRequestV2 : CreateUserRequest, IPost<CreateUserResponse>
    {
        /// <summary>The welcome e-mail the portal sends the new client, made from the firm's template.</summary>
        public string[] NewClientEmailTo { get; set; }
        public string NewClientEmailFrom { get; set; }
        public string NewClientEmailFromDisplayAs { get; set; }
        public string NewClientEmailSubject { get; set; }
        public string NewClientEmailHTMLBody { get; set; }
        public string NewClientEmailTextBody { get; set; }
    }

    /// <summary>
    /// Only the fields that are set are sent.
    /// </summary>
    [HttpContract("/me/users/{id}", HttpMethods.Put)]
    public class UpdateUserRequest : IPut<UserResponse>
    {
        public int id { get; set; }
        public string email { get; set; }
        public string name { get; set; }
        public string phone { get; set; }
        public string country { get; set; }
        public string state { get; set; }
        public string zip { get; set; }
        public string apx_payer_id { get; set; }
        public bool? overwrite { get; set; }
    }

    [HttpContract("/me/users/{id}/credentials", HttpMethods.Put)]
    public class UpdateUserCredentialsRequest : IPut
    {
        public int id { get; set; }
        public string password { get; set; }
    }

    [HttpContract("/me/users/{id}", HttpMethods.Delete)]
    public class DeleteUserRequest : IDelete
    {
        public int id { get; set; }
    }

    /// <summary>
    /// The staff to notify of a kind of portal event.
    /// </summary>
    [HttpContract("/me/notifications", HttpMethods.Post)]
    public class NotificationRequest : IPost<IEnumerable<NotificationResponse>>
    {
        public string notification_type { get; set; }
    }
    #endregion

    #region Response
    public class TokenResponse
    {
        public string access_token { get; set; }
        public int expires_in { get; set; }
        public int user_id { get; set; }
    }

    public class UserResponse
    {
        public int id { get; set; }
        public string email { get; set; }
        public string name { get; set; }
        public string role { get; set; }
        public string phone { get; set; }
        public string state { get; set; }
        public string zip { get; set; }
        public string apx_payer_id { get; set; }
    }

    public class CreateUserResponse
    {
        public UserResponse user { get; set; }
    }

    /// <summary>The body of a 409: the user that already has the e-mail.</summary>
    public class UserConflictResponse
    {
        public UserResponse user { get; set; }
    }

    /// <summary>The body of a 500 when the user was made but the welcome e-mail failed.</summary>
    public class NewClientEmailFailedResponse
    {
        public string message { get; set; }
        public UserResponse user { get; set; }
    }

    /// <summary>A staff user to notify.</summary>
    public class NotificationResponse
    {
        public int id { get; set; }
        public string email { get; set; }
    }
    #endregion
}
