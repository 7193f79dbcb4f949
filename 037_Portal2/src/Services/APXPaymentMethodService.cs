/*
 * Wraps the remote payment-method endpoints under /apxpaymentmethod. Each method builds a request
 * body, sends it through the rest client service with API authorization, checks the HTTP status
 * and converts the reply. Any failure, whether a bad status, a mapping error or unparseable JSON,
 * is thrown inside the method, logged at debug level and turned into a sentinel return: 0 from
 * create, false from delete, null from the list.
 */
using AutoMapper;
using Common.Logging;
using LinqLayer;
using Newtonsoft.Json;
using PortalServiceModel.ViewModels;
using RestSharp;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using APXPaymentInfo = LinqLayer.APXPaymentInfo;

namespace Portal2.Services
{
    public class APXPaymentMethodService : IAPXPaymentMethodService
    {
        private readonly ILog logger;
        private readonly IMappingEngine mapper;
        private readonly IRestClientService restClientService;

        public APXPaymentMethodService(ILoggerFactoryAdapter loggerFactory, IMappingEngine mapper, IRestClientService restClientService, ITaxEntityService taxEntityService)
        {
            this.logger = loggerFactory.GetLogger(GetType().Name);
            this.mapper = mapper;
            this.restClientService = restClientService;
        }

        const string apxURLPrefix = "/apxpaymentmethod";

        public int CreateAPXPaymentMethod(int taxEntityID, APXPaymentInfo cardInfo) 
        {
            try
            {
                // The card details are mapped into the request body, and the tax entity ID from
                // the argument then overrides whatever the mapping put there.
                CreateAPXPaymentMethodDTO payment = mapper.Map<CreateAPXPaymentMethodDTO>(cardInfo);

                payment.TaxEntityID = taxEntityID;

                IRestResponse response = restClientService.SendRequestWithAPIAuthorization($"{apxURLPrefix}/createapxpaymentmethod", Method.POST, payment);

                // Only 200 counts as success here, so any other status, including 201 or 204,
                // takes the failure path and returns 0.
                if (response.StatusCode != HttpStatusCode.OK)
                {
                    throw new Exception($"CreateAPXPaymentMethod request failed with status {response.StatusCode}: {response.StatusDescription}");
                }

                APXPaymentMethodDTO apxPaymentMethod = JsonConvert.DeserializeObject<APXPaymentMethodDTO>(response.Content);

                // A failed create returns 0, so callers can test the result against 0.
                return apxPaymentMethod.ID;
            }
            catch (Exception ex)
            {
                logger.Debug($"Failed to create payment method with ID = {cardInfo.ID}.", ex);
                return 0;
            }
        }

        public bool DeleteAPXPaymentMethod(int portal2ID)
        {
            try
            {
                DeleteAPXPaymentMethodsDTO payment = new DeleteAPXPaymentMethodsDTO() { PaymentMethodID = portal2ID };
                IRestResponse response = restClientService.SendRequestWithAPIAuthorization($"{apxURLPrefix}/deleteapxpaymentmethod", Method.DELETE, payment);

                // A 404 counts as success, so deleting a method that is already gone remotely
                // still returns true.
                if (
                    response.StatusCode == HttpStatusCode.OK ||
                    response.StatusCode == HttpStatusCode.NoContent ||
                    response.StatusCode == HttpStatusCode.NotFound
                )
                {
                    return true;
                }
                else
                {
                    throw new Exception($"DeleteAPXPaymentMethod request failed with status {response.StatusCode}: {response.StatusDescription}");
                }
            }
            catch (Exception ex)
            {
                logger.Debug($"Failed to delete APX Payment Method with ID = {portal2ID}", ex);
                return false;
            }
        }

        public List<APXPaymentMethodDTO> GetAllAPXPaymentMethods()
        {
            try
            {
                IRestResponse response = restClientService.SendRequestWithAPIAuthorization($"{apxURLPrefix}/GetAllAPXPaymentMethods", Method.GET);

                if (response.StatusCode != HttpStatusCode.OK)
                {
                    throw new Exception($"GetAllAPXPaymentMethods request failed with status {response.StatusCode}: {response.StatusDescription}");
                }
                return JsonConvert.DeserializeObject<IEnumerable<APXPaymentMethodDTO>>(response.Content).ToList();
            }
            catch (Exception ex)
            {
                logger.Debug($"Failed to get all APX Payment Methods", ex);
                // Null, not an empty list, so callers can tell a failed call from a reply with no
                // payment methods.
                return null;
            }
        }
    }
}
