using Common.Logging;
using AlneBex.DMS;
using AlroLor.Module.Models;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security.Principal;
using LinqLayer;

namespace AlroLor.Module.Services
{
    public interface IDocumentService
    {
        bool CheckDMSAccess(EmployeeModel employee, ref string errorMessage);
        Dictionary<int, List<Document>> GetOTDocuments();
        bool CreateNewOTDocument(int contactID, EWSEmailModel mail, string tempFolder, EmployeeModel employee, bool exported, Dictionary<int, List<Document>> otDocuments);
    }
}
