/*
 * Calls the payment account service to list a user's companies, list payments accounts and create
 * one. Each call checks AuthorizationHeader, builds the URL from the configured base URL, obtains
 * headers through GetHeaders and sends the request through the shared client. GetHeaders must run
 * before the request, as it reads the SimplerHttpClient property that creates the client on first
 * use, while the requests use the backing field.
 */
using System;
using System.Collections.Generic;
using com.intuit.talredex.applications.adg.RESTGateway.PaymentAccountService.Domain;
using com.intuit.talredex.applications.adg.RESTGateway.PaymentAccountService.Interface;

namespace com.intuit.talredex.applications.adg.RESTGateway.PaymentAccountService.Implementation
{
    public class PASGateway : IPASGateway
    {
        private const string UserCompaniesResourcePath = "/v2/users/{0}/companies";
        private const string CreateAccountResourcePath = "/v2/accounts";

        private IPASConfiguration _config;

        public PASGateway(IPASConfiguration config)
        {
            _config = config;
        }

        private ISimplerHttpClient _simplerHttpClient;
        public ISimplerHttpClient SimplerHttpClient
        {
            get
            {
                if (_simplerHttpClient == null)
                {
                    _simplerHttpClient = new SimplerHttpClient();
                    _simplerHttpClient.Timeout = _config.Timeout;
                }
                return _simplerHttpClient;
            }
            set
            {
                _simplerHttpClient = value;
            }
        }

        public string AuthorizationHeader { get; set; }

        private void ValidateAuthorizationHeader()
        {
            if (string.IsNullOrEmpty(AuthorizationHeader))
            {
                throw new ArgumentException("AuthorizationHeader must have been previously set.");
            }
        }

        public List<Company> GetUserCompanies()
        {
            // "me" addresses the caller, e.g. BaseUrl + "/v2/users/me/companies".
            return GetUserCompanies("me");
        }

        public List<Company> GetUserCompanies(string userId)
        {
            ValidateAuthorizationHeader();

            // userId is not checked; a null id gives an empty path segment,
            // "/v2/users//companies".
            string requestUrl = _config.BaseUrl + string.Format(UserCompaniesResourcePath, userId);

            IDictionary<string, string> headers = GetHeaders();

            CompanyCollection companyCollection = _simplerHttpClient.Get<CompanyCollection>(requestUrl, headers);
            return companyCollection.companies;
        }

        public List<QuickBookPaymentAccount> GetPaymentAccounts(){
            ValidateAuthorizationHeader();

            // Listing uses the same path as creation, with GET instead of POST.
            string requestUrl = _config.BaseUrl + CreateAccountResourcePath;

            IDictionary<string, string> headers = GetHeaders();

            QBPaymentsAccountCollection qbPaymentsAccountCollection = _simplerHttpClient.Get<QBPaymentsAccountCollection>(requestUrl, headers);
            return qbPaymentsAccountCollection.PaymentsAccount;
        }

        public PaymentsAccount CreatePaymentAccount(PaymentsAccount paymentsAccount){
            
            ValidateAuthorizationHeader();

            string requestUrl = _config.BaseUrl + CreateAccountResourcePath;

            IDictionary<string, string> headers = GetHeaders();
            // The extra header is added only when the configuration holds a decision.
            if (!string.IsNullOrEmpty(_config.OnboardingDecision)) {
                headers.Add("onboarding_decision", _config.OnboardingDecision);
            }

            // Returns the account as the service sends it back, not the posted object.
            PaymentsAccount returnData = _simplerHttpClient.Post<PaymentsAccount>(requestUrl, paymentsAccount, headers);

            return returnData;
        }

        private IDictionary<string, string> GetHeaders()
        {
            IDictionary<string, string> headers = this.SimplerHttpClient.getIntuitStandardAuthHeader(AuthorizationHeader, _config.AppId);
            return headers;
        }
    }
}
