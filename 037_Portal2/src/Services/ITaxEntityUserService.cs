/*
 * Declares listing a user's tax-entity links by email, and linking or unlinking an email address
 * and a tax entity.
 */
using LinqLayer;
using Ninject;
using PortalServiceModel.ViewModels;
using System.Collections.Generic;
using RestSharp;
using NLog;

namespace Portal2.Services
{
    public interface ITaxEntityUserService
    {
        List<TaxEntityUserDTO> GetTaxEntityUsers(string userEmail);
        bool Create(int taxEntityID, string emailAddress);
        bool Delete(int taxEntityID, string emailAddress);
    }
}
