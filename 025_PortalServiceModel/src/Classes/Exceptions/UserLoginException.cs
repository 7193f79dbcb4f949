/*
 * Reasons a login can fail, covering credentials, password state, MFA code and reCAPTCHA token;
 * Unknown is first, so it is value 0 and the default.
 */
namespace PortalServiceModel.Classes.Exceptions
{
    public enum UserLoginException
    {
        Unknown,
        ExpiredPassword,
        InvalidCredentials,
        FirstLogin,
        MFANotInformed,
        MFAExpired,
        MFANotValid,
        ReCaptchaTokenMissing,
        ReCaptchaTokenInvalid,
        ReCaptchaValidationFailed
    }
}
