/*
 * Creates payment account gateways and their configurations behind the factory interface; each
 * call returns a new instance, and the configuration constructor applies its own argument checks.
 */
using com.intuit.talredex.applications.adg.RESTGateway.PaymentAccountService.Interface;

namespace com.intuit.talredex.applications.adg.RESTGateway.PaymentAccountService.Implementation
{
    public class PASFactory : IPASFactory
    {
        public IPASGateway GetNewPASGateway(IPASConfiguration pasConfiguration)
        {
            return new PASGateway(pasConfiguration);
        }

        public IPASConfiguration GetNewPASConfiguration(string baseUrl, string appId, string onboardingDecision)
        {
            return new PASConfiguration(baseUrl, appId, onboardingDecision);
        }
    }
}
