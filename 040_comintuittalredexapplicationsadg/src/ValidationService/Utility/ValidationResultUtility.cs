/*
 * Turns validation-service replies, typed response objects and exceptions into ValidationResult
 * values carrying a status, entity, matches, errors and exception. GetValidationResult is the
 * entry point: it screens the input with CanHandleValidationResult, then picks a branch by the
 * object's runtime type. The other methods supply the status, address matches and error details
 * for those branches. Most helpers log and return null or FAILED instead of throwing, and
 * GetValidationResult catches anything left over, so callers always get a result back.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Http;
using com.intuit.talredex.applications.adg.RESTGateway.Exceptions;
using com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Domain;
using Common.Logging;

namespace com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Utility
{
    public static class ValidationResultUtility
    {
        private static readonly ILog _Logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Takes the first VerifyLevel header value and parses it by name into
        /// AddressVerifyLevelEnum; a missing header or an unknown name throws, and
        /// GetAddressValidationStatus turns that into FAILED.
        /// </summary>
        public static AddressVerifyLevelEnum GetVerifyLevel(HttpResponseMessage httpResponse)
        {

            IEnumerable<string> verifies = httpResponse.Headers.GetValues("VerifyLevel");
            return (AddressVerifyLevelEnum)Enum.Parse(typeof(AddressVerifyLevelEnum), verifies.FirstOrDefault());

        }

        /// <summary>
        /// Reads the body synchronously and deserializes it as an AddressCollection; a null
        /// collection, a missing list, an empty list or any exception gives null, not an empty
        /// list.
        /// </summary>
        public static List<Address> GetMatchingAddresses(HttpResponseMessage httpResponse)
        {
            AddressCollection suggestedAddresses = null;
            string messageContent = null;
            try {
                messageContent = httpResponse.Content.ReadAsStringAsync().Result;
                suggestedAddresses = JsonHelper.Deserialize<AddressCollection>(messageContent);
                if (suggestedAddresses == null || suggestedAddresses.address == null || suggestedAddresses.address.Count == 0)
                {
                    _Logger.Error(" Could not deserialize response message to matching address.");
                    return null;
                }
            }
            catch (Exception e)
            {
                _Logger.Error(e.StackTrace);
                return null;
            }
            return suggestedAddresses.address;
        }


        /// <summary>
        /// Only VERIFIED maps to SUCCESS; any other level means INTERACTION_REQUIRED, and a failure
        /// to read the level gives FAILED.
        /// </summary>
        public static ValidationStatusEnum GetAddressValidationStatus(HttpResponseMessage httpResponse)
        {
            try
            {
                AddressVerifyLevelEnum verifiedLevel = GetVerifyLevel(httpResponse);               
                if (verifiedLevel.Equals(AddressVerifyLevelEnum.VERIFIED))
                {
                    return ValidationStatusEnum.SUCCESS;
                }
                return ValidationStatusEnum.INTERACTION_REQUIRED;
            }
            catch(Exception e)
            {
                _Logger.Error(e.StackTrace);
                return ValidationStatusEnum.FAILED;
            }
        }

        /// <summary>
        /// Example: 200 gives SUCCESS, 400 gives INTERACTION_REQUIRED, and 401, 404 or 500 each
        /// give FAILED.
        /// </summary>
        public static ValidationStatusEnum GetValidationStatus(HttpStatusCode statusCode)
        {
            if (statusCode.Equals(HttpStatusCode.OK))
            {
                return ValidationStatusEnum.SUCCESS;
            }
            if (statusCode.Equals(HttpStatusCode.BadRequest))
            {
                return ValidationStatusEnum.INTERACTION_REQUIRED;
            }
            return ValidationStatusEnum.FAILED;
        }

        /// <summary>
        /// Returns the Errors list of the deserialized ErrorCollection, or null when there is no
        /// collection, no list, or deserialization throws, so callers must expect null.
        /// </summary>
        public static List<Error> GetValidationErrors(string errorJson)
        {
            ErrorCollection errCollection = null;
            try
            {
                errCollection = JsonHelper.Deserialize<ErrorCollection>(errorJson);
                if (errCollection == null || errCollection.Errors == null)
                {
                    _Logger.Error("Could not deserialize errors");
                    return null;
                }

                return errCollection.Errors;
            }
            catch (Exception e)
            {
                _Logger.Error(e.StackTrace);
                return null;
            }
        }

        /// <summary>
        /// Always returns a list, empty for null input; it keeps, in input order, only errors whose
        /// moreInfo has a detail with a non-empty location.
        /// </summary>
        public static List<Error.ValidationErrorDetail> GetValidationErrorDetails(List<Error> errors)
        {
            List<Error.ValidationErrorDetail> valDetails = new List<Error.ValidationErrorDetail>();

            if (errors != null)
            {         
                foreach (Error err in errors)
                {
                    if (err.moreInfo != null && err.moreInfo.validationErrorDetail != null && !string.IsNullOrEmpty(err.moreInfo.validationErrorDetail.location))
                    {
                        valDetails.Add(err.moreInfo.validationErrorDetail);
                    }
                }                
            }

            return valDetails;
        }

        /// <summary>
        /// Null input gives false. A type that is exactly RequestClientException passes, so a
        /// subclass of it is rejected along with other Exception subclasses, which are logged.
        /// Since IsSubclassOf is false for a type compared with itself, an object of type Exception
        /// passes, as does any non-exception object.
        /// </summary>
        public static bool CanHandleValidationResult(object inputObj)
        {
            if (inputObj == null)
            {
                return false;
            }
            Type inputType = inputObj.GetType();
            if (inputType.Equals(typeof(RequestClientException)))
            {
                return true;
            }
            
            if (inputType.IsSubclassOf(typeof(Exception)))
            {
                _Logger.Error((inputObj as Exception).StackTrace);
                return false;
            }
            return true;
        }

        /// <summary>
        /// Needs non-null input because GetType is called on it. Whichever branch matches,
        /// result.Exception gets the same object; input that is not an Exception leaves it null
        /// through the as cast. The same result instance is changed and returned.
        /// </summary>
        public static ValidationResult<T> PopulateExceptionIntoResult<T>(object inputObj, ValidationResult<T> result)
        {
            Type inputType = inputObj.GetType();
            if (inputType.Equals(typeof(UnauthorizedException)))
            {
                result.Exception = inputObj as UnauthorizedException;                
            }
            else if (inputType.Equals(typeof(NotFoundException)))
            {
                result.Exception = inputObj as NotFoundException;
            }
            else if (inputType.Equals(typeof(EntityTooLargeException)))
            {
                result.Exception = inputObj as EntityTooLargeException;
            }
            else if (inputType.Equals(typeof(ServiceUnavailableException)))
            {
                result.Exception = inputObj as ServiceUnavailableException;
            }
            else if (inputType.Equals(typeof(RequestServerException)))
            {
                result.Exception = inputObj as RequestServerException;
            }
            else if (inputType.Equals(typeof(HttpClientRequestException)))
            {
                result.Exception = inputObj as HttpClientRequestException;
            }
            //General exceptions
            else
            { 
                result.Exception = inputObj as Exception;
            }
            return result;
        }

        /// <summary>
        /// Null input fails the screen and then throws at GetType, which the outer catch turns into
        /// FAILED.
        /// </summary>
        public static ValidationResult<T> GetValidationResult<T>(object webSvcResp)
        {
            ValidationResult<T> validationResult = new ValidationResult<T>();      
           try 
           {
                //if validation fails, we return right away
                if (!CanHandleValidationResult(webSvcResp))
                {
                    // Rejected exceptions are stored in the result; in either case the status is
                    // FAILED.
                    if (webSvcResp.GetType().IsSubclassOf(typeof(Exception)))
                    {
                        PopulateExceptionIntoResult(webSvcResp, validationResult);
                    }
                    validationResult.Status = ValidationStatusEnum.FAILED;
                    return validationResult;
                }
           
                Type webSvcRespType = webSvcResp.GetType();
                Type tTypeParamType = typeof(T);
            
                // An object of exactly type T, such as the typed Post replies, is a SUCCESS with
                // it as Entity; a subtype of T does not match here.
                if (webSvcRespType.Equals(tTypeParamType))  // ResstClient handled result item
                {
                    validationResult.Status = ValidationStatusEnum.SUCCESS;
                    validationResult.Entity = (T)webSvcResp;
                } else if (webSvcRespType == typeof(HttpResponseMessage)) // Address validation
                {
                    HttpResponseMessage httpResponse = webSvcResp as HttpResponseMessage;
                    //if verifyLevel == verified, return SUCCESS
                    if (tTypeParamType.Equals(typeof(Address)))
                    {
                        validationResult.Status = GetAddressValidationStatus(httpResponse);
                        if (validationResult.Status.Equals(ValidationStatusEnum.INTERACTION_REQUIRED))
                        { 
                            // The as cast gives a List<Address> when T is Address; Matches is null
                            // when no suggestions could be read.
                            validationResult.Matches = GetMatchingAddresses(httpResponse) as List<T>;
                        }
                    }
                } else if (webSvcRespType == typeof(RequestClientException)){
                    
                    // Example: a RequestClientException with status 400 and an error body gives
                    // the parsed Errors, their located details, INTERACTION_REQUIRED and the
                    // exception itself.
                    RequestClientException exception = webSvcResp as RequestClientException;
                    validationResult.Errors = GetValidationErrors(exception.ErrorMessage);
                    validationResult.ValidationErrors = GetValidationErrorDetails(validationResult.Errors);
                    validationResult.Status = GetValidationStatus(exception.StatusCode);
                    validationResult.Exception = exception;
                }
           }
           catch (Exception e)
           {
                _Logger.Error(e.StackTrace);
                validationResult.Status = ValidationStatusEnum.FAILED;
           }
                      
            return validationResult;
        }
        

    }
}
