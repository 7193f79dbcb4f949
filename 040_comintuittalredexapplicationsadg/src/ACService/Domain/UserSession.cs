/*
 * Holds a user session as ten string properties, timestamps such as issued included;
 * ACServiceGateway.GetUserSession returns one built by the HTTP client's generic Get.
 */
namespace com.intuit.talredex.applications.adg.RESTGateway.ACService.Domain
{
    public class UserSession
    {
        public string acssessionId { get; set; }
        public string acsticket { get; set; }
        public string acsuserId { get; set; }
        public string acsfirmId { get; set; }
        public string acsappId { get; set; }
        public string iamauthId { get; set; }
        public string iamrealmId { get; set; }
        public string iamticket { get; set; }
        public string iamticketLastValidated { get; set; }
        public string issued { get; set; }
    }
}
