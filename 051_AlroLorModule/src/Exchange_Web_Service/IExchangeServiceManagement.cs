using System;
using System.Collections.Generic;
using Microsoft.Exchange.WebServices.Data;
using AlroLor.Module.Models;
using static LinqLayer.MyCompany;

namespace AlroLor.Module.Exchange_Web_Service
{
    /// <summary>The employees' connections to Exchange, shared by the jobs and the transport handler.</summary>
    public interface IExchangeServiceManagement
    {
        ThreadSafeDictionary<int, EmployeeExchangeInformation> exchangeServices { get; }
        EmployeeEWSLoginCredentials AssembleEmployeeLoginCredentials(EmployeeModel employee);
        int CreateExchangeServiceForEmployee(EmployeeModel employee, EmployeeEWSLoginCredentials credentials);
        int TestEmployeeConnectionToExchange(EmployeeModel employee, EmployeeEWSLoginCredentials credentials);
        void DisposeExchangeServiceForEmployee(int employeeID, bool removeFromCollection);
        List<Folder> GetAllDesiredFolders(ExchangeService service, OMXUtility.FolderType folderType);
        bool IsDMSAccessible(EmployeeModel employee, ref string errorMessage);
        void LoadExchangeTokenCache(Func<MyCompanyInfo2, bool> predicate);
    }
}
