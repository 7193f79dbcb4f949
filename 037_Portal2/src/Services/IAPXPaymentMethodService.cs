/*
 * Declares creating an APX payment method for a tax entity from card details, deleting one by
 * portal ID and listing all of them. IManager exposes the same three signatures.
 */
using LinqLayer;
using Ninject;
using PortalServiceModel.ViewModels;
using System.Collections.Generic;
using System.Net.Http;
using RestSharp;
using Newtonsoft.Json;
using NLog;
using APXPaymentInfo = LinqLayer.APXPaymentInfo;

namespace Portal2.Services
{
    public interface IAPXPaymentMethodService
    {
        int CreateAPXPaymentMethod(int taxEntityID, APXPaymentInfo cardInfo);
        bool DeleteAPXPaymentMethod(int portal2ID);
        List<APXPaymentMethodDTO> GetAllAPXPaymentMethods();
    }
}
