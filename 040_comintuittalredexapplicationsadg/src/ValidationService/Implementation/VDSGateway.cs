/*
 * Calls a remote validation service for addresses, bank accounts, phone numbers, EINs and SSNs,
 * and wraps each answer in a ValidationResult. Each public call checks the authorization header,
 * builds request headers from it and the configured AppId, joins the configured BaseUrl with a
 * resource path and posts the input. Headers are built through the SimplerHttpClient property,
 * which creates the shared client on first use, so the later direct use of the _simplerHttpClient
 * field finds it already set. Both replies and any exception thrown inside the try blocks go to
 * ValidationResultUtility.GetValidationResult, which picks the status.
 */
using com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Domain;
using com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Interface;
using com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Utility;
using Common.Logging;
using System;
using System.Collections.Generic;
using System.Net.Http;

namespace com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Implementation
{
    public class VDSGateway : IVDSGateway
    {
        private readonly ILog _Logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Set once in the constructor and read on every call for BaseUrl, AppId and the client
        /// Timeout.
        /// </summary>
        private IVDSConfiguration _config;

        private ISimplerHttpClient _simplerHttpClient;
        /// <summary>
        /// Creates the client lazily with the configured Timeout; a client assigned through the
        /// setter is used as is, and its timeout is not changed here.
        /// </summary>
        public ISimplerHttpClient SimplerHttpClient
        {
            get
            {
                if (_simplerHttpClient == null)
                {
                    lock (new Object())
                    {
                        if (_simplerHttpClient == null)
                        {
                            _simplerHttpClient = new SimplerHttpClient();
                            _simplerHttpClient.Timeout = _config.Timeout;
                        }
                    }
                }
                return _simplerHttpClient;
            }

            set
            {
                _simplerHttpClient = value;
            }
        }


        public VDSGateway(IVDSConfiguration config)
        {
            _config = config;
        }

       
        /// <summary>
        /// Throws ArgumentException for a null or empty header; callers catch it, so it comes back
        /// as a FAILED result holding the exception rather than as a throw.
        /// </summary>
        private void ValidateAuthorizationHeader(string authHeader)
        {
            if (string.IsNullOrEmpty(authHeader))
            {
                throw new ArgumentException("AuthorizationHeader cannot be null or empty");
            }
        }

        /// <summary>
        /// Starts from the client's standard auth headers for this AppId and adds a locale header
        /// set to en-US; this is also the step that first creates the lazy client.
        /// </summary>
        private IDictionary<string, string> GetHeadersForVDS(string authHeader)
        {
            IDictionary<string, string> headers = this.SimplerHttpClient.getIntuitStandardAuthHeader(authHeader, _config.AppId);
            headers.Add("intuit_locale", "en-US");
            return headers;
        }


        public ValidationResult<Address> ValidatePhysicalAddress(Address addressIn, string authHeader)
        {
            try
            {
                ValidateAuthorizationHeader(authHeader);
                IDictionary<string, string> headers = GetHeadersForVDS(authHeader);

                string url = _config.BaseUrl + ResourceConstants.PHYSICAL_ADDRESS_VALIDATION_RESOURCE_PATH;

                string addressInJson = JsonHelper.Serialize<Address>(addressIn);
                // The address call posts raw JSON and keeps the whole HttpResponseMessage, because
                // the status comes from its VerifyLevel header and the suggested matches from its
                // body.
                HttpResponseMessage responseMessage = _simplerHttpClient.Post(url, addressInJson, headers);

                return ValidationResultUtility.GetValidationResult<Address>(responseMessage);
            }
            catch(Exception e)
            {
                // Any failure in the block, including the header check, becomes a result here, so
                // nothing from the block propagates.
                return ValidationResultUtility.GetValidationResult<Address>(e);
            }
        }

        public ValidationResult<Account> ValidateBankAccount(Account accountIn, string authHeader)
        {
            try
            {
                ValidateAuthorizationHeader(authHeader);
                IDictionary<string, string> headers = GetHeadersForVDS(authHeader);

                string url = _config.BaseUrl + ResourceConstants.BANK_ACCOUNT_VALIDATION_RESOURCE_PATH;

                // A returned Account becomes a SUCCESS result with it as Entity; a
                // RequestClientException caught below takes its status from its HTTP code and
                // carries the parsed error details.
                Account account = _simplerHttpClient.Post<Account>(url, accountIn, headers);
                

                return ValidationResultUtility.GetValidationResult<Account>(account);
            }
            catch (Exception e)
            {
                return ValidationResultUtility.GetValidationResult<Account>(e);
            }
        }

        public ValidationResult<Account> LookupBankAccount(Account account, string authHeader)
        {
            try
            {
                ValidateAuthorizationHeader(authHeader);
                IDictionary<string, string> headers = GetHeadersForVDS(authHeader);

                // Same request as ValidateBankAccount; only the resource path differs.
                string url = _config.BaseUrl + ResourceConstants.BANK_ACCOUNT_LOOKUP_RESOURCE_PATH;

                Account accountOut = _simplerHttpClient.Post<Account>(url, account, headers);


                return ValidationResultUtility.GetValidationResult<Account>(accountOut);
            }
            catch (Exception e)
            {
                return ValidationResultUtility.GetValidationResult<Account>(e);
            }
        }


        public ValidationResult<ValueLookUp> ValidateValue(ValueLookUp value, string authHeader)
        {
            try
            {
                ValidateAuthorizationHeader(authHeader);
                IDictionary<string, string> headers = GetHeadersForVDS(authHeader);

                // Posts whatever the ValueLookUp holds to the phone-number resource path.
                string url = _config.BaseUrl + ResourceConstants.PHONE_NUMBER_VALIDATION_RESOURCE_PATH;

                ValueLookUp resultItem = _simplerHttpClient.Post<ValueLookUp>(url, value, headers);
                return ValidationResultUtility.GetValidationResult<ValueLookUp>(resultItem);
            }
            catch (Exception e)
            {
                return ValidationResultUtility.GetValidationResult<ValueLookUp>(e);
            }
        }

        public ValidationResult<ValueLookUp> ValidatePhone(string phone, string authHeader)
        {
            // Wraps the raw phone string in a ValueLookUp and delegates, so it shares
            // ValidateValue's endpoint and error handling.
            return ValidateValue(new ValueLookUp(phone), authHeader);
        }


        public ValidationResult<EINLookUp> ValidateEIN(EINLookUp einIn, string authHeader)
        {
            try
            {
                ValidateAuthorizationHeader(authHeader);
                IDictionary<string, string> headers = GetHeadersForVDS(authHeader);

                // EIN and SSN checks follow the same post-and-wrap steps, each against its own
                // resource path.
                string url = _config.BaseUrl + ResourceConstants.EIN_VALIDATION_RESOURCE_PATH;

                EINLookUp resultItem = _simplerHttpClient.Post<EINLookUp>(url, einIn, headers);
                return ValidationResultUtility.GetValidationResult<EINLookUp>(resultItem);
            }
            catch (Exception e)
            {
                return ValidationResultUtility.GetValidationResult<EINLookUp>(e);
            }

        }

        public ValidationResult<SSNLookUp> ValidateSSN(SSNLookUp ssnLookupReq, string authHeader)
        {
            try
            {
                ValidateAuthorizationHeader(authHeader);
                IDictionary<string, string> headers = GetHeadersForVDS(authHeader);

                string url = _config.BaseUrl + ResourceConstants.SSN_VALIDATION_RESOURCE_PATH;

                SSNLookUp resultItem = _simplerHttpClient.Post<SSNLookUp>(url, ssnLookupReq, headers);
                return ValidationResultUtility.GetValidationResult<SSNLookUp>(resultItem);
            }
            catch (Exception e)
            {
                return ValidationResultUtility.GetValidationResult<SSNLookUp>(e);
            }
        }

    }
}
