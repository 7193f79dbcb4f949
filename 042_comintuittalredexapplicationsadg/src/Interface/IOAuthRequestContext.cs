/*
 * Describes one HTTP request passed to OAuth1HeaderForRequest to build its OAuth 1 header.
 */
namespace com.intuit.talredex.applications.adg.Authentication.Interface
{
    public interface IOAuthRequestContext
    {
        bool UseAccessToken { get; set; }

        string HttpMethod { get; set; }

        string Url { get; set; }

        string QueryParams { get; set; }

        string FormParams { get; set; }
    }
}
