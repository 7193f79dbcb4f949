namespace AlneBex.ServiceModel.Constants
{
    /// <summary>
    /// Claim names in issued tokens; changing one breaks reading tokens issued with the old name. JwtId and Pswrd
    /// are no longer issued: the key and the password stay with the employee on the server.
    /// </summary>
    public class OTAPI_UserClaimType
    {
        public const string JwtId = "Jwt_id";
        public const string LoginEmail = "Login_Email";
        public const string Pswrd = "Pswrd";
        public const string UserId = "User_Id";
        public const string CompanyId = "Company_Id";
        public const string AccountNumber = "Account_Number";
    }
}
