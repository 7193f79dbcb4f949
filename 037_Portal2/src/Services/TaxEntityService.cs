using System;
using System.Linq;
using System.Net;
using AutoMapper;
using Common.Logging;
using LinqLayer;
using Newtonsoft.Json;
using PortalServiceModel.Classes;
using PortalServiceModel.ViewModels;
using RestSharp;
using static Portal2.Manager;

namespace Portal2.Services
{
    /// <summary>
    /// Keeps a contact's tax entity on the portal. Create stores the new tax entity ID on the contact, in memory
    /// and in the database; failures are logged at debug level and returned as false.
    /// </summary>
    public class TaxEntityService : ITaxEntityService
    {
        private readonly ILog logger;
        private readonly IMappingEngine mapper;
        private readonly IRestClientService restClientService;

        const string taxEntityURLPrefix = "/taxentity";

        public TaxEntityService(ILoggerFactoryAdapter loggerFactory, IMappingEngine mapper, IRestClientService restClientService)
        {
            this.logger = loggerFactory.GetLogger(GetType().Name);
            this.mapper = mapper;
            this.restClientService = restClientService;
        }

        public bool Create(Contact contact)
        {
            try
            {
                CreateTaxEntityDTO taxEntityData = mapper.Map<CreateTaxEntityDTO>(contact);
                taxEntityData.Firm_AccountNumber = APICredsFactory.Invoke().AccountNumber;
                IRestResponse response = restClientService.SendRequestWithAPIAuthorization($"{taxEntityURLPrefix}/create", Method.POST, taxEntityData);

                if (response.StatusCode != HttpStatusCode.OK)
                {
                    throw new Exception($"Create request failed with status {response.StatusCode}: {response.StatusDescription}");
                }

                TaxEntity taxEntity = JsonConvert.DeserializeObject<TaxEntity>(response.Content);
                contact.TaxEntityID = taxEntity.ID;
                using (ContactManager manager = new ContactManager(contact.ContactID, ContactManager.ID_Type.ContactID))
                {
                    manager.First().TaxEntityID = taxEntity.ID;
                    manager.Save();
                }
                return true;
            }
            catch (Exception ex)
            {
                logger.Debug($"Failed to create tax entity for contact with ID = {contact.ContactID}.", ex);
                return false;
            }
        }

        public bool Update(Contact contact)
        {
            try
            {
                UpdateTaxEntityDTO taxEntityData = mapper.Map<UpdateTaxEntityDTO>(contact);
                IRestResponse response = restClientService.SendRequestWithAPIAuthorization($"{taxEntityURLPrefix}/put", Method.PUT, taxEntityData);

                if (response.StatusCode == HttpStatusCode.OK || response.StatusCode == HttpStatusCode.NoContent)
                {
                    return true;
                }

                throw new Exception($"Update request failed with status {response.StatusCode}: {response.StatusDescription}");
            }
            catch (Exception ex)
            {
                logger.Debug($"Failed to update tax entity with ID = {contact.TaxEntityID}.", ex);
                return false;
            }
        }

        public bool Delete(int taxEntityID)
        {
            try
            {
                DeleteTaxEntityDTO deleteData = new DeleteTaxEntityDTO { ID = taxEntityID };
                IRestResponse response = restClientService.SendRequestWithAPIAuthorization($"{taxEntityURLPrefix}/delete", Method.DELETE, deleteData);

                if (response.StatusCode == HttpStatusCode.OK || response.StatusCode == HttpStatusCode.NoContent)
                {
                    return true;
                }

                throw new Exception($"Delete request failed with status {response.StatusCode}: {response.StatusDescription}");
            }
            catch (Exception ex)
            {
                logger.Debug($"Failed to delete tax entity with ID = {taxEntityID}.", ex);
                return false;
            }
        }
    }
}
