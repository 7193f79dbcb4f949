using System.Collections.Generic;
using Microsoft.Exchange.WebServices.Data;
using AlroLor.Module.Models;
using LinqLayer;

namespace AlroLor.Module.Exchange_Web_Service
{
    /// <summary>The mail import: the employee's inbox and sent mail filed as documents of the contacts they concern.</summary>
    public interface IExchangeEmailModule
    {
        bool IsDMSAccessible(EmployeeModel employee);
        Dictionary<int, List<Document>> GetOTDocuments();
        List<EWSEmailModel> GetEWSEmails(ExchangeService service, EmployeeModel employee);
        Dictionary<string, int> GetContactsWithEmails(EmployeeModel employee);
        List<int> BuildWhiteList(EmployeeModel employee);
        List<int> BuildBlackList(EmployeeModel employee);
        int GetUnspecifiedID(int companyID);
        void ImportMailSinceLastSync(ExchangeService service, EmployeeModel employee, Dictionary<int, List<Document>> otDocuments, List<EWSEmailModel> ewsEmails,
            Dictionary<string, int> contactEmails, List<int> whiteList, List<int> blackList, int unspecifiedID);
    }
}
