/*
 * Declares create, update and delete for document categories; Create returns an int, and Delete
 * takes an int ID.
 */
using LinqLayer;
using Ninject;
using PortalServiceModel.ViewModels;
using RestSharp;
using NLog;

namespace Portal2.Services
{
    public interface IDocumentCategoryService
    {
        int Create(DocCategory contact);
        void Update(DocCategory contact);
        bool Delete(int taxEntityID);
    }
}
