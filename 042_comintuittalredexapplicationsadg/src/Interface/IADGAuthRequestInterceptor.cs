/*
 * Reports which AuthenticationModeType an implementer uses, one of the values declared with
 * SecureData.
 */
namespace com.intuit.talredex.applications.adg.Authentication.Interface
{
    using com.intuit.talredex.applications.adg.Authentication.Implementation;

    public interface IADGAuthRequestInterceptor
    {
        AuthenticationModeType AuthenticationMode { get; }
    }
}
