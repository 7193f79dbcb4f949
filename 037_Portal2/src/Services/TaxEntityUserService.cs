using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using Common.Logging;
using Newtonsoft.Json;
using PortalServiceModel.ViewModels;
using RestSharp;

namespace Portal2.Services
{
    /// <summary>
    /// Links portal users, by e-mail address, to tax entities. Failures are logged at debug level and returned
    /// as false, or as an empty list.
    /// </summary>
    public class TaxEntityUserService : ITaxEntityUserService
    {
        private readonly ILog logger;
        private readonly IRestClientService restClientService;

        const string taxEntityUserURLPrefix = "/taxentityuser";

        public TaxEntityUserService(ILoggerFactoryAdapter loggerFactory, IRestClientService restClientService)
        {
            this.logger = loggerFactory.GetLogger(GetType().Name);
            this.restClientService = restClientService;
        }

        public List<TaxEntityUserDTO> GetTaxEntityUsers(string userEmail)
        {
            try
            {
                IRestResponse response = restClientService.SendRequestWithAPIAuthorization($"{taxEntityUserURLPrefix}/getall?email={Uri.EscapeDataString(userEmail)}", Method.GET);

                if (response.StatusCode != HttpStatusCode.OK)
                {
                    throw new Exception($"GetAll request failed with status {response.StatusCode}: {response.StatusDescription}");
                }

                return JsonConvert.DeserializeObject<IEnumerable<TaxEntityUserDTO>>(response.Content).ToList();
            }
            catch (Exception ex)
            {
                logger.Debug($"Failed to get the tax entities of user {userEmail}.", ex);
                return new List<TaxEntityUserDTO>();
            }
        }

        public bool Create(int taxEntityID, string emailAddress)
        {
            return Send(Method.POST, "create", taxEntityID, emailAddress);
        }

        public bool Delete(int taxEntityID, string emailAddress)
        {
            return Send(Method.DELETE, "delete", taxEntityID, emailAddress);
        }

        private bool Send(Method method, string action, int taxEntityID, string emailAddress)
        {
            try
            {
                AddUserToTaxEntityDTO link = new AddUserToTaxEntityDTO { TaxEntityID = taxEntityID, Email = emailAddress };
                IRestResponse response = restClientService.SendRequestWithAPIAuthorization($"{taxEntityUserURLPrefix}/{action}", method, link);

                if (response.StatusCode == HttpStatusCode.OK || response.StatusCode == HttpStatusCode.NoContent)
                {
                    return true;
                }

                throw new Exception($"{action} request failed with status {response.StatusCode}: {response.StatusDescription}");
            }
            catch (Exception ex)
            {
                logger.Debug($"Failed to {action} the link of user {emailAddress} to tax entity ID = {taxEntityID}.", ex);
                return false;
            }
        }
    }
}
