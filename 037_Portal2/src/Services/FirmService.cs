/*
 * Reads and changes the firm's portal settings through the remote API: the firm record, its
 * subdomain, logo extension and settings URL, subdomain validation, firm creation and deletion,
 * and the APX merchant fields. The private Firm property fetches the firm once and caches it in
 * or_FirmDTO. The APX update methods clear that cache after a successful write, so the next read
 * fetches the record again. Creation, deletion and subdomain validation use admin authorization
 * and the /admin prefix; the rest use API authorization and /firms. Failures are logged at Debug
 * level and become false or an empty string, except in IsAPITokenAuthenticated, which rethrows.
 */
using System;
using System.Net;
using AutoMapper;
using Common.Logging;
using LinqLayer;
using Newtonsoft.Json;
using PortalServiceModel.Classes.Exceptions;
using PortalServiceModel.ViewModels;
using RestSharp;
using static Portal2.Manager;

namespace Portal2.Services
{
	public class FirmService : IFirmService
	{
		private readonly	ILog logger;
		private readonly	IMappingEngine mapper;
		private readonly	IRestClientService restClientService;
		/// <summary>
		/// Cached firm record filled by Firm. Null means it has not been fetched yet or was
		/// invalidated, and the next access of Firm then calls the API again.
		/// </summary>
		private FirmDTO	or_FirmDTO;

		#region URL Constants

		private const string firmURLPrefix = "/firms";
		private const string adminURLPrefix = "/admin";

		#endregion

		/// <summary>
		/// Returns the cached firm when present. Otherwise it sends GET /firms/get and caches the
		/// result only on status 200. A failed fetch returns null without caching anything, so each
		/// later access retries the request. Members that dereference Firm directly then throw
		/// NullReferenceException, which their own catch blocks turn into a failure result.
		/// </summary>
		private FirmDTO Firm
		{
			get
			{
				FirmDTO firm;
				if( or_FirmDTO == null)
				{
					try
					{
						IRestResponse response = restClientService.SendRequestWithAPIAuthorization( string.Format( "{0}/get", firmURLPrefix), Method.GET, null);

						if( response.StatusCode != HttpStatusCode.OK)
						{
							throw new Exception( string.Format( "Get request failed with status {0}: {1}", response.StatusCode, response.StatusDescription));
						}

						firm = JsonConvert.DeserializeObject<FirmDTO>( response.Content);
						or_FirmDTO = firm;
					}
					catch (Exception ex)
					{
						logger.Debug( "Failed to get firm ", ex);
						firm = null;
					}
				}
				else
				{
					return or_FirmDTO;
				}

				return firm;
			}
		}

		public FirmService( ILoggerFactoryAdapter loggerFactory, IMappingEngine mapper, IRestClientService restClientService)
		{
			logger = loggerFactory.GetLogger( this.GetType().Name);
			this.mapper = mapper;
			this.restClientService = restClientService;
		}

		/// <summary>
		/// Reads the flag from a local MyCompany record, not from the remote API. The record is
		/// looked up by the company ID in the current credentials from APICredsFactory and is
		/// disposed after the read. Any error yields false.
		/// </summary>
		public bool IsPortal2Enabled()
		{
			try
			{	
				using (MyCompany myCompany = new MyCompany(APICredsFactory.Invoke().EmployeeCompanyID))
				{
					return myCompany.MyCompany2.Portal2Enabled;
				}				
			}
			catch (Exception ex)
			{
				logger.Debug( "Failed to check if portal 2 is enabled.", ex);
				return false;
			}
		}

		/// <summary>
		/// Delegates to the rest client. Unlike the other methods here, an error is logged and
		/// rethrown instead of being mapped to a default.
		/// </summary>
		public bool IsAPITokenAuthenticated()
		{
			try
			{
				return restClientService.IsAPITokenAuthenticated();
			}
			catch (Exception ex)
			{
				logger.Debug("Failed to check if the api token is valid.", ex);
				throw ex;
			}
		}

		/// <summary>
		/// Both a failed firm fetch (Firm is null) and a null SubDomain produce an empty string.
		/// </summary>
		public string GetSubDomain()
		{
			try
			{
				return Firm?.SubDomain ?? string.Empty;
			}
			catch (Exception ex)
			{
				logger.Debug("Failed to get firm sub domain.", ex);
				return string.Empty;
			}
		}

		/// <summary>
		/// Uses the same null handling as GetSubDomain: no firm, or no extension, gives an empty
		/// string.
		/// </summary>
		public string GetLogoExt()
		{
			try
			{
				return Firm?.LogoExt ?? string.Empty;
			}
			catch (Exception ex)
			{
				logger.Debug("Failed to get logo extension.", ex);
				return string.Empty;
			}
		}

		/// <summary>
		/// Not cached: each call sends GET /firms/settingsurl and returns its Url field. It returns
		/// an empty string when Url is null, the status is not 200, or an error occurs.
		/// </summary>
		public string GetSettingsURL()
		{
			try
			{
				IRestResponse response = restClientService.SendRequestWithAPIAuthorization(string.Format("{0}/settingsurl", firmURLPrefix), Method.GET, null);

				if (response.StatusCode != HttpStatusCode.OK)
				{
					throw new Exception(string.Format("SettingsURL request failed with status {0}: {1}", response.StatusCode, response.StatusDescription));
				}

				return JsonConvert.DeserializeObject<FirmSettingsURLResponse>(response.Content).Url ?? string.Empty;				
			}
			catch (Exception ex)
			{
				logger.Debug("Failed to get firm settings URL.", ex);
				return string.Empty;
			}
		}

		/// <summary>
		/// Only status 204 means the subdomain is valid. Otherwise validateErrorString is set from
		/// the first available of three sources: a message parsed from the response body, the
		/// transport exception's message, or the status description. It is left unchanged when the
		/// subdomain is valid, or when an exception is thrown before the response is examined.
		/// </summary>
		public bool ValidateSubDomain( string subDomain, ref string validateErrorString)
		{
			bool isValid = false;
			try
			{
				FirmValidateSubDomainDTO validationData = new FirmValidateSubDomainDTO
				                                          {
				                                          	SubDomain = subDomain,
				                                          	AccountNumber = APICredsFactory.Invoke().AccountNumber
				                                          };
				IRestResponse response = restClientService.SendRequestWithAdminAuthorization(
					string.Format("{0}/validatesubdomain", adminURLPrefix), Method.POST, validationData);

				isValid = (response.StatusCode == HttpStatusCode.NoContent);
				
				if( !isValid)
				{
					string responseMessage = GetErrorMessage(response);
					validateErrorString = !string.IsNullOrWhiteSpace( responseMessage) ? responseMessage		: // Specific error message
					                      (response.ErrorException != null) ? response.ErrorException.Message	: // CalcClient2 is down
					                      response.StatusDescription;                                          	// CalcClient2 is up but it didn't return a specific error message
				}
			}
			catch( Exception ex)
			{
				logger.Debug( "Failed to validate sub domain.", ex);
				isValid = false;
			}
			return isValid;
		}

		/// <summary>
		/// Maps the company onto CreateFirmDTO, then overwrites AccountNumber with the one from the
		/// current credentials before posting with admin authorization. Only status 200 counts as
		/// success. The result is the APIKey from the returned APICreds; an empty string means
		/// either a failure or a missing key.
		/// </summary>
		public string Create( MyCompany myCompany)
		{
			try
			{
				CreateFirmDTO createFirmData = mapper.Map<CreateFirmDTO>( myCompany);
				createFirmData.AccountNumber = APICredsFactory.Invoke().AccountNumber;
				IRestResponse response = restClientService.SendRequestWithAdminAuthorization( string.Format( "{0}/createnewfirm", adminURLPrefix), Method.POST, createFirmData);

				if (response.StatusCode != HttpStatusCode.OK)
				{
					throw new Exception(string.Format("Create request failed with status {0}: {1}", response.StatusCode, response.StatusDescription));
				}

				return JsonConvert.DeserializeObject<APICreds>( response.Content).APIKey ?? string.Empty;
			}
			catch (Exception ex)
			{
				logger.Debug("Failed to create firm.", ex);
				return string.Empty;
			}
		}

		/// <summary>
		/// Builds an anonymous body from the cached firm's name and account number, so Firm must
		/// load first. If Firm is null, the dereference throws and the method returns false. Only
		/// status 204 counts as success, and the firm cache is not cleared here.
		/// </summary>
		public bool Delete()
		{
			try
			{				
				var deleteFirmData = new { Firm.FirmName, Firm.AccountNumber };
				IRestResponse response = restClientService.SendRequestWithAdminAuthorization( string.Format( "{0}/deletefirm", adminURLPrefix), Method.DELETE, deleteFirmData);

				if (response.StatusCode != HttpStatusCode.NoContent)
				{
					throw new Exception(string.Format("Delete request failed with status {0}: {1}", response.StatusCode, response.StatusDescription));
				}

				return true;
			}
			catch (Exception ex)
			{
				logger.Debug("Failed to delete firm.", ex);
				return false;
			}
		}

		/// <summary>
		/// APX counts as enabled when the firm has a non-blank APXMerchantID. A failed firm fetch
		/// gives false.
		/// </summary>
		public bool IsAPXEnabled()
		{
			try
			{
				return ! string.IsNullOrWhiteSpace( Firm?.APXMerchantID);
			}
			catch (Exception ex)
			{
				logger.Debug("Failed to check if APX is enabled.", ex);
				return false;
			}
		}

		public bool UpdateAPXSurchargeClient( bool surchargeClient)
		{
			try
			{
				// Skips the request and returns true when the cached value already matches the
				// requested one.
				if( Firm.APXSurchargeClient == surchargeClient)
				{
					return true;
				}

				// This writes into the cached firm before sending; if the request fails the cache
				// is dropped, so a retry fetches the portal's copy again.
				Firm.APXSurchargeClient = surchargeClient;
				// The PUT body is the whole cached firm record, not only the changed field.
				IRestResponse response = restClientService.SendRequestWithAPIAuthorization( string.Format( "{0}/put", firmURLPrefix), Method.PUT, Firm);

				if( response.StatusCode == HttpStatusCode.OK || response.StatusCode == HttpStatusCode.NoContent)
				{
					// The cache is also cleared on success, so the next read reflects the record
					// as the server stored it.
					or_FirmDTO = null;
					return true;
				}

				throw new Exception( string.Format( "UpdateAPXSurchargeClient request failed with status {0}: {1}", response.StatusCode, response.StatusDescription));
			}
			catch (Exception ex)
			{
				logger.Debug("Failed to update APXSurchargeClient.", ex);
				or_FirmDTO = null;
				return false;
			}
		}

		/// <summary>
		/// Posts the three APX values. On 200 or 204 the firm cache is cleared, so IsAPXEnabled and
		/// the other readers fetch the record again; on failure the cache is kept.
		/// </summary>
		public bool UploadAPXInfo(string merchantProfileID, string merchantID, bool apx2Enabled)
		{
			try
			{
				UploadAPXInfoDTO uploadData = new UploadAPXInfoDTO
				                              {
				                              	APXMerchantProfileID = merchantProfileID,
				                              	APXMerchantID = merchantID,
				                              	IsAPX2Enabled = apx2Enabled
				                              };
				IRestResponse response = restClientService.SendRequestWithAPIAuthorization( string.Format( "{0}/uploadapxinfo", firmURLPrefix), Method.POST, uploadData);
			
				if( response.StatusCode == HttpStatusCode.OK || response.StatusCode == HttpStatusCode.NoContent)
				{
					or_FirmDTO = null;
					return true;
				}

				throw new Exception( string.Format( "UploadAPXInfo request failed with status {0}: {1}", response.StatusCode, response.StatusDescription));
			}
			catch (Exception ex)
			{
				logger.Debug("Failed to upload APX info.", ex);
				return false;
			}
		}

		/// <summary>
		/// Sends a DELETE with no body, and clears the firm cache on 200 or 204.
		/// </summary>
		public bool DeleteAPXInfo()
		{
			try
			{
				IRestResponse response = restClientService.SendRequestWithAPIAuthorization( string.Format( "{0}/deleteapxinfo", firmURLPrefix), Method.DELETE, null);

				if( response.StatusCode == HttpStatusCode.OK || response.StatusCode == HttpStatusCode.NoContent)
				{
					or_FirmDTO = null;
					return true;
				}

				throw new Exception( string.Format( "DeleteAPXInfo request failed with status {0}: {1}", response.StatusCode, response.StatusDescription));
			}
			catch (Exception ex)
			{
				logger.Debug("Failed to delete APX info.", ex);
				return false;
			}
		}

		/// <summary>
		/// Sends only the merchant ID to updateapxinfo by POST, and clears the firm cache on 200 or
		/// 204.
		/// </summary>
		public bool UpdateAPXFields(string merchantID)
		{
			try
			{
				var apxFields = new APXMerchantIdUpdateDTO
				                {
				                	MerchantID = merchantID
				                };
				IRestResponse response = restClientService.SendRequestWithAPIAuthorization( string.Format( "{0}/updateapxinfo", firmURLPrefix), Method.POST, apxFields);
			
				if( response.StatusCode == HttpStatusCode.OK || response.StatusCode == HttpStatusCode.NoContent)
				{
					or_FirmDTO = null;
					return true;
				}

				throw new Exception( string.Format( "UpdateAPXInfo request failed with status {0}: {1}", response.StatusCode, response.StatusDescription));
			}
			catch (Exception ex)
			{
				logger.Debug("Failed to update APX info.", ex);
				return false;
			}
		}

		/// <summary>
		/// Turns an error response body into a message. If the body text contains "BaseException",
		/// it is read as a BaseException and its Title is used; otherwise it is read as a
		/// System.Exception and its Message is used. Any failure, including a null body or
		/// unparsable JSON, leaves the empty string, and ValidateSubDomain then falls back to its
		/// other sources.
		/// </summary>
		private string GetErrorMessage(IRestResponse response)
		{
			string message = string.Empty;
			try
			{
				if (response.Content.Contains("BaseException"))
				{
					message = JsonConvert.DeserializeObject<BaseException>(response.Content).Title;
				}
				else
				{
					message = JsonConvert.DeserializeObject<Exception>(response.Content).Message;
				}
			}
			catch { /* return empty message */ }			
			return message;
		}
	}
}
