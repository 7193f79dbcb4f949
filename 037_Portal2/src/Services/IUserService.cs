/*
 * Declares listing the users of one tax entity or of the whole firm, and creating a user from an
 * email, first name and last name.
 */
using LinqLayer;
using Ninject;
using PortalServiceModel.ViewModels;
using System.Collections.Generic;
using System.Net.Http;
using RestSharp;
using Newtonsoft.Json;
using NLog;

namespace Portal2.Services
{
    public interface IUserService
    {
        List<UserDTO> GetAll(int taxEntityID);
        List<UserDTO> GetAllByFirm();
        bool Create(string email, string firstName, string lastName);
    }
}
