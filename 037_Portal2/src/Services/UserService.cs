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
    /// Lists and creates portal users. Failures are logged at debug level and returned as an empty list or
    /// false.
    /// </summary>
    public class UserService : IUserService
    {
        private readonly ILog logger;
        private readonly IRestClientService restClientService;

        const string userURLPrefix = "/user";

        public UserService(ILoggerFactoryAdapter loggerFactory, IRestClientService restClientService)
        {
            this.logger = loggerFactory.GetLogger(GetType().Name);
            this.restClientService = restClientService;
        }

        public List<UserDTO> GetAll(int taxEntityID)
        {
            return GetUsers($"{userURLPrefix}/getall?taxEntityID={taxEntityID}");
        }

        public List<UserDTO> GetAllByFirm()
        {
            return GetUsers($"{userURLPrefix}/getallbyfirm");
        }

        private List<UserDTO> GetUsers(string url)
        {
            try
            {
                IRestResponse response = restClientService.SendRequestWithAPIAuthorization(url, Method.GET);

                if (response.StatusCode != HttpStatusCode.OK)
                {
                    throw new Exception($"GetAll request failed with status {response.StatusCode}: {response.StatusDescription}");
                }

                return JsonConvert.DeserializeObject<IEnumerable<UserDTO>>(response.Content).ToList();
            }
            catch (Exception ex)
            {
                logger.Debug($"Failed to get users from {url}.", ex);
                return new List<UserDTO>();
            }
        }

        public bool Create(string email, string firstName, string lastName)
        {
            try
            {
                UserDTO user = new UserDTO { Email = email, FirstName = firstName, LastName = lastName };
                IRestResponse response = restClientService.SendRequestWithAPIAuthorization($"{userURLPrefix}/create", Method.POST, user);

                if (response.StatusCode == HttpStatusCode.OK || response.StatusCode == HttpStatusCode.NoContent)
                {
                    return true;
                }

                throw new Exception($"Create request failed with status {response.StatusCode}: {response.StatusDescription}");
            }
            catch (Exception ex)
            {
                logger.Debug($"Failed to create user {email}.", ex);
                return false;
            }
        }
    }
}
