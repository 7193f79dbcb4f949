using System;

namespace com.intuit.talredex.applications.adg.RESTGateway.PaymentAccountService.Interface
{
    /// <summary>
    /// Connection settings for the payment account service, plus an onboarding decision value.
    /// </summary>
    public interface IPASConfiguration
    {
        string BaseUrl { get; set; }
        string AppId { get; set; }
        TimeSpan Timeout { get; set; }
        /// <summary>
        /// Supplied as the third argument to GetNewPASConfiguration and kept as an opaque string.
        /// </summary>
        string OnboardingDecision { get; set; }
    }
    
    /// <summary>
    /// Creates PAS gateways and configurations.
    /// </summary>
    public interface IPASFactory
    {
        /// <summary>
        /// Get Instance of PASGateway .
        /// </summary>
        /// <param name="pasConfiguration">PAS configuration object</param>
        /// <returns>Instance of PASGateway class</returns>
        IPASGateway GetNewPASGateway(IPASConfiguration pasConfiguration);

        /// <summary>
        /// Gets the new PAS configuration.
        /// </summary>
        /// <param name="baseUrl">The base url.</param>
        /// <param name="appId">Application id.</param>
        /// <param name="onboardingDecision"></param>
        /// <returns> PAS configuration instance</returns>
        IPASConfiguration GetNewPASConfiguration(string baseUrl, string appId,string onboardingDecision);
    }

    /// <summary>
    /// Lists companies and payment accounts, and creates payment accounts.
    /// </summary>
    public interface IPASGateway
    {
        /// <summary>
        /// Shared by all calls on this gateway, since no method takes a header argument.
        /// </summary>
        string AuthorizationHeader { get; set; }
        

        /// <summary>
        /// Get user companies .
        /// </summary>
        /// <returns>list of Domain.Company objects</returns>
        System.Collections.Generic.List<Domain.Company> GetUserCompanies();

        /// <summary>
        /// Creates a payment account in PAS.
        /// </summary>
        /// <param name="paymentsAccount">paymentsAccount object</param>
        /// <returns>Domain.PaymentsAccount object</returns>
        Domain.PaymentsAccount CreatePaymentAccount(Domain.PaymentsAccount paymentsAccount);

        /// <summary>
        /// Gets the payment accounts from PAS.
        /// </summary>
        /// <returns>List of Domain.QuickBookPaymentAccount objects</returns>
        System.Collections.Generic.List<Domain.QuickBookPaymentAccount> GetPaymentAccounts();
    }
}
