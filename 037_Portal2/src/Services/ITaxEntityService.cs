/*
 * Declares creating and updating a tax entity from a Contact and deleting one by ID, each
 * returning a bool.
 */
using LinqLayer;
using Ninject;
using PortalServiceModel.ViewModels;
using System.Net.Http;
using RestSharp;
using Newtonsoft.Json;
using NLog;

namespace Portal2.Services
{
    public interface ITaxEntityService
    {
        bool Create(Contact contact);
        bool Update(Contact contact);
        bool Delete(int taxEntityID);
    }
}
