using System;

namespace AlneBex.DAL.Repositories.MyCompany
{
    /// <summary>
    /// Repository for the companies' tblMyCompanyInfo rows.
    /// </summary>
    public interface IMyCompany1Repository : IRepository<LinqLayer.MyCompany.MyCompanyInfo1, LinqLayer.tblMyCompanyInfo>, IDisposable
    {
    }
}
